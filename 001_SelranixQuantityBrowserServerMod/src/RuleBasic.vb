' Rule record keyed by an integer ID. Only the ID and the three resource properties carry display
' orders. OrderNo is nullable, but Sum is not.
Imports System.ComponentModel.DataAnnotations

Public Class RuleBasic

    <Display(Order:=0)>
    <Key()>
    Public Property RuleID As Integer

    <Display(Order:=1)>
    Public Property ResourceType As String

    <Display(Order:=2)>
    Public Property Resource As String

    <Display(Order:=3)>
    Public Property ResourceGroup As String

    Public Property Code As String

    Public Property GroupCode As String

    Public Property LetterCode As String

    Public Property Unit As String

    ''' <summary>
    ''' Short limits Sum to the range -32768 to 32767.
    ''' </summary>
    Public Property Sum As Short

    Public Property OrderNo As Double?

    Public Property ClassCode As String

    Public Property BuildingElementClassCode As String

    Public Property BuildingElementCode As String

End Class
