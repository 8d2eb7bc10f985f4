' Holds one resource cost item that generates its own Guid key when constructed. Its change date
' always reads back marked as UTC. Display orders 1 to 10 fix the column order. Only the letter
' code and the two lower-level quantity flags are marked editable.
Imports System.ComponentModel.DataAnnotations

Public Class ResourceCostItemBasic

    Private _ChangeDate As DateTime?

    ''' <summary>
    ''' A new Guid for each instance keeps keys distinct unless the public setter overwrites it.
    ''' </summary>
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
    <Editable(True)>
    Public Property LetterCode As String

    <Display(Order:=9)>
    Public Property User As String

    <Display(Order:=10)>
    Public Property ChangeDate As DateTime?
        Get
            If _ChangeDate.HasValue Then
                ' SpecifyKind only relabels the stored value and does not convert it. A local
                ' 10:00 is returned as 10:00 UTC.
                Return DateTime.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)
            Else
                Return Nothing
            End If
        End Get
        Set(value As DateTime?)
            _ChangeDate = value
        End Set
    End Property

    <Editable(True)>
    Public Property LowerLevelQuantityLinkDifferent As Boolean

    <Editable(True)>
    Public Property LowerLevelQuantityLinked As Boolean

    Public Property PricingWithResources As Boolean

End Class
