' Ties a resource cost item to its component, building element, space and location, keyed by a
' Guid created in the constructor. Display orders 1 to 15 fix the column order. The change date
' always comes back marked as UTC. Space and building element IDs are nullable, but the component
' ID is a plain integer. So every item carries a component ID, while the other two may be absent.
Imports System.ComponentModel.DataAnnotations

Public Class ResourceCostItemLocationBasic

    Private _ChangeDate As DateTime?

    Public Sub New()
        UniqueID = Guid.NewGuid()
    End Sub

    <Key()>
    Public Property UniqueID As Guid

    <Display(Order:=1)>
    Public Property CalculationCode As String


    <Display(Order:=2)>
    Public Property ResourceClass As String

    <Display(Order:=3)>
    Public Property ResourceGroup As String

    <Display(Order:=4)>
    Public Property ResourceNumber As String

    <Display(Order:=5)>
    Public Property Name As String

    <Display(Order:=6)>
    Public Property Quantity As Double

    <Display(Order:=7)>
    Public Property Unit As String

    <Display(Order:=8)>
    Public Property TotalSum As Double

    <Display(Order:=9)>
    Public Property Component As String

    <Display(Order:=10)>
    Public Property BuildingElement As String

    <Display(Order:=11)>
    Public Property Space As String

    <Display(Order:=12)>
    Public Property Location As String

    <Display(Order:=13)>
    Public Property LetterCode As String

    <Display(Order:=14)>
    Public Property User As String

    <Display(Order:=15)>
    Public Property ChangeDate As DateTime?
        Get
            If _ChangeDate.HasValue Then
                ' Relabels without converting: a stored local 10:00 reads back as 10:00 UTC.
                Return DateTime.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)
            Else
                Return Nothing
            End If
        End Get
        Set(value As DateTime?)
            _ChangeDate = value
        End Set
    End Property

    Public Property SpaceID As Integer?
    Public Property ComponentID As Integer
    Public Property BuildingElementID As Integer?

    Public Property PricingWithResources As Boolean

End Class
