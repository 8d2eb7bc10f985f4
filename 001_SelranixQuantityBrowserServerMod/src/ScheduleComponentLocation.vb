' Describes one component's placement at a location in a schedule, keyed by a GUID, with quantity,
' hours, dates and a Sum flag that is the only member marked editable. Display orders 0 to 16 fix
' the column sequence, and ChangeDate stores its value as given but returns it stamped as UTC.
Imports System.ComponentModel.DataAnnotations

Public Class ScheduleComponentLocation

	''' <summary>
	''' Raw ChangeDate value; the Kind passed to the setter is kept until the getter overrides it.
	''' </summary>
	Private _ChangeDate As Nullable(Of DateTime)
	
	<Key()>
	<Display(order:=0)>
	Public Property LetterConnectID As Guid
	<Display(order:=1)>
	Public Property ComponentID As Integer
	<Display(order:=2)>
	Public Property CalculationCode As String
	<Display(order:=3)>
	Public Property Code As String
	<Display(order:=4)>
	Public Property Name As String
	<Display(order:=5)>
	Public Property Quantity As Double
	<Display(order:=6)>
	Public Property Unit As String
	<Display(order:=7), Editable(True)>
	Public Property Sum As Boolean
	<Display(order:=8)>
	Public Property TotalHours As Double
	<Display(order:=9)>
	Public Property HoursPerUnit As Double
	<Display(order:=10)>
	Public Property LocationCode As String
	<Display(order:=11)>
	Public Property BuildingElement As String
	<Display(order:=12)>
	Public Property Space As String
	<Display(order:=13)> 
	Public Property StartDate As Nullable(Of DateTime)
	<Display(order:=14)>
	Public Property EndDate As Nullable(Of DateTime)
	<Display(order:=15)>
	Public Property User As String
	<Display(order:=16)>
	Public Property ChangeDate As Nullable(Of DateTime)
		Get
			Dim utcChangeDate As Nullable(Of DateTime)
			If _ChangeDate.HasValue Then
				' Only the Kind changes, not the ticks, so 08:30 set as Local reads back as 08:30
				' Utc; a null stays Nothing.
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
	''' Carries no Display order, unlike the ordered columns above it.
	''' </summary>
	Public Property PlannerQuantity As Double
	
	
End Class
