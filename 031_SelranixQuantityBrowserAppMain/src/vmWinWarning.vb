''' <summary>
''' Warning dialog model with a fixed title and a "do not show again" option, whose command reads
''' "Continue" for paging warnings and "Ok" otherwise; continuing is always allowed and hands this
''' instance to the supplied closed callback.
''' </summary>
Public Class vmWinWarning
  Inherits vmWinWarningBase
  Private proClosed As Action(Of vmWinWarning)
  Public Sub New(ByVal vDescription As String, ByVal vWarningType As enuWarningType, ByVal voClosed As Action(Of vmWinWarning))
    MyBase.Title = "Warning"
    MyBase.DoNotShowText = "Do not show this warning again."
    MyBase.DoNotShowVisible = True
    Select Case vWarningType
      Case enuWarningType.Paging
        CommandText = "Continue"
      Case Else
        CommandText = "Ok"
    End Select
    MyBase.Description = vDescription
    proClosed = voClosed
  End Sub

  Public Enum enuWarningType
    Paging = 1

  End Enum

  Protected Overrides Function CanContinue() As Boolean
    Return True
  End Function

  Protected Overrides Sub [Continue]()
    proClosed.Invoke(Me)
  End Sub
End Class
