' Defines an Entity Framework entity that holds one ProjectLetterLibrary row of the TCMBudgetModel
' conceptual model, with scalar values in private fields and links to a Project1 parent and to
' collections of Letter, ResourceTitle, ResponsibilityTitle, ProcurementType and LetterConnect
' entities. Every scalar setter wraps its write in ReportPropertyChanging and
' ReportPropertyChanged, so the ObjectContext change tracker and any PropertyChanged listeners see
' each edit. The navigation properties keep no fields of their own. They read and write through
' the RelationshipManager, addressed by relationship name and target role. The shared factory
' fills only the non-nullable members, so a new instance passes those checks before it is added to
' a context.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace TCMBudgetModel
    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <Serializable()> _
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ProjectLetterLibrary")> _
    <DataContractAttribute(IsReference:=true)> _
    Public Class ProjectLetterLibrary
        Inherits Global.System.Data.Objects.DataClasses.EntityObject
    
        '''<summary>
        ''' Create a new ProjectLetterLibrary object.
        '''</summary>
        '''<param name="projektiLitteraNimikkeisto_ID">Initial value of the ProjektiLitteraNimikkeisto_ID property.</param>
        '''<param name="projectID">Initial value of the ProjectID property.</param>
        '''<param name="litteraNimikkeisto">Initial value of the LitteraNimikkeisto property.</param>
        '''<param name="nimikkeistoTyyppi">Initial value of the NimikkeistoTyyppi property.</param>
        '''<param name="sosiaalikulutMukanaSummissa">Initial value of the SosiaalikulutMukanaSummissa property.</param>
        '''<param name="maaraSummausTaso">Initial value of the MaaraSummausTaso property.</param>
        '''<param name="calculateLetterValues">Initial value of the CalculateLetterValues property.</param>
        Public Shared Function CreateProjectLetterLibrary(ByVal projektiLitteraNimikkeisto_ID As Global.System.Int32, ByVal projectID As Global.System.Int32, ByVal litteraNimikkeisto As Global.System.String, ByVal nimikkeistoTyyppi As Global.System.Int16, ByVal sosiaalikulutMukanaSummissa As Global.System.Int16, ByVal maaraSummausTaso As Global.System.Int16, ByVal calculateLetterValues As Global.System.Int16) As ProjectLetterLibrary
            ' New ProjectLetterLibrary() starts with every field at its default (0 for the
            ' integers, Nothing for strings and the nullable date), so members not in the
            ' parameter list, such as Saannosto, the Oletus- and Sosiaalikulu- strings and
            ' PlannerDataDate, stay Nothing until a caller sets them.
            Dim newProjectLetterLibrary As ProjectLetterLibrary = New ProjectLetterLibrary()
            ' Values go through the public setters rather than the fields, so each one is
            ' validated and raises change notifications. The new key field is 0, so passing
            ' projektiLitteraNimikkeisto_ID = 0 makes the key setter skip its notifications, while
            ' passing 5 raises them once.
            newProjectLetterLibrary.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeisto_ID
            newProjectLetterLibrary.ProjectID = projectID
            ' LitteraNimikkeisto is non-nullable, so passing Nothing makes its setter throw here,
            ' and the factory returns no object.
            newProjectLetterLibrary.LitteraNimikkeisto = litteraNimikkeisto
            newProjectLetterLibrary.NimikkeistoTyyppi = nimikkeistoTyyppi
            newProjectLetterLibrary.SosiaalikulutMukanaSummissa = sosiaalikulutMukanaSummissa
            newProjectLetterLibrary.MaaraSummausTaso = maaraSummausTaso
            ' All four Int16 parameters are stored exactly as passed; nothing in this class checks
            ' their range or their combination.
            newProjectLetterLibrary.CalculateLetterValues = calculateLetterValues
            Return newProjectLetterLibrary
        End Function

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property ProjektiLitteraNimikkeisto_ID() As Global.System.Int32
            Get
                ' Returns the backing field directly; the value is 0 on a new instance until the
                ' factory, a caller or materialization from the store assigns it.
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set(ByVal value As Global.System.Int32)
                ' Only this key setter compares before writing. Assigning the value it already
                ' holds produces no change report at all, so re-assigning an unchanged key is
                ' never seen by the change tracker as an edit to a key member.
                If (Me._ProjektiLitteraNimikkeisto_ID <> value) Then
                    Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                    ' For a value type, SetValidValue returns the value unchanged; the call keeps
                    ' the same shape as the nullable and reference-type setters.
                    Me._ProjektiLitteraNimikkeisto_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                    Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Backing store for the entity key. Within this class it is read and written only through
        ''' ProjektiLitteraNimikkeisto_ID, so every change to the key goes through the guarded
        ''' setter.
        ''' </summary>
        Private _ProjektiLitteraNimikkeisto_ID As Global.System.Int32

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property ProjectID() As Global.System.Int32
            Get
                Return Me._ProjectID
            End Get
            Set(ByVal value As Global.System.Int32)
                ' Unlike the key setter, non-key setters report a change even when the new value
                ' equals the old one, so assigning the same ProjectID again still raises the
                ' Changing/Changed pair.
                Me.ReportPropertyChanging("ProjectID")
                Me._ProjectID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        Private _ProjectID As Global.System.Int32

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property LitteraNimikkeisto() As Global.System.String
            Get
                Return Me._LitteraNimikkeisto
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("LitteraNimikkeisto")
                ' The false argument makes the string required. Assigning Nothing throws a
                ' ConstraintException naming LitteraNimikkeisto after ReportPropertyChanging has
                ' already run but before the field changes or ReportPropertyChanged fires, so the
                ' old value stays in place. An empty string is accepted, because only Nothing is
                ' rejected.
                Me._LitteraNimikkeisto = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "LitteraNimikkeisto")
                Me.ReportPropertyChanged("LitteraNimikkeisto")
            End Set
        End Property
        Private _LitteraNimikkeisto As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property NimikkeistoTyyppi() As Global.System.Int16
            Get
                Return Me._NimikkeistoTyyppi
            End Get
            Set(ByVal value As Global.System.Int16)
                Me.ReportPropertyChanging("NimikkeistoTyyppi")
                Me._NimikkeistoTyyppi = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "NimikkeistoTyyppi")
                Me.ReportPropertyChanged("NimikkeistoTyyppi")
            End Set
        End Property
        Private _NimikkeistoTyyppi As Global.System.Int16

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property Saannosto() As Global.System.String
            Get
                Return Me._Saannosto
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("Saannosto")
                ' Passing true marks Saannosto as optional, so Nothing is stored as is. The same
                ' holds for the Oletus- and Sosiaalikulu- string properties below, matching their
                ' IsNullable:=true attributes.
                Me._Saannosto = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Saannosto")
                Me.ReportPropertyChanged("Saannosto")
            End Set
        End Property
        Private _Saannosto As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property OletusLitteraTunnus() As Global.System.String
            Get
                Return Me._OletusLitteraTunnus
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("OletusLitteraTunnus")
                Me._OletusLitteraTunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "OletusLitteraTunnus")
                Me.ReportPropertyChanged("OletusLitteraTunnus")
            End Set
        End Property
        Private _OletusLitteraTunnus As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property OletusLitteraSelite() As Global.System.String
            Get
                Return Me._OletusLitteraSelite
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("OletusLitteraSelite")
                Me._OletusLitteraSelite = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "OletusLitteraSelite")
                Me.ReportPropertyChanged("OletusLitteraSelite")
            End Set
        End Property
        Private _OletusLitteraSelite As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property OletusLitteraYksikko() As Global.System.String
            Get
                Return Me._OletusLitteraYksikko
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("OletusLitteraYksikko")
                Me._OletusLitteraYksikko = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "OletusLitteraYksikko")
                Me.ReportPropertyChanged("OletusLitteraYksikko")
            End Set
        End Property
        Private _OletusLitteraYksikko As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property SosiaalikuluLitteraTunnus() As Global.System.String
            Get
                Return Me._SosiaalikuluLitteraTunnus
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("SosiaalikuluLitteraTunnus")
                Me._SosiaalikuluLitteraTunnus = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraTunnus")
                Me.ReportPropertyChanged("SosiaalikuluLitteraTunnus")
            End Set
        End Property
        Private _SosiaalikuluLitteraTunnus As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property SosiaalikuluLitteraSelite() As Global.System.String
            Get
                Return Me._SosiaalikuluLitteraSelite
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("SosiaalikuluLitteraSelite")
                Me._SosiaalikuluLitteraSelite = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraSelite")
                Me.ReportPropertyChanged("SosiaalikuluLitteraSelite")
            End Set
        End Property
        Private _SosiaalikuluLitteraSelite As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property SosiaalikuluLitteraYksikko() As Global.System.String
            Get
                Return Me._SosiaalikuluLitteraYksikko
            End Get
            Set(ByVal value As Global.System.String)
                Me.ReportPropertyChanging("SosiaalikuluLitteraYksikko")
                Me._SosiaalikuluLitteraYksikko = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraYksikko")
                Me.ReportPropertyChanged("SosiaalikuluLitteraYksikko")
            End Set
        End Property
        Private _SosiaalikuluLitteraYksikko As Global.System.String

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property SosiaalikulutMukanaSummissa() As Global.System.Int16
            Get
                Return Me._SosiaalikulutMukanaSummissa
            End Get
            Set(ByVal value As Global.System.Int16)
                Me.ReportPropertyChanging("SosiaalikulutMukanaSummissa")
                ' Stored without any range check, so any Int16 from -32768 to 32767 is accepted
                ' here. Any narrower rule on its values must come from callers or the database.
                Me._SosiaalikulutMukanaSummissa = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "SosiaalikulutMukanaSummissa")
                Me.ReportPropertyChanged("SosiaalikulutMukanaSummissa")
            End Set
        End Property
        Private _SosiaalikulutMukanaSummissa As Global.System.Int16

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property MaaraSummausTaso() As Global.System.Int16
            Get
                Return Me._MaaraSummausTaso
            End Get
            Set(ByVal value As Global.System.Int16)
                Me.ReportPropertyChanging("MaaraSummausTaso")
                ' Same as the other Int16 members: the value is written as given, and a later
                ' assignment of the same number still raises both notifications.
                Me._MaaraSummausTaso = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaaraSummausTaso")
                Me.ReportPropertyChanged("MaaraSummausTaso")
            End Set
        End Property
        Private _MaaraSummausTaso As Global.System.Int16

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
        <DataMemberAttribute()> _
        Public Property PlannerDataDate() As Global.System.Nullable(Of Global.System.DateTime)
            Get
                Return Me._PlannerDataDate
            End Get
            Set(ByVal value As Global.System.Nullable(Of Global.System.DateTime))
                Me.ReportPropertyChanging("PlannerDataDate")
                ' Because PlannerDataDate is a Nullable(Of DateTime), an empty value is stored
                ' rather than rejected. This is the only scalar here that can lack a value without
                ' being a string.
                Me._PlannerDataDate = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PlannerDataDate")
                Me.ReportPropertyChanged("PlannerDataDate")
            End Set
        End Property
        Private _PlannerDataDate As Global.System.Nullable(Of Global.System.DateTime)

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
        <DataMemberAttribute()> _
        Public Property CalculateLetterValues() As Global.System.Int16
            Get
                ' Although the factory requires it, CalculateLetterValues gets no validation
                ' beyond its Int16 type; a new instance built without the factory holds 0.
                Return Me._CalculateLetterValues
            End Get
            Set(ByVal value As Global.System.Int16)
                Me.ReportPropertyChanging("CalculateLetterValues")
                Me._CalculateLetterValues = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "CalculateLetterValues")
                Me.ReportPropertyChanged("CalculateLetterValues")
            End Set
        End Property
        Private _CalculateLetterValues As Global.System.Int16

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute()> _
        <SoapIgnoreAttribute()> _
        <DataMemberAttribute()> _
        <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjektiLitteraNimikkeistoLitterarivi", "Litterarivi")> _
        Public Property Letters() As Global.System.Data.Objects.DataClasses.EntityCollection(Of Letter)
            Get
                ' There is no backing field. Each read asks the RelationshipManager for the
                ' collection at the Litterarivi end of ProjektiLitteraNimikkeistoLitterarivi, and
                ' the manager creates it on first access and returns it on later reads. Database
                ' rows appear in it only after Load, or through lazy loading if the context
                ' enables it.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Letter)("TCMBudgetModel.ProjektiLitteraNimikkeistoLitterarivi", "Litterarivi")
            End Get
            Set(ByVal value As Global.System.Data.Objects.DataClasses.EntityCollection(Of Letter))
                ' A Nothing assignment is ignored, so this setter cannot clear the relationship.
                ' To remove items, edit the collection returned by the getter.
                If (Not (value) Is Nothing) Then
                    ' InitializeRelatedCollection attaches a collection built elsewhere to this
                    ' entity, which is how a DataContract deserializer restores the graph through
                    ' this DataMember property.
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Letter)("TCMBudgetModel.ProjektiLitteraNimikkeistoLitterarivi", "Litterarivi", value)
                End If
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute()> _
        <SoapIgnoreAttribute()> _
        <DataMemberAttribute()> _
        <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1ProjectLetterLibrary", "Project1")> _
        Public Property Project1() As Project1
            Get
                ' Returns the Value of the single Project1 reference. It is Nothing when no parent
                ' is attached or loaded.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLetterLibrary", "Project1").Value
            End Get
            Set(ByVal value As Project1)
                ' Assigning Value replaces the related Project1, or removes it when Nothing, and
                ' the relationship manager fixes up the other end of the
                ' Project1ProjectLetterLibrary association.
                CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLetterLibrary", "Project1").Value = value
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false)> _
        <DataMemberAttribute()> _
        Public Property Project1Reference() As Global.System.Data.Objects.DataClasses.EntityReference(Of Project1)
            Get
                ' Exposes the EntityReference itself, so callers can call Load on it or read its
                ' EntityKey without touching Value. Browsable(false) hides it from designer
                ' property grids.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLetterLibrary", "Project1")
            End Get
            Set(ByVal value As Global.System.Data.Objects.DataClasses.EntityReference(Of Project1))
                ' Nothing is ignored, as in the collection setters. A non-null reference is handed
                ' to InitializeRelatedReference so deserialization can restore the link.
                If (Not (value) Is Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1ProjectLetterLibrary", "Project1", value)
                End If
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute()> _
        <SoapIgnoreAttribute()> _
        <DataMemberAttribute()> _
        <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjectLetterLibraryResourceTitle", "ResourceTitle")> _
        Public Property ResourceTitles() As Global.System.Data.Objects.DataClasses.EntityCollection(Of ResourceTitle)
            Get
                ' Same pattern as Letters, bound to ProjectLetterLibraryResourceTitle at the
                ' ResourceTitle end. A misspelled relationship or role string fails only at run
                ' time, when the relationship manager looks it up.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ResourceTitle)("TCMBudgetModel.ProjectLetterLibraryResourceTitle", "ResourceTitle")
            End Get
            Set(ByVal value As Global.System.Data.Objects.DataClasses.EntityCollection(Of ResourceTitle))
                If (Not (value) Is Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ResourceTitle)("TCMBudgetModel.ProjectLetterLibraryResourceTitle", "ResourceTitle", value)
                End If
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute()> _
        <SoapIgnoreAttribute()> _
        <DataMemberAttribute()> _
        <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjectLetterLibraryResponsibilityTitle", "ResponsibilityTitle")> _
        Public Property ResponsibilityTitles() As Global.System.Data.Objects.DataClasses.EntityCollection(Of ResponsibilityTitle)
            Get
                ' XmlIgnore and SoapIgnore keep the XML and SOAP serializers from walking into the
                ' related ResponsibilityTitle graph. DataMember still includes the collection in
                ' DataContract output, where IsReference:=true on the class lets shared or cyclic
                ' references be written once.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ResponsibilityTitle)("TCMBudgetModel.ProjectLetterLibraryResponsibilityTitle", "ResponsibilityTitle")
            End Get
            Set(ByVal value As Global.System.Data.Objects.DataClasses.EntityCollection(Of ResponsibilityTitle))
                If (Not (value) Is Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ResponsibilityTitle)("TCMBudgetModel.ProjectLetterLibraryResponsibilityTitle", "ResponsibilityTitle", value)
                End If
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute()> _
        <SoapIgnoreAttribute()> _
        <DataMemberAttribute()> _
        <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjectLetterLibraryProcurementType", "ProcurementType")> _
        Public Property ProcurementTypes() As Global.System.Data.Objects.DataClasses.EntityCollection(Of ProcurementType)
            Get
                ' Collection of ProcurementType entities through
                ' ProjectLetterLibraryProcurementType. It follows the same get/initialize rules as
                ' the other collections, including ignoring a Nothing assignment.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ProcurementType)("TCMBudgetModel.ProjectLetterLibraryProcurementType", "ProcurementType")
            End Get
            Set(ByVal value As Global.System.Data.Objects.DataClasses.EntityCollection(Of ProcurementType))
                If (Not (value) Is Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ProcurementType)("TCMBudgetModel.ProjectLetterLibraryProcurementType", "ProcurementType", value)
                End If
            End Set
        End Property

        '''<summary>
        ''' No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute()> _
        <SoapIgnoreAttribute()> _
        <DataMemberAttribute()> _
        <EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjectLetterLibraryLetterConnect", "LetterConnect")> _
        Public Property LetterConnects() As Global.System.Data.Objects.DataClasses.EntityCollection(Of LetterConnect)
            Get
                ' Collection of LetterConnect entities through ProjectLetterLibraryLetterConnect.
                ' Its contents depend on what the context has loaded or what the caller has added.
                Return CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LetterConnect)("TCMBudgetModel.ProjectLetterLibraryLetterConnect", "LetterConnect")
            End Get
            Set(ByVal value As Global.System.Data.Objects.DataClasses.EntityCollection(Of LetterConnect))
                If (Not (value) Is Nothing) Then
                    CType(Me, Global.System.Data.Objects.DataClasses.IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LetterConnect)("TCMBudgetModel.ProjectLetterLibraryLetterConnect", "LetterConnect", value)
                End If
            End Set
        End Property

    End Class

End Namespace
