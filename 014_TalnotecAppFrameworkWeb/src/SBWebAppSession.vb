''' <summary>
''' One entry of the session list: the session's business object and the time it was last used.
''' </summary>
Public Class SBWebAppSession(Of MyBAppType As SBWebAppBus)

    Public ReadOnly Property BApp As MyBAppType

    ''' <summary>
    ''' Set at creation and renewed by each successful IsSession check.
    ''' </summary>
    Public Property TimeStamp As Date = Now()

    Public Sub New(ByVal voBApp As MyBAppType)
        _BApp = voBApp
    End Sub

    ''' <summary>
    ''' True when the session has been idle longer than the timeout (minutes).
    ''' </summary>
    Public Function IsOld(ByVal vSessionTimeoutMin As Integer) As Boolean
        Return DateDiff(DateInterval.Minute, TimeStamp, Now()) > vSessionTimeoutMin
    End Function

End Class
