' Holds one component line under a building element: code, name, class code, quantity, factor and
' unit, linked to a parent BuildingElementAndChildData. The BuildingElement navigation property
' keeps three things in step: the EntityRef holding the parent, the BuildingElementID foreign key,
' and the parent's Components collection. The EntityRef is created lazily with
' FilterBuildingElement, which selects the parent whose BuildingElementID matches this one.
' Identity is UniqueID alone, so changing the parent never changes identity.
Imports System.ServiceModel.DomainServices.Client

Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations

Namespace Server.Model
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")> _
    Public NotInheritable Class ChildComponent
        Inherits Entity

#Region "Navigation Properties"

        ''' <summary>
        ''' The association pairs this entity's BuildingElementID with the parent's
        ''' BuildingElementID. IsForeignKey:=True marks this side as the one holding the key value.
        ''' </summary>
        <Association("BuildingElement_Component", "BuildingElementID", "BuildingElementID", IsForeignKey:=True)> _
        Public Property BuildingElement() As BuildingElementAndChildData
            Get
                If Me._buildingElement Is Nothing Then
                    Me._buildingElement = New EntityRef(Of BuildingElementAndChildData)(Me, "BuildingElement", AddressOf Me.FilterBuildingElement)
                End If
                Return Me._buildingElement.Entity
            End Get
            Set(ByVal value As BuildingElementAndChildData)
                ' Reading through the getter rather than the field creates _buildingElement on
                ' first use. The assignments to _buildingElement.Entity further down depend on it
                ' already existing.
                Dim previousValue As BuildingElementAndChildData = Me.BuildingElement
                If Not Object.Equals(previousValue, value) Then
                    Me.ValidateProperty("BuildingElement", value)
                    If (Not (previousValue) Is Nothing) Then
                        ' The reference is cleared before Remove. If the collection sets this
                        ' property back to Nothing, the getter already returns Nothing and the
                        ' equality check above stops the repeat.
                        Me._buildingElement.Entity = Nothing
                        previousValue.Components.Remove(Me)
                    End If
                    If (Not (value) Is Nothing) Then
                        Me.BuildingElementID = value.BuildingElementID
                    Else
                        ' A detached component carries key 0. FilterBuildingElement would then
                        ' match a loaded parent whose BuildingElementID is 0, if one existed.
                        Me.BuildingElementID = 0
                    End If
                    ' Assigning the reference before Add means a call back into this setter from
                    ' the collection finds previousValue equal to value and does nothing.
                    Me._buildingElement.Entity = value
                    If (Not (value) Is Nothing) Then
                        value.Components.Add(Me)
                    End If
                    Me.RaisePropertyChanged("BuildingElement")
                End If
            End Set
        End Property
        Private _buildingElement As EntityRef(Of BuildingElementAndChildData)

#End Region

#Region "Primitive Properties"

        ''' <summary>
        ''' This foreign key is not part of identity. It uses the tracked changing notification, so
        ''' moving a component to another parent counts as an edit, and RoundtripOriginal keeps the
        ''' old parent's ID.
        ''' </summary>
        <DataMember(),
         RoundtripOriginal()> _
        Public Property BuildingElementID() As Integer
            Get
                Return Me._buildingElementID
            End Get
            Set(ByVal value As Integer)
                If (Me._buildingElementID <> value) Then
                    Me.RaiseDataMemberChanging("BuildingElementID")
                    Me.ValidateProperty("BuildingElementID", value)
                    Me._buildingElementID = value
                    Me.RaiseDataMemberChanged("BuildingElementID")
                End If
            End Set
        End Property
        Private _buildingElementID As Integer

        <DataMember()> _
        Public Property ClassCode() As String
            Get
                Return Me._classCode
            End Get
            Set(ByVal value As String)
                If (Not String.Equals(_classCode, value)) Then
                    Me.RaiseDataMemberChanging("ClassCode")
                    Me.ValidateProperty("ClassCode", value)
                    Me._classCode = value
                    Me.RaiseDataMemberChanged("ClassCode")
                End If
            End Set
        End Property
        Private _classCode As String

        <DataMember()> _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set(ByVal value As String)
                If (Not String.Equals(_code, value)) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property
        Private _code As String

        <DataMember()> _
        Public Property ComponentID() As Integer
            Get
                Return Me._componentID
            End Get
            Set(ByVal value As Integer)
                If (Me._componentID <> value) Then
                    Me.RaiseDataMemberChanging("ComponentID")
                    Me.ValidateProperty("ComponentID", value)
                    Me._componentID = value
                    Me.RaiseDataMemberChanged("ComponentID")
                End If
            End Set
        End Property
        Private _componentID As Integer

        <DataMember()> _
        Public Property Factor() As Double
            Get
                Return Me._factor
            End Get
            Set(ByVal value As Double)
                ' Plain Double compared with <>: NaN is never equal to itself, so assigning NaN
                ' again raises the notifications again. The nullable members of the other entities
                ' behave differently.
                If (Me._factor <> value) Then
                    Me.RaiseDataMemberChanging("Factor")
                    Me.ValidateProperty("Factor", value)
                    Me._factor = value
                    Me.RaiseDataMemberChanged("Factor")
                End If
            End Set
        End Property
        Private _factor As Double

        <DataMember()> _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                If (Not String.Equals(_name, value)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        Private _name As String

        <DataMember()> _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set(ByVal value As Double)
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        Private _quantity As Double

        ''' <summary>
        ''' UniqueID is the sole key. GetIdentity returns it boxed, and Editable(False,
        ''' AllowInitialValue:=True) declares that it is given only while the entity is new.
        ''' </summary>
        <DataMember(),
         Key(),
         Editable(False, AllowInitialValue:=True),
         RoundtripOriginal()> _
        Public Property UniqueID() As Guid
            Get
                Return Me._uniqueID
            End Get
            Set(ByVal value As Guid)
                If (Me._uniqueID <> value) Then
                    Me.ValidateProperty("UniqueID", value)
                    Me._uniqueID = value
                    Me.RaisePropertyChanged("UniqueID")
                End If
            End Set
        End Property
        Private _uniqueID As Guid

        <DataMember()> _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set(ByVal value As String)
                If (Not String.Equals(_unit, value)) Then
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
        ''' Object.Equals compares the two boxed Integers by value. A component with
        ''' BuildingElementID 7 matches a loaded parent with ID 7 and no other.
        ''' </summary>
        Private Function FilterBuildingElement(ByVal entity As BuildingElementAndChildData) As Boolean
            Return Object.Equals(entity.BuildingElementID, Me.BuildingElementID)
        End Function

        Public Overrides Function GetIdentity() As Object
            Return Me._uniqueID
        End Function
    End Class
End Namespace
