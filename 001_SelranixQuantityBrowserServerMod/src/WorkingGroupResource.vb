' Describes one resource row of a working group, keyed by LetterWorkingGroupID, with Display Order
' values sequencing the fields from the identifier through the user.
Imports System.ComponentModel.DataAnnotations

Public Class WorkingGroupResource

    <Display(Order:=0)>
    <Key()>
    Public Property LetterWorkingGroupID As Guid

    <Display(Order:=1)>
    Public Property Name As String

    <Display(Order:=2)>
    Public Property Amount As Integer

    <Display(Order:=3)>
    Public Property Unit As String

    <Display(Order:=4)>
    Public Property HoursPerUnit As Double

    <Display(Order:=5)>
    Public Property TotalHours As Double

    <Display(Order:=6)>
    Public Property ParticipantPercent As Double

    <Display(Order:=7)>
    Public Property Duration As Double

    Private _ChangeDate As Date?
    <Display(Order:=8)>
    Public Property ChangeDate As Date?
        Get
            ' Only the Kind is set to Utc and the clock value is not converted, so a stored Local
            ' or Unspecified time is reinterpreted as UTC; Nothing stays Nothing.
            Return If(_ChangeDate Is Nothing, Nothing, New Date?(DateTime.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)))
        End Get
        Set(ByVal value As Date?)
            _ChangeDate = value
        End Set
    End Property

    <Display(Order:=9)>
    Public Property User As String

    ''' <summary>
    ''' The identifier of the associated letter.
    ''' </summary>
    Public Property LetterID As Integer

    Public Property ProjectLetterLibraryID As Integer

End Class
