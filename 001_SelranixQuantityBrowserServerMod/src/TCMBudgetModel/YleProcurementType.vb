' Maps the YleProcurementType entity of TCMBudgetModel onto an Entity Framework EntityObject with
' a Guid key, a required Code string and a required Integer YleLitteraNimikkeisto_ID. It also has
' a reference to the single YleLetterLibrary it belongs to. Scalar setters report PropertyChanging
' and PropertyChanged around a StructuralObject.SetValidValue call, so the change tracker records
' each edit. The library link is kept in the RelationshipManager under the
' YleLetterLibraryYleProcurementType relationship, the same one
' YleLetterLibrary.YleProcurementTypes reads from the other side.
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
    ''' There are no comments for Selranix.QuantityBrowser.Server.Model.TCMBudgetModel.YleProcurementType in the schema.
    '''</summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="YleProcurementType"),  _
     DataContractAttribute(IsReference:=true),  _
     Serializable()>  _
    Public Class YleProcurementType
        Inherits EntityObject
        
        '''<summary>
        '''Create a new YleProcurementType object.
        '''</summary>
        '''<param name="yleProcurementType_ID">Initial value of the YleProcurementType_ID property.</param>
        '''<param name="code">Initial value of the Code property.</param>
        '''<param name="yleLitteraNimikkeisto_ID">Initial value of the YleLitteraNimikkeisto_ID property.</param>
        Public Shared Function CreateYleProcurementType(ByVal yleProcurementType_ID As System.Guid, ByVal code As String, ByVal yleLitteraNimikkeisto_ID As Integer) As YleProcurementType
            ' Creates a detached instance holding the three required values, and a Nothing code
            ' throws in the Code setter. The Guid is not generated here, so the caller must supply
            ' it, for example from Guid.NewGuid(). The library link is left unset.
            Dim newYleProcurementType As New YleProcurementType()
            newYleProcurementType.YleProcurementType_ID = yleProcurementType_ID
            newYleProcurementType.Code = code
            newYleProcurementType.YleLitteraNimikkeisto_ID = yleLitteraNimikkeisto_ID
            Return newYleProcurementType
        End Function
        
        '''<summary>
        '''There are no comments for Property YleProcurementType_ID in the schema.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property YleProcurementType_ID() As System.Guid
            Get
                Return Me._YleProcurementType_ID
            End Get
            Set
                ' Guid compares by value, so assigning an equal Guid skips the change events.
                ' Entity Framework refuses a new key on an entity it already tracks, so the key
                ' must be set before the entity is attached.
                If (Me._YleProcurementType_ID <> Value) Then
                    Me.ReportPropertyChanging("YleProcurementType_ID")
                    Me._YleProcurementType_ID = StructuralObject.SetValidValue(Value, "YleProcurementType_ID")
                    Me.ReportPropertyChanged("YleProcurementType_ID")
                End If
            End Set
        End Property
        Private _YleProcurementType_ID As System.Guid
        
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
                ' The False flag makes Code required: Nothing raises a ConstraintException after
                ' PropertyChanging has already been reported, and the old value stays in place.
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
                ' Stored as a plain Integer column. Nothing in this class checks it against the
                ' YleLetterLibrary reference below, which the RelationshipManager tracks
                ' separately.
                Me._YleLitteraNimikkeisto_ID = StructuralObject.SetValidValue(Value, "YleLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("YleLitteraNimikkeisto_ID")
            End Set
        End Property
        Private _YleLitteraNimikkeisto_ID As Integer
        
        '''<summary>
        '''There are no comments for YleLetterLibrary in the schema.
        '''</summary>
        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "YleLetterLibraryYleProcurementType", "YleLetterLibrary")>  _
        Public Property YleLetterLibrary() As YleLetterLibrary
            Get
                ' Reads the Value of the EntityReference, which is Nothing while no library is
                ' loaded or attached. Assigning Nothing through the setter removes the link on
                ' both sides.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleProcurementType", "YleLetterLibrary").Value
            End Get
            Set
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleProcurementType", "YleLetterLibrary").Value = value
            End Set
        End Property
        
        '''<summary>
        '''There are no comments for YleLetterLibrary in the schema.
        '''</summary>
        <BrowsableAttribute(false),  _
         DataMemberAttribute()>  _
        Public Property YleLetterLibraryReference() As EntityReference(Of YleLetterLibrary)
            Get
                ' Exposes the EntityReference itself, so callers can Load it or read its EntityKey
                ' without fetching the library. The setter ignores Nothing; otherwise it
                ' initializes this end of the relationship, which is the path taken when the
                ' entity is deserialized through DataMember.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleProcurementType", "YleLetterLibrary")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of YleLetterLibrary)("TCMBudgetModel.YleLetterLibraryYleProcurementType", "YleLetterLibrary", value)
                End If
            End Set
        End Property
        
    End Class
End Namespace
