' Holds one resource line under a building element: resource ID, class code, name, quantity,
' nullable factor and unit, linked to a parent BuildingElementAndChildData. Its BuildingElement
' property keeps the EntityRef, the BuildingElementID key and the parent's Resources collection
' consistent, and unlinks from the old parent before linking to the new one. The lazily created
' EntityRef finds the parent through FilterBuildingElement by matching BuildingElementID.
' GetIdentity returns UniqueID, so a resource keeps its identity when moved to another parent.
Imports System.ServiceModel.DomainServices.Client

Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations

Namespace Server.Model
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")> _
    Public NotInheritable Class ChildResource
        Inherits Entity

#Region "Navigation Properties"

        ''' <summary>
        ''' A separate association name from the component link, so a parent keeps resources and
        ''' components in distinct collections even though both join on BuildingElementID.
        ''' </summary>
        <Association("BuildingElement_Resource", "BuildingElementID", "BuildingElementID", IsForeignKey:=True)> _
        Public Property BuildingElement() As BuildingElementAndChildData
            Get
                If Me._buildingElement Is Nothing Then
                    Me._buildingElement = New EntityRef(Of BuildingElementAndChildData)(Me, "BuildingElement", AddressOf Me.FilterBuildingElement)
                End If
                Return Me._buildingElement.Entity
            End Get
            Set(ByVal value As BuildingElementAndChildData)
                ' The getter call guarantees _buildingElement exists, because the later writes to
                ' _buildingElement.Entity would otherwise meet Nothing on a fresh entity.
                Dim previousValue As BuildingElementAndChildData = Me.BuildingElement
                If Not Object.Equals(previousValue, value) Then
                    Me.ValidateProperty("BuildingElement", value)
                    If (Not (previousValue) Is Nothing) Then
                        ' Clearing the reference before Resources.Remove makes any reassignment
                        ' triggered by the collection a no-op at the equality check.
                        Me._buildingElement.Entity = Nothing
                        previousValue.Resources.Remove(Me)
                    End If
                    If (Not (value) Is Nothing) Then
                        Me.BuildingElementID = value.BuildingElementID
                    Else
                        ' Unlinking writes 0 into the key. Moving a resource from parent 3 to
                        ' parent 8 goes 3, then 8, with no 0 in between, because the else branch
                        ' only runs when value is Nothing.
                        Me.BuildingElementID = 0
                    End If
                    ' The reference is set before Resources.Add, so the new parent already appears
                    ' as this resource's BuildingElement if the collection reads it.
                    Me._buildingElement.Entity = value
                    If (Not (value) Is Nothing) Then
                        value.Resources.Add(Me)
                    End If
                    Me.RaisePropertyChanged("BuildingElement")
                End If
            End Set
        End Property
        Private _buildingElement As EntityRef(Of BuildingElementAndChildData)

#End Region

#Region "Primitive Properties"

        ''' <summary>
        ''' Changes to this foreign key go through the changing notification and RoundtripOriginal,
        ''' so the original parent ID travels with an update.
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
        Public Property Factor() As Nullable(Of Double)
            Get
                Return Me._factor
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' Factor is nullable here, unlike in ChildComponent. Equals treats Nothing as
                ' equal only to Nothing, so going from 1.0 to Nothing is a change, and NaN
                ' assigned twice raises nothing the second time.
                If (Not Me._factor.Equals(value)) Then
                    Me.RaiseDataMemberChanging("Factor")
                    Me.ValidateProperty("Factor", value)
                    Me._factor = value
                    Me.RaiseDataMemberChanged("Factor")
                End If
            End Set
        End Property
        Private _factor As Nullable(Of Double)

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

        <DataMember()> _
        Public Property ResourceID() As Integer
            Get
                Return Me._resourceID
            End Get
            Set(ByVal value As Integer)
                If (Me._resourceID <> value) Then
                    Me.RaiseDataMemberChanging("ResourceID")
                    Me.ValidateProperty("ResourceID", value)
                    Me._resourceID = value
                    Me.RaiseDataMemberChanged("ResourceID")
                End If
            End Set
        End Property
        Private _resourceID As Integer

        ''' <summary>
        ''' The key, set only while the entity is new according to its Editable declaration. The
        ''' setter raises just PropertyChanged, without the changing notification the other members
        ''' use.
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
        ''' Matches a candidate parent by value of BuildingElementID. After the setter unlinks this
        ''' resource, the key is 0, so only a parent with ID 0 would match.
        ''' </summary>
        Private Function FilterBuildingElement(ByVal entity As BuildingElementAndChildData) As Boolean
            Return Object.Equals(entity.BuildingElementID, Me.BuildingElementID)
        End Function

        Public Overrides Function GetIdentity() As Object
            Return Me._uniqueID
        End Function
    End Class
End Namespace
