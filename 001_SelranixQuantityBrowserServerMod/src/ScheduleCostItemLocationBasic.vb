' Represents a cost item at a location, pairing its codes, quantity and unit with building
' element, space and location names and their numeric IDs. Each instance gets its own GUID key in
' the constructor, and ChangeDate is returned labelled as UTC.
Imports System.ComponentModel.DataAnnotations

Public Class ScheduleCostItemLocationBasic

	Private _ChangeDate As Nullable(Of DateTime)

	Public Sub New()
		' Gives each new object a distinct key before any caller assigns UniqueID.
		UniqueID = Guid.NewGuid()
	End Sub
	
	''' <summary>
	''' The key has no Display order, so the ordered columns begin at 1.
	''' </summary>
	<Key()> 
	Public Property UniqueID As Guid
	<Display(order:=1)>
	Public Property CalculationCode As String
	<Display(order:=2)>
	Public Property ClassCode As String
	<Display(order:=3)>
	Public Property Code As String
	<Display(order:=4)>
	Public Property Name As String
	<Display(order:=5)>
	Public Property Quantity As Double
	<Display(order:=6)>
	Public Property Unit As String
	<Display(order:=7)>
	Public Property BuildingElement As String
	<Display(order:=8)>
	Public Property Space As String
	<Display(order:=9)>
	Public Property Location As String
	<Display(order:=10)>
	Public Property LetterCode As String
    <Display(order:=11)>
    Public Property User As String
    <Display(order:=12)>
    Public Property ChangeDate As Nullable(Of DateTime)
		Get
			Dim utcChangeDate As Nullable(Of DateTime)
			If _ChangeDate.HasValue Then
				' The stored ticks are reused with Utc kind and are not converted, so a local time
				' set here is reported as if it were UTC.
				utcChangeDate = New Nullable(Of DateTime)(DateTime.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc))
			Else
				utcChangeDate = Nothing
			End If
			Return utcChangeDate
		End Get
		Set(value As Nullable(Of DateTime))
			_ChangeDate = value
		End Set
	End Property

    ''' <summary>
    ''' SpaceID and BuildingElementID are nullable, allowing a row with no space or element, while
    ''' ComponentID is a plain Integer that defaults to 0.
    ''' </summary>
    Public Property SpaceID As Integer?
    Public Property ComponentID As Integer
    Public Property BuildingElementID As Integer?

End Class
