' Maps the YleResourceTitle entity of TCMBudgetModel onto an Entity Framework EntityObject with a
' Guid key, a required Code string and a required Integer YleLitteraNimikkeisto_ID. The entity
' sits between two relationships: it belongs to one YleLetterLibrary, and it owns a collection of
' YleWorkingGroup entities, which YleLetter also reaches through a separate relationship. Scalar
' setters report PropertyChanging and PropertyChanged around StructuralObject.SetValidValue, so
' the change tracker and bound listeners see every edit. Both navigation properties resolve
' through the RelationshipManager by relationship and role strings that must match the model.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports SelraNix.QuantityBrowser.Server.Model.TCMBudgetModel


Namespace TCMBudgetModel
    
    '''<summary>
    ''' There are no comments for Selranix.QuantityBrowser.Server.Model.TCMBudgetModel.YleResourceTitle in the schema.
    '''</summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleResourceTitle"),  _
     DataContractAttribute(IsReference:=true),  _
     Serializable()>  _
    Public Class YleResourceTitle
        Inherits EntityObject
        
        '''<summary>
        '''Create a new YleResourceTitle object.
        '''</summary>
        '''<param name="yleResourceTitle_ID">Initial value of the YleResourceTitle_ID property.</param>
        '''<param name="code">Initial value of the Code property.</param>
        '''<param name="yleLitteraNimikkeisto_ID">Initial value of the YleLitteraNimikkeisto_ID property.</param>
        Public Shared Function CreateYleResourceTitle(ByVal yleResourceTitle_ID As System.Guid, ByVal code As String, ByVal yleLitteraNimikkeisto_ID As Integer) As YleResourceTitle
            ' Creates a detached instance holding only the required values. The caller supplies
            ' the Guid key, for example from Guid.NewGuid(); a Nothing code throws in the Code
            ' setter, and both relationships start empty.
            Dim newYleResourceTitle As New YleResourceTitle()
            newYleResourceTitle.YleResourceTitle_ID = yleResourceTitle_ID
            newYleResourceTitle.Code = code
            newYleResourceTitle.YleLitteraNimikkeisto_ID = yleLitteraNimikkeisto_ID
            Return newYleResourceTitle
        End Function
        
        '''<summary>
        '''There are no comments for Property YleResourceTitle_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleResourceTitle_ID() As System.Guid
            Get
                Return Me._YleResourceTitle_ID
            End Get
            Set
                ' The guard means that assigning an equal Guid raises no events. Any real key
                ' change must happen before the entity is tracked, because Entity Framework
                ' refuses to modify the key of an attached entity.
                If (Me._YleResourceTitle_ID <> Value) Then
                    Me.ReportPropertyChanging("YleResourceTitle_ID")
                    Me._YleResourceTitle_ID = StructuralObject.SetValidValue(Value, "YleResourceTitle_ID")
                    Me.ReportPropertyChanged("YleResourceTitle_ID")
                End If
            End Set
        End Property
        Private _YleResourceTitle_ID As System.Guid
        
        '''<summary>
        '''There are no comments for Property Code in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set
                Me.ReportPropertyChanging("Code")
                ' Required string (flag False): Nothing is rejected with a ConstraintException,
                ' even though PropertyChanging has already fired, and the field keeps its previous
                ' value.
                Me._Code = StructuralObject.SetValidValue(Value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As String
        
        '''<summary>
        '''There are no comments for Property YleLitteraNimikkeisto_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleLitteraNimikkeisto_ID() As Integer
            Get
                Return Me._YleLitteraNimikkeisto_ID
            End Get
            Set
                Me.ReportPropertyChanging("YleLitteraNimikkeisto_ID")
                ' This Integer is a separate scalar column; no code here ties it to the
                ' YleLetterLibrary reference, so keeping the two consistent is the caller's
                ' responsibility.
                Me._YleLitteraNimikkeisto_ID = StructuralObject.SetValidValue(Value, "YleLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("YleLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _YleLitteraNimikkeisto_ID As Integer
        
        '''<summary>
        '''There are no comments for YleWorkingGroup in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleResourceTitleYleWorkingGroup", "YleWorkingGroup")>  _
        Public Property YleWorkingGroups() As EntityCollection(Of YleWorkingGroup)
            Get
                ' Returns the EntityCollection for the YleResourceTitleYleWorkingGroup
                ' relationship, role YleWorkingGroup. It is distinct from the
                ' YleLetterYleWorkingGroup relationship used by YleLetter.YleWorkingGroups, so a
                ' working group can be linked on each side independently.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of YleWorkingGroup)("TCMBudgetModel.YleResourceTitleYleWorkingGroup", "YleWorkingGroup")
            End Get
            Set
                ' Used when the entity is deserialized through DataMember: a Nothing value is
                ' ignored, and any other collection becomes this entity's end of the relationship.
                ' XmlIgnore and SoapIgnore keep the XML and SOAP serializers off this link.
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of YleWorkingGroup)("TCMBudgetModel.YleResourceTitleYleWorkingGroup", "YleWorkingGroup", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleLetterLibrary in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleResourceTitle", "YleLetterLibrary")>  _
        Public Property YleLetterLibrary() As YleLetterLibrary
            Get
                ' The Value of the reference in YleLetterLibraryYleResourceTitle is Nothing until
                ' the library is loaded or attached. Setting it here also updates
                ' YleLetterLibrary.YleResourceTitles on the other end, and assigning Nothing
                ' removes the link.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResourceTitle", "YleLetterLibrary").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResourceTitle", "YleLetterLibrary").Value = value
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleLetterLibrary in the schema.
        '''</summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleLetterLibraryReference() As EntityReference(Of YleLetterLibrary)
            Get
                ' Exposes the EntityReference so that callers can Load it or inspect its EntityKey
                ' without materializing the library. The setter skips Nothing and otherwise
                ' initializes this end, which is how a deserialized entity regains its link.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResourceTitle", "YleLetterLibrary")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleResourceTitle", "YleLetterLibrary", value)
                End If
            End Set
        End Property
        
    End Class
End Namespace
