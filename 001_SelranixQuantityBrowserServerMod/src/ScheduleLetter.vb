' Models a schedule letter with quantity, capacity, duration, hour totals, start and end dates and
' locking flags, tied to a project and a letter library by IDs. Attributes fix a display order, a
' 10-character limit on Code and Quantity as editable, and ChangeDate comes back tagged as UTC.
Imports System.ComponentModel.DataAnnotations

Public Class ScheduleLetter

	Private _ChangeDate As Nullable(Of DateTime)

	<Key()>
	<Display(Order:=0)>
	Public Property LetterID As Integer
	''' <summary>
	''' StringLength(10) lets DataAnnotations validation reject a Code of 11 or more characters.
	''' </summary>
	<Display(Order:=1), StringLength(10)>
	Public Property Code As String
	<Display(Order:=2)>
	Public Property Name As String
	<Display(Order:=3)>
	Public Property Unit As String
	<Display(Order:=4), Editable(True)>
	Public Property Quantity As Double
	<Display(Order:=5)>
	Public Property Capacity As Double
	<Display(Order:=6)>
	Public Property Duration As Double
	<Display(Order:=7)>
	Public Property WorkingConsumption As Double
	''' <summary>
	''' TotalHours has no Display order, so only KuaTotalHours takes position 8 in the ordered
	''' columns.
	''' </summary>
	Public Property TotalHours As Double
	<Display(Order:=8)>
	Public Property KuaTotalHours As Double
	<Display(Order:=9)>
	Public Property StartDate As Nullable(Of DateTime)
	<Display(Order:=10)>
	Public Property EndDate As Nullable(Of DateTime)
	<Display(Order:=11)>
	Public Property Locked As Boolean
	<Display(Order:=12)>
	Public Property User As String
	<Display(Order:=13)>
	Public Property ChangeDate As Nullable(Of DateTime)
		Get
			Dim utcChangeDate As Nullable(Of DateTime)
			If _ChangeDate.HasValue Then
				' The ticks are kept and only the Kind is set to Utc, so a value stored as 14:00
				' Local reads back as 14:00 Utc.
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
    ''' These trailing members carry no attributes and take no place in the display order.
    ''' </summary>
    Public Property PlannerQuantity As Double

    Public Property Memo As String
	Public Property QuantityLocked As Boolean
	Public Property ProjectID As Integer
	Public Property ProjectLetterLibraryID As Integer
	
End Class
