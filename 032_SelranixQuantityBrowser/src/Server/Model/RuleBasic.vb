' Holds one rule record as a domain-services client entity keyed by RuleID, with string codes, a
' nullable order number, a Short sum and a unit as data-contract members. Every non-key setter
' takes the same path: return if the value is unchanged, announce the pending change, validate the
' incoming value, store it, then announce the completed change. Eight of the string setters
' (class, code, group, building-element and resource members) then call a private hook that reruns
' IsValid. IsValid enforces one cross-field rule: at least one of those eight must be non-empty.
' LetterCode, OrderNo, Sum and Unit take part in change tracking but never trigger that rule.
Imports System.ComponentModel.DataAnnotations

Namespace Server.Model
<Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class RuleBasic
    Inherits Global.System.ServiceModel.DomainServices.Client.Entity

#Region "Extensibility Method Definitions"
    ''' <summary>
    ''' Rebuilds ValidationErrors from scratch on each call. The collection is cleared first, so
    ''' every entry already in it is removed, including entries tied to other members. A single
    ''' entry is then added only when all eight members are Nothing or empty. That entry names all
    ''' eight members, so a bound view can mark each of them. Example: after ClassCode is set to
    ''' "A", the condition is false and the collection ends empty. Setting ClassCode back to ""
    ''' while the other seven are still empty adds the entry again.
    ''' </summary>
    Private Sub IsValid()
        Me.ValidationErrors.Clear()
        ' IsNullOrEmpty treats Nothing and "" alike, so the rule fails only when none of the eight
        ' holds at least one character. A single space counts as filled.
        If (String.IsNullOrEmpty(Me.ClassCode) AndAlso
           String.IsNullOrEmpty(Me.Code) AndAlso
           String.IsNullOrEmpty(Me.GroupCode) AndAlso
           String.IsNullOrEmpty(Me.BuildingElementClassCode) AndAlso
           String.IsNullOrEmpty(Me.BuildingElementCode) AndAlso
           String.IsNullOrEmpty(Me.Resource) AndAlso
           String.IsNullOrEmpty(Me.ResourceGroup) AndAlso
           String.IsNullOrEmpty(Me.ResourceType)) Then
            ' The message text comes from the BusStrings resource, so its wording is changed in
            ' the resource rather than here.
            Me.ValidationErrors.Add(New ValidationResult(My.Resources.BusStrings.String3, New String() {"ClassCode", "Code", "GroupCode", "BuildingElementClassCode", "BuildingElementCode", "Resource", "ResourceGroup", "ResourceType"}))
        End If
    End Sub

    ''' <summary>
    ''' Each of these eight hooks is called from its setter after the new value is stored and
    ''' RaiseDataMemberChanged has fired, so IsValid reads the current value. The constructor calls
    ''' none of them, so a newly created RuleBasic carries no error until one of the eight setters
    ''' actually changes a value.
    ''' </summary>
    Private Sub OnBuildingElementClassCodeChanged()
        IsValid()
    End Sub
    Private Sub OnBuildingElementCodeChanged()
        IsValid()
    End Sub
    Private Sub OnClassCodeChanged()
        IsValid()
    End Sub
    Private Sub OnCodeChanged()
        IsValid()
    End Sub
    Private Sub OnGroupCodeChanged()
        IsValid()
    End Sub
    Private Sub OnResourceChanged()
        IsValid()
    End Sub
    Private Sub OnResourceGroupChanged()
        IsValid()
    End Sub
    Private Sub OnResourceTypeChanged()
        IsValid()
    End Sub
#End Region

