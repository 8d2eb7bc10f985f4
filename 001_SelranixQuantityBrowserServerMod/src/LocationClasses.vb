' Plain data classes describe a cost item's placement and a letter's schedule and quantity.
' DataAnnotations attributes mark the key, fix the column order through Display(Order) and flag
' editable fields. ChangeDate keeps the raw value it is given and marks it as UTC only when it is
' read.
Imports System.ComponentModel.DataAnnotations

Public Class CostItemLocationBasic
    Private _ChangeDate As Date?

    <Key>
    Public Property UniqueID As Guid = Guid.NewGuid()
    <Display(Order:=1)>
    Public Property CalculationCode As String
    <Display(Order:=2)>
    Public Property ClassCode As String
    <Display(Order:=3)>
    Public Property Code As String
    <Display(Order:=4)>
    Public Property Name As String
    <Display(Order:=5)>
    Public Property Quantity As Double
    <Display(Order:=6)>
    Public Property Unit As String
    <Display(Order:=7)>
    Public Property TotalSum As Double
    <Display(Order:=8)>
    Public Property BuildingElement As String
    <Display(Order:=9)>
    Public Property Space As String
    <Display(Order:=10)>
    Public Property Location As String
    <Display(Order:=11)>
    Public Property LetterCode As String
    <Display(Order:=12)>
    Public Property User As String
    <Display(Order:=13)>
    Public Property ChangeDate As Date?
        Get
            If _ChangeDate.HasValue Then
                ' SpecifyKind changes only the Kind flag and never the clock value, so a stored
                ' local 10:00 reads back as 10:00 UTC. A missing value stays Nothing.
                Return Date.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Date?)
            _ChangeDate = value
        End Set
    End Property
    ''' <summary>
    ''' SpaceID and BuildingElementID may be Nothing, but ComponentID defaults to 0 when unset.
    ''' </summary>
    Public Property SpaceID As Integer?
    Public Property ComponentID As Integer
    Public Property BuildingElementID As Integer?
    <Editable(True)>
    Public Property LowerLevelQuantityLinkDifferent As Boolean
    <Editable(True)>
    Public Property LowerLevelQuantityLinked As Boolean
End Class
Public Class LetterSchedule
    Public Property StartDate As Date?
    Public Property EndDate As Date?
End Class
Public Class LetterLocation
    Public Property LetterCode As String
    Public Property Quantity As Double
End Class
