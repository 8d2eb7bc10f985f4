' Holds one cost item's fields as a flat record whose data-annotation attributes mark the key, the
' column order and the editable fields. ChangeDate keeps its raw value in a private field and
' hands it back labelled as UTC.
Imports System.ComponentModel.DataAnnotations

Public Class CostItemBasic

	''' <summary>
	''' Backing store for ChangeDate; the value is kept with whatever Kind the setter received.
	''' </summary>
	Private _ChangeDate As Nullable(Of DateTime)

	<Key()>
	<Display(order:=0)>
	Public Property CostItemID As Integer
	<Display(order:=1)>
	Public Property CostItemType As Int16
	<Display(order:=2)>
	Public Property CalculationCode As String
	<Display(order:=3)>
	Public Property ClassCode As String
	<Display(order:=4)>
	Public Property ClassName As String
	<Display(order:=5)>
	Public Property Code As String
	<Display(order:=6)>
	Public Property Name As String
	<Display(order:=7)>
	Public Property Quantity As Double
	<Display(order:=8)>
	Public Property Unit As String
	<Display(order:=9)>
	Public Property ComponentGroup As String
	<Display(order:=10), Editable(True)>
	Public Property LetterCode As String
	<Display(order:=11)>
	Public Property User As String
	<Display(order:=12)>
	Public Property ChangeDate As Nullable(Of DateTime)
		Get
			Dim utcChangeDate As Nullable(Of DateTime)
			If _ChangeDate.HasValue Then
				' SpecifyKind relabels without shifting the clock, so a stored 10:00 of Local kind
				' comes back as 10:00 Utc; no conversion happens, and a null stays Nothing.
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
    ''' These two flags carry Editable but no Display order, so TotalSum follows ChangeDate at order
    ''' 13.
    ''' </summary>
    <Editable(True)>
    Public Property LowerLevelQuantityLinkDifferent As Boolean
    <Editable(True)>
    Public Property LowerLevelQuantityLinked As Boolean
    <Display(order:=13)>
    Public Property TotalSum As Double
End Class