#Region "Object Constructor"
    '''<summary>
    '''Initializes a new RuleBasic object.
    '''</summary>
    Public Sub New()
        ' Only the base Entity constructor runs, so the strings and OrderNo start as Nothing and
        ' RuleID and Sum start at 0.
        MyBase.New()
    End Sub
#End Region


#Region "Navigation Collections"

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property BuildingElementClassCode As String
        Get
            Return Me._buildingElementClassCode
        End Get
        Set(ByVal value As String)
            ' String.Equals compares ordinally, so a change of case counts as a change. Nothing
            ' and "" are not equal here, so switching between them runs the whole path even though
            ' IsValid treats them alike. Reassigning identical text returns without notifying,
            ' validating or rerunning IsValid.
            If (Not String.Equals(Me._buildingElementClassCode, value)) Then
                ' Announcing before the write lets the entity's change tracking see the member as
                ' it was. The matching RaiseDataMemberChanged follows the assignment.
                Me.RaiseDataMemberChanging("BuildingElementClassCode")
                ' Checks the incoming value against the property's validation metadata before the
                ' field is overwritten.
                Me.ValidateProperty("BuildingElementClassCode", value)
                Me._buildingElementClassCode = value
                Me.RaiseDataMemberChanged("BuildingElementClassCode")
                ' Called last, so IsValid reads the value just stored.
                Me.OnBuildingElementClassCodeChanged()
            End If
        End Set
    End Property
    Private _buildingElementClassCode As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property BuildingElementCode As String
        Get
            Return Me._buildingElementCode
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._buildingElementCode, value)) Then
                Me.RaiseDataMemberChanging("BuildingElementCode")
                Me.ValidateProperty("BuildingElementCode", value)
                Me._buildingElementCode = value
                Me.RaiseDataMemberChanged("BuildingElementCode")
                Me.OnBuildingElementCodeChanged()
            End If
        End Set
    End Property
    Private _buildingElementCode As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ClassCode As String
        Get
            Return Me._classCode
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._classCode, value)) Then
                Me.RaiseDataMemberChanging("ClassCode")
                Me.ValidateProperty("ClassCode", value)
                Me._classCode = value
                Me.RaiseDataMemberChanged("ClassCode")
                Me.OnClassCodeChanged()
            End If
        End Set
    End Property
    Private _classCode As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Code As String
        Get
            Return Me._code
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._code, value)) Then
                Me.RaiseDataMemberChanging("Code")
                Me.ValidateProperty("Code", value)
                Me._code = value
                Me.RaiseDataMemberChanged("Code")
                Me.OnCodeChanged()
            End If
        End Set
    End Property
    Private _code As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property GroupCode As String
        Get
            Return Me._groupCode
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._groupCode, value)) Then
                Me.RaiseDataMemberChanging("GroupCode")
                Me.ValidateProperty("GroupCode", value)
                Me._groupCode = value
                Me.RaiseDataMemberChanged("GroupCode")
                Me.OnGroupCodeChanged()
            End If
        End Set
    End Property
    Private _groupCode As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LetterCode As String
        Get
            Return Me._letterCode
        End Get
        Set(ByVal value As String)
            ' LetterCode has no hook, so changing it never reruns IsValid; the same holds for
            ' OrderNo, Sum and Unit.
            If (Not String.Equals(Me._letterCode, value)) Then
                Me.RaiseDataMemberChanging("LetterCode")
                Me.ValidateProperty("LetterCode", value)
                Me._letterCode = value
                Me.RaiseDataMemberChanged("LetterCode")
            End If
        End Set
    End Property
    Private _letterCode As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property OrderNo As Global.System.Nullable(Of Double)
        Get
            Return Me._orderNo
        End Get
        Set(ByVal value As Global.System.Nullable(Of Double))
            ' Nullable(Of Double).Equals treats two Nothing values as equal and two NaN values as
            ' equal. Assigning Nothing over Nothing, or NaN over NaN, therefore raises nothing,
            ' while Nothing against 0 counts as a change.
            If (Not Me._orderNo.Equals(value)) Then
                Me.RaiseDataMemberChanging("OrderNo")
                Me.ValidateProperty("OrderNo", value)
                Me._orderNo = value
                Me.RaiseDataMemberChanged("OrderNo")
            End If
        End Set
    End Property
    Private _orderNo As Global.System.Nullable(Of Double)

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=2)>
    Public Property Resource As String
        Get
            ' Resource has display order 2, after RuleID (0) and ResourceType (1) and before
            ' ResourceGroup (3). Views that read DisplayAttribute use these numbers to order
            ' generated fields.
            Return Me._resource
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._resource, value)) Then
                Me.RaiseDataMemberChanging("Resource")
                Me.ValidateProperty("Resource", value)
                Me._resource = value
                Me.RaiseDataMemberChanged("Resource")
                Me.OnResourceChanged()
            End If
        End Set
    End Property
    Private _resource As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=3)>
    Public Property ResourceGroup As String
        Get
            Return Me._resourceGroup
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._resourceGroup, value)) Then
                Me.RaiseDataMemberChanging("ResourceGroup")
                Me.ValidateProperty("ResourceGroup", value)
                Me._resourceGroup = value
                Me.RaiseDataMemberChanged("ResourceGroup")
                Me.OnResourceGroupChanged()
            End If
        End Set
    End Property
    Private _resourceGroup As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=1)>
    Public Property ResourceType As String
        Get
            Return Me._resourceType
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._resourceType, value)) Then
                Me.RaiseDataMemberChanging("ResourceType")
                Me.ValidateProperty("ResourceType", value)
                Me._resourceType = value
                Me.RaiseDataMemberChanged("ResourceType")
                Me.OnResourceTypeChanged()
            End If
        End Set
    End Property
    Private _resourceType As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.KeyAttribute()>
    <Global.System.ComponentModel.DataAnnotations.EditableAttribute(False, AllowInitialValue:=True)>
    <Global.System.ComponentModel.DataAnnotations.RoundtripOriginalAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=0)>
    Public Property RuleID As Integer
        Get
            Return Me._ruleID
        End Get
        Set(ByVal value As Integer)
            ' RuleID is the key, editable only for its initial value, and its original value is
            ' round-tripped on updates. Its setter therefore skips the
            ' RaiseDataMemberChanging/Changed pair used elsewhere and raises only
            ' RaisePropertyChanged, so bindings still refresh.
            If (Me._ruleID <> value) Then
                Me.ValidateProperty("RuleID", value)
                Me._ruleID = value
                Me.RaisePropertyChanged("RuleID")
            End If
        End Set
    End Property
    Private _ruleID As Integer

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Sum As Short
        Get
            Return Me._sum
        End Get
        Set(ByVal value As Short)
            ' Sum is a Short compared with <>, so any different number raises the tracked-change
            ' pair. It does not rerun IsValid.
            If (Me._sum <> value) Then
                Me.RaiseDataMemberChanging("Sum")
                Me.ValidateProperty("Sum", value)
                Me._sum = value
                Me.RaiseDataMemberChanged("Sum")
            End If
        End Set
    End Property
    Private _sum As Short

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Unit As String
        Get
            Return Me._unit
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._unit, value)) Then
                Me.RaiseDataMemberChanging("Unit")
                Me.ValidateProperty("Unit", value)
                Me._unit = value
                Me.RaiseDataMemberChanged("Unit")
            End If
        End Set
    End Property
    Private _unit As String


#End Region

    ''' <summary>
    ''' RuleID is the entity's identity. It is a property, value or combination of values that uniquely identify an entity instance.
    ''' </summary>
    Public Overrides Function GetIdentity() As Object
        ' Returns the boxed RuleID as the value the entity infrastructure uses to tell RuleBasic
        ' instances apart.
        Return Me._ruleID
    End Function
End Class
End Namespace
