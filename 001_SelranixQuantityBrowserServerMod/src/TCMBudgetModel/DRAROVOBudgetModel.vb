' Defines three Entity Framework entity classes, ResourceTitle, ResponsibilityTitle and Space,
' each deriving from EntityObject so that an ObjectContext can track, query and save them. Every
' scalar property keeps a private backing field and wraps each write to it between
' ReportPropertyChanging and ReportPropertyChanged, which is how the change tracker learns about
' edits made through these properties. Navigation properties have no fields of their own. They
' look up the related end through the RelationshipManager by association and role name, so those
' strings must match the conceptual model exactly. Each class offers a shared Create method that
' fills in its non-nullable scalar properties.
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.ComponentModel.DataAnnotations

Namespace TCMBudgetModel
    
    ''' <summary>
    ''' ResourceTitle maps to the conceptual entity type of the same name in the TCMBudgetModel
    ''' namespace, and the attribute values must match the model for the context to materialize it.
    ''' DataContract with IsReference set to true makes the data contract serializer write object
    ''' references. An entity reached twice through navigation properties is therefore written once
    ''' and referenced after that, so cycles do not loop forever.
    ''' </summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ResourceTitle"),  _
     Serializable(),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class ResourceTitle
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        ''' Create a new ResourceTitle object.
        ''' </summary>
        ''' <param name="resourceTitle_ID">Initial value of the ResourceTitle_ID property.</param>
        ''' <param name="code">Initial value of the Code property.</param>
        ''' <param name="projektiLitteraNimikkeisto_ID">Initial value of the ProjektiLitteraNimikkeisto_ID property.</param>
        Public Shared Function CreateResourceTitle(resourceTitle_ID As System.Guid, code As String, projektiLitteraNimikkeisto_ID As Integer) As ResourceTitle
            ' Only the three non-nullable scalars are set here, and the navigation properties
            ' start empty. The returned object is detached and is tracked only after it is added
            ' or attached to a context.
            Dim newResourceTitle As New ResourceTitle()
            newResourceTitle.ResourceTitle_ID = resourceTitle_ID
            newResourceTitle.Code = code
            newResourceTitle.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeisto_ID
            Return newResourceTitle
        End Function

        #End Region

        #Region "Primitive Properties"
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ResourceTitle_ID() As System.Guid
            Get
                Return Me._ResourceTitle_ID
            End Get
            Set
                ' Only the key setter compares before writing. Assigning the current Guid again
                ' skips the write and both notifications, so an unchanged key never goes through
                ' change tracking. A different Guid is reported and stored.
                If (Me._ResourceTitle_ID <> Value) Then
                    ' ReportPropertyChanging must come before the field changes and
                    ' ReportPropertyChanged after it, because the tracker expects the pair in this
                    ' order around the write.
                    Me.ReportPropertyChanging("ResourceTitle_ID")
                    ' A Guid cannot be Nothing, so no nullability flag is passed and the value is
                    ' stored as given.
                    Me._ResourceTitle_ID = StructuralObject.SetValidValue(Value, "ResourceTitle_ID")
                    Me.ReportPropertyChanged("ResourceTitle_ID")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Holds the entity key. In this class it is assigned only inside the property setter, so
        ''' every key change goes through the compare-and-report path above.
        ''' </summary>
        Private _ResourceTitle_ID As System.Guid
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set
                ' Unlike the key, Code is reported on every assignment, even when the new string
                ' equals the old one. Assigning "A" over "A" still raises both notifications.
                Me.ReportPropertyChanging("Code")
                ' The false argument declares Code non-nullable, matching IsNullable:=false above.
                ' SetValidValue therefore rejects Nothing with an exception before the field
                ' changes, and ReportPropertyChanged is never reached.
                Me._Code = StructuralObject.SetValidValue(value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ProjektiLitteraNimikkeisto_ID() As Integer
            Get
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set
                Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                ' Integer is a value type, so the overload without a nullability flag is used, and
                ' the type itself enforces IsNullable:=false.
                Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _ProjektiLitteraNimikkeisto_ID As Integer
        
        #End Region

        #Region "Navigation Properties"
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjectLetterLibraryResourceTitle", "ProjectLetterLibrary")>  _
        Public Property ProjectLetterLibrary() As ProjectLetterLibrary
            Get
                ' Reads the single related ProjectLetterLibrary through the EntityReference for
                ' the ProjectLetterLibraryResourceTitle association. Value is Nothing when no
                ' related entity is loaded or attached, so callers must load the reference or
                ' check for Nothing.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResourceTitle", "ProjectLetterLibrary").Value
            End Get
            Set
                ' Assigning Value changes the relationship itself: a new library replaces the old
                ' link, and Nothing removes it.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResourceTitle", "ProjectLetterLibrary").Value = value
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property ProjectLetterLibraryReference() As EntityReference(Of ProjectLetterLibrary)
            Get
                ' Exposes the EntityReference object rather than its Value, which gives access to
                ' Load, IsLoaded and EntityKey. Browsable(false) hides it from property grids,
                ' while DataMember keeps it in data contract serialization.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResourceTitle", "ProjectLetterLibrary")
            End Get
            Set
                ' A Nothing value is ignored, so this setter can never clear the reference. Assign
                ' Nothing to ProjectLetterLibrary for that.
                If (Not (value) Is Nothing) Then
                    ' Hands the supplied EntityReference object, such as one produced by
                    ' deserialization, to this entity's relationship manager for this association
                    ' and role.
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResourceTitle", "ProjectLetterLibrary", value)
                End If
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ResourceTitleLetterWorkingGroup", "LetterWorkingGroup")>  _
        Public Property LetterWorkingGroups() As EntityCollection(Of LetterWorkingGroup)
            Get
                ' Returns the live collection for the ResourceTitleLetterWorkingGroup association.
                ' Adding or removing LetterWorkingGroup items on it changes the relationships, and
                ' it can be empty until the related entities are loaded.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LetterWorkingGroup)("TCMBudgetModel.ResourceTitleLetterWorkingGroup", "LetterWorkingGroup")
            End Get
            Set
                ' Nothing is ignored here as well. A non-Nothing collection, for example one
                ' produced by deserialization, is handed to the relationship manager through
                ' InitializeRelatedCollection.
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LetterWorkingGroup)("TCMBudgetModel.ResourceTitleLetterWorkingGroup", "LetterWorkingGroup", value)
                End If
            End Set
        End Property
        
        #End Region

    End Class
    
    ''' <summary>
    ''' ResponsibilityTitle mirrors ResourceTitle member for member, with its own key and the same
    ''' Code and ProjektiLitteraNimikkeisto_ID rules. It differs in the association names it uses
    ''' and in linking to Letter rather than LetterWorkingGroup, so a change to shared behaviour has
    ''' to be made in both classes.
    ''' </summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ResponsibilityTitle"),  _
     Serializable(),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class ResponsibilityTitle
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        ''' Create a new ResponsibilityTitle object.
        ''' </summary>
        ''' <param name="responsibilityTitle_ID">Initial value of the ResponsibilityTitle_ID property.</param>
        ''' <param name="code">Initial value of the Code property.</param>
        ''' <param name="projektiLitteraNimikkeisto_ID">Initial value of the ProjektiLitteraNimikkeisto_ID property.</param>
        Public Shared Function CreateResponsibilityTitle(responsibilityTitle_ID As System.Guid, code As String, projektiLitteraNimikkeisto_ID As Integer) As ResponsibilityTitle
            ' Same contract as CreateResourceTitle: the key, Code and
            ' ProjektiLitteraNimikkeisto_ID are required. A Nothing code throws from the Code
            ' setter here, before the object is returned.
            Dim newResponsibilityTitle As New ResponsibilityTitle()
            newResponsibilityTitle.ResponsibilityTitle_ID = responsibilityTitle_ID
            newResponsibilityTitle.Code = code
            newResponsibilityTitle.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeisto_ID
            Return newResponsibilityTitle
        End Function

        #End Region

        #Region "Primitive Properties"
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ResponsibilityTitle_ID() As System.Guid
            Get
                Return Me._ResponsibilityTitle_ID
            End Get
            Set
                ' As in ResourceTitle, this comparison makes reassigning an identical key do
                ' nothing, while every other scalar in this class reports unconditionally.
                If (Me._ResponsibilityTitle_ID <> Value) Then
                    Me.ReportPropertyChanging("ResponsibilityTitle_ID")
                    Me._ResponsibilityTitle_ID = StructuralObject.SetValidValue(Value, "ResponsibilityTitle_ID")
                    Me.ReportPropertyChanged("ResponsibilityTitle_ID")
                End If
            End Set
        End Property
        Private _ResponsibilityTitle_ID As System.Guid
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set
                Me.ReportPropertyChanging("Code")
                ' Nothing is rejected because of the false flag, the same rule as
                ' ResourceTitle.Code. The two Code properties belong to different entity types and
                ' do not affect each other.
                Me._Code = StructuralObject.SetValidValue(value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ProjektiLitteraNimikkeisto_ID() As Integer
            Get
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set
                Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                ' ProjektiLitteraNimikkeisto_ID has no equality check either, so setting 3 over an
                ' existing 3 still raises both notifications.
                Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _ProjektiLitteraNimikkeisto_ID As Integer
        
        #End Region

        #Region "Navigation Properties"
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjectLetterLibraryResponsibilityTitle", "ProjectLetterLibrary")>  _
        Public Property ProjectLetterLibrary() As ProjectLetterLibrary
            Get
                ' This uses the ProjectLetterLibraryResponsibilityTitle association, not the one
                ' ResourceTitle uses. A ProjectLetterLibrary therefore reaches the two title types
                ' through separate relationships.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResponsibilityTitle", "ProjectLetterLibrary").Value
            End Get
            Set
                ' Assigning a library, or Nothing to unlink it, goes through the same
                ' EntityReference the getter reads, so the getter sees the new value at once.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResponsibilityTitle", "ProjectLetterLibrary").Value = value
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property ProjectLetterLibraryReference() As EntityReference(Of ProjectLetterLibrary)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResponsibilityTitle", "ProjectLetterLibrary")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryResponsibilityTitle", "ProjectLetterLibrary", value)
                End If
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ResponsibilityTitleLetter", "Letter")>  _
        Public Property Letters() As EntityCollection(Of Letter)
            Get
                ' Letters collection for the ResponsibilityTitleLetter association. The
                ' association name and the role name "Letter" must match the model exactly, and a
                ' mismatch surfaces only at run time when the property is first used.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Letter)("TCMBudgetModel.ResponsibilityTitleLetter", "Letter")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Letter)("TCMBudgetModel.ResponsibilityTitleLetter", "Letter", value)
                End If
            End Set
        End Property
        
        #End Region

    End Class
    
    ''' <summary>
    ''' Space has one key, two required scalars (ProjectID and ArchiCAD) and many optional ones. It
    ''' also navigates to one Apartment, one Project1, and collections of LetterConnect and
    ''' ComponentQuantity1 entities. Every non-key setter reports unconditionally and accepts
    ''' Nothing wherever IsNullable is true.
    ''' </summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Space"),  _
     Serializable(),  _
     DataContractAttribute(IsReference:=true)>  _
    Public Class Space
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        ''' Create a new Space object.
        ''' </summary>
        ''' <param name="spaceID">Initial value of the SpaceID property.</param>
        ''' <param name="projectID">Initial value of the ProjectID property.</param>
        ''' <param name="archiCAD">Initial value of the ArchiCAD property.</param>
        Public Shared Function CreateSpace(spaceID As Integer, projectID As Integer, archiCAD As Short) As Space
            ' Only SpaceID, ProjectID and ArchiCAD are set. Every nullable property stays Nothing,
            ' and the navigation properties stay empty until they are set or loaded.
            Dim newSpace As New Space()
            newSpace.SpaceID = spaceID
            newSpace.ProjectID = projectID
            newSpace.ArchiCAD = archiCAD
            Return newSpace
        End Function

        #End Region

        #Region "Primitive Properties"
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property SpaceID() As Integer
            Get
                Return Me._SpaceID
            End Get
            Set
                ' Example: with _SpaceID at 12, assigning 12 does nothing, while assigning 13
                ' raises SpaceID changing, stores 13 and raises SpaceID changed.
                If (Me._SpaceID <> Value) Then
                    Me.ReportPropertyChanging("SpaceID")
                    Me._SpaceID = StructuralObject.SetValidValue(Value, "SpaceID")
                    Me.ReportPropertyChanged("SpaceID")
                End If
            End Set
        End Property
        Private _SpaceID As Integer
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property pohjaala() As System.Nullable(Of Double)
            Get
                Return Me._pohjaala
            End Get
            Set
                Me.ReportPropertyChanging("pohjaala")
                ' A Nullable(Of Double) passes through as given, Nothing included, matching
                ' IsNullable:=true. The same holds for piiri, korkeus, kaltevuus and Kaltevuusluku
                ' below.
                Me._pohjaala = StructuralObject.SetValidValue(value, "pohjaala")
                Me.ReportPropertyChanged("pohjaala")
            End Set
        End Property
        Private _pohjaala As System.Nullable(Of Double)
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Tunnus() As String
            Get
                Return Me._Tunnus
            End Get
            Set
                Me.ReportPropertyChanging("Tunnus")
                ' The true flag allows Nothing for this string, unlike Code in the title classes.
                ' Every optional string property of Space, from Tunnus through ArchiCAD_ID, passes
                ' true in the same way.
                Me._Tunnus = StructuralObject.SetValidValue(value, true, "Tunnus")
                Me.ReportPropertyChanged("Tunnus")
            End Set
        End Property
        Private _Tunnus As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property piiri() As System.Nullable(Of Double)
            Get
                Return Me._piiri
            End Get
            Set
                Me.ReportPropertyChanging("piiri")
                Me._piiri = StructuralObject.SetValidValue(value, "piiri")
                Me.ReportPropertyChanged("piiri")
            End Set
        End Property
        Private _piiri As System.Nullable(Of Double)
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property korkeus() As System.Nullable(Of Double)
            Get
                Return Me._korkeus
            End Get
            Set
                Me.ReportPropertyChanging("korkeus")
                Me._korkeus = StructuralObject.SetValidValue(value, "korkeus")
                Me.ReportPropertyChanged("korkeus")
            End Set
        End Property
        Private _korkeus As System.Nullable(Of Double)
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property kaltevuus() As System.Nullable(Of Double)
            Get
                Return Me._kaltevuus
            End Get
            Set
                Me.ReportPropertyChanging("kaltevuus")
                Me._kaltevuus = StructuralObject.SetValidValue(value, "kaltevuus")
                Me.ReportPropertyChanged("kaltevuus")
            End Set
        End Property
        Private _kaltevuus As System.Nullable(Of Double)
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property selite() As String
            Get
                Return Me._selite
            End Get
            Set
                Me.ReportPropertyChanging("selite")
                ' selite and selite2 through selite5 are separate properties with identical rules,
                ' and writing one never touches the others.
                Me._selite = StructuralObject.SetValidValue(value, true, "selite")
                Me.ReportPropertyChanged("selite")
            End Set
        End Property
        Private _selite As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property selite2() As String
            Get
                Return Me._selite2
            End Get
            Set
                Me.ReportPropertyChanging("selite2")
                Me._selite2 = StructuralObject.SetValidValue(value, true, "selite2")
                Me.ReportPropertyChanged("selite2")
            End Set
        End Property
        Private _selite2 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property selite3() As String
            Get
                Return Me._selite3
            End Get
            Set
                Me.ReportPropertyChanging("selite3")
                Me._selite3 = StructuralObject.SetValidValue(value, true, "selite3")
                Me.ReportPropertyChanged("selite3")
            End Set
        End Property
        Private _selite3 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property selite4() As String
            Get
                Return Me._selite4
            End Get
            Set
                Me.ReportPropertyChanging("selite4")
                Me._selite4 = StructuralObject.SetValidValue(value, true, "selite4")
                Me.ReportPropertyChanged("selite4")
            End Set
        End Property
        Private _selite4 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property selite5() As String
            Get
                Return Me._selite5
            End Get
            Set
                Me.ReportPropertyChanging("selite5")
                Me._selite5 = StructuralObject.SetValidValue(value, true, "selite5")
                Me.ReportPropertyChanged("selite5")
            End Set
        End Property
        Private _selite5 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property sijainti() As String
            Get
                Return Me._sijainti
            End Get
            Set
                Me.ReportPropertyChanging("sijainti")
                ' Like every non-key setter here, assigning the same sijainti text again still
                ' raises both notifications.
                Me._sijainti = StructuralObject.SetValidValue(value, true, "sijainti")
                Me.ReportPropertyChanged("sijainti")
            End Set
        End Property
        Private _sijainti As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property sijainti2() As String
            Get
                Return Me._sijainti2
            End Get
            Set
                Me.ReportPropertyChanging("sijainti2")
                Me._sijainti2 = StructuralObject.SetValidValue(value, true, "sijainti2")
                Me.ReportPropertyChanged("sijainti2")
            End Set
        End Property
        Private _sijainti2 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property sijainti3() As String
            Get
                Return Me._sijainti3
            End Get
            Set
                Me.ReportPropertyChanging("sijainti3")
                Me._sijainti3 = StructuralObject.SetValidValue(value, true, "sijainti3")
                Me.ReportPropertyChanged("sijainti3")
            End Set
        End Property
        Private _sijainti3 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property sijainti4() As String
            Get
                Return Me._sijainti4
            End Get
            Set
                Me.ReportPropertyChanging("sijainti4")
                Me._sijainti4 = StructuralObject.SetValidValue(value, true, "sijainti4")
                Me.ReportPropertyChanged("sijainti4")
            End Set
        End Property
        Private _sijainti4 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property sijainti5() As String
            Get
                Return Me._sijainti5
            End Get
            Set
                Me.ReportPropertyChanging("sijainti5")
                Me._sijainti5 = StructuralObject.SetValidValue(value, true, "sijainti5")
                Me.ReportPropertyChanged("sijainti5")
            End Set
        End Property
        Private _sijainti5 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property huom() As String
            Get
                Return Me._huom
            End Get
            Set
                Me.ReportPropertyChanging("huom")
                Me._huom = StructuralObject.SetValidValue(value, true, "huom")
                Me.ReportPropertyChanged("huom")
            End Set
        End Property
        Private _huom As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property huom2() As String
            Get
                Return Me._huom2
            End Get
            Set
                Me.ReportPropertyChanging("huom2")
                Me._huom2 = StructuralObject.SetValidValue(value, true, "huom2")
                Me.ReportPropertyChanged("huom2")
            End Set
        End Property
        Private _huom2 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property huom3() As String
            Get
                Return Me._huom3
            End Get
            Set
                Me.ReportPropertyChanging("huom3")
                Me._huom3 = StructuralObject.SetValidValue(value, true, "huom3")
                Me.ReportPropertyChanged("huom3")
            End Set
        End Property
        Private _huom3 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property huom4() As String
            Get
                Return Me._huom4
            End Get
            Set
                Me.ReportPropertyChanging("huom4")
                Me._huom4 = StructuralObject.SetValidValue(value, true, "huom4")
                Me.ReportPropertyChanged("huom4")
            End Set
        End Property
        Private _huom4 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property huom5() As String
            Get
                Return Me._huom5
            End Get
            Set
                Me.ReportPropertyChanging("huom5")
                Me._huom5 = StructuralObject.SetValidValue(value, true, "huom5")
                Me.ReportPropertyChanged("huom5")
            End Set
        End Property
        Private _huom5 As String
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Kaltevuusluku() As System.Nullable(Of Double)
            Get
                Return Me._Kaltevuusluku
            End Get
            Set
                Me.ReportPropertyChanging("Kaltevuusluku")
                ' Kaltevuusluku is a separate nullable Double from kaltevuus above. This class
                ' keeps no link between the two, so setting one leaves the other unchanged.
                Me._Kaltevuusluku = StructuralObject.SetValidValue(value, "Kaltevuusluku")
                Me.ReportPropertyChanged("Kaltevuusluku")
            End Set
        End Property
        Private _Kaltevuusluku As System.Nullable(Of Double)
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property upsize_ts() As Byte()
            Get
                ' Unlike the other getters, this one returns the byte array through
                ' StructuralObject.GetValidValue instead of returning the backing field directly.
                ' A Nothing field yields Nothing.
                Return StructuralObject.GetValidValue(Me._upsize_ts)
            End Get
            Set
                Me.ReportPropertyChanging("upsize_ts")
                ' The true flag permits Nothing, matching IsNullable:=true on upsize_ts, so the
                ' array can be cleared.
                Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
                Me.ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ProjectID() As Integer
            Get
                Return Me._ProjectID
            End Get
            Set
                Me.ReportPropertyChanging("ProjectID")
                ' ProjectID is a required Integer with no nullability flag. On a Space built with
                ' New rather than CreateSpace, it keeps the Integer default of 0 until a caller
                ' sets it.
                Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        Private _ProjectID As Integer
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ApartmentID() As System.Nullable(Of Integer)
            Get
                Return Me._ApartmentID
            End Get
            Set
                Me.ReportPropertyChanging("ApartmentID")
                ' ApartmentID is optional, and assigning Nothing is stored and reported like any
                ' other value.
                Me._ApartmentID = StructuralObject.SetValidValue(value, "ApartmentID")
                Me.ReportPropertyChanged("ApartmentID")
            End Set
        End Property
        Private _ApartmentID As System.Nullable(Of Integer)
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Huoneistokerroin() As System.Nullable(Of Integer)
            Get
                Return Me._Huoneistokerroin
            End Get
            Set
                Me.ReportPropertyChanging("Huoneistokerroin")
                ' Huoneistokerroin is a nullable Integer rather than a Double, so it cannot hold
                ' fractional values.
                Me._Huoneistokerroin = StructuralObject.SetValidValue(value, "Huoneistokerroin")
                Me.ReportPropertyChanged("Huoneistokerroin")
            End Set
        End Property
        Private _Huoneistokerroin As System.Nullable(Of Integer)
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ArchiCAD() As Short
            Get
                Return Me._ArchiCAD
            End Get
            Set
                Me.ReportPropertyChanging("ArchiCAD")
                ' ArchiCAD is a required Short. An Integer outside -32768 to 32767, for example
                ' 40000, overflows in the conversion before this setter runs.
                Me._ArchiCAD = StructuralObject.SetValidValue(value, "ArchiCAD")
                Me.ReportPropertyChanged("ArchiCAD")
            End Set
        End Property
        Private _ArchiCAD As Short
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ArchiCAD_ID() As String
            Get
                Return Me._ArchiCAD_ID
            End Get
            Set
                Me.ReportPropertyChanging("ArchiCAD_ID")
                ' ArchiCAD_ID is an optional String, independent of the required ArchiCAD Short
                ' above. This class does not relate their values.
                Me._ArchiCAD_ID = StructuralObject.SetValidValue(value, true, "ArchiCAD_ID")
                Me.ReportPropertyChanged("ArchiCAD_ID")
            End Set
        End Property
        Private _ArchiCAD_ID As String
        
        #End Region

        #Region "Navigation Properties"
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ApartmentSpace", "Apartment")>  _
        Public Property Apartment() As Apartment
            Get
                ' Apartment reference for the ApartmentSpace association. Value is Nothing both
                ' when the Space has no apartment and when the reference is not loaded, and
                ' ApartmentReference.IsLoaded tells these two cases apart.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Apartment)("TCMBudgetModel.ApartmentSpace", "Apartment").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Apartment)("TCMBudgetModel.ApartmentSpace", "Apartment").Value = value
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property ApartmentReference() As EntityReference(Of Apartment)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Apartment)("TCMBudgetModel.ApartmentSpace", "Apartment")
            End Get
            Set
                ' Nothing is ignored here, as in the title classes, so clearing the apartment has
                ' to go through the Apartment property instead.
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Apartment)("TCMBudgetModel.ApartmentSpace", "Apartment", value)
                End If
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1Space", "Project1")>  _
        Public Property Project1() As Project1
            Get
                ' Project1 reference for the Project1Space association, read and written the same
                ' way as Apartment.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Space", "Project1").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Space", "Project1").Value = value
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property Project1Reference() As EntityReference(Of Project1)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1Space", "Project1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    ' Binds the supplied reference to the Project1Space association and the
                    ' Project1 role. These strings must match the ones the getter uses.
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1Space", "Project1", value)
                End If
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "SpaceLetterConnect", "LetterConnect")>  _
        Public Property LetterConnects() As EntityCollection(Of LetterConnect)
            Get
                ' LetterConnects is the live collection for SpaceLetterConnect. Adding a
                ' LetterConnect here links it to this Space, and removing it unlinks it.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LetterConnect)("TCMBudgetModel.SpaceLetterConnect", "LetterConnect")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LetterConnect)("TCMBudgetModel.SpaceLetterConnect", "LetterConnect", value)
                End If
            End Set
        End Property
        
        '''<summary>
        ''' No Metadata Documentation available.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "SpaceComponentQuantity1", "ComponentQuantity1")>  _
        Public Property ComponentQuantity1() As EntityCollection(Of ComponentQuantity1)
            Get
                ' Despite its singular name, ComponentQuantity1 is a collection of
                ' ComponentQuantity1 entities for the SpaceComponentQuantity1 association. The
                ' property and its element type share a name, so qualify the type wherever the two
                ' could be confused.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ComponentQuantity1)("TCMBudgetModel.SpaceComponentQuantity1", "ComponentQuantity1")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ComponentQuantity1)("TCMBudgetModel.SpaceComponentQuantity1", "ComponentQuantity1", value)
                End If
            End Set
        End Property
        
        #End Region

    End Class
    
End Namespace
