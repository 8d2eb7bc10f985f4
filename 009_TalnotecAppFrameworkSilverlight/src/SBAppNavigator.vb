Imports System
''' <summary>
''' Application Integration Area
''' </summary>
''' <remarks>
''' Purposes:
''' <br />
''' <list>
'''   <item>Error Update</item>
''' </list>
''' </remarks>
Public MustInherit Class SBAppNavigator

    ''' <summary>
    ''' Show errors by raise an error event
    ''' </summary>
    ''' <param name="voException"></param>
    ''' <param name="vAdditionalInfo"></param>
    Public Event ShowError(ByVal voException As Exception, ByVal vAdditionalInfo As String)
    ''' <summary>
    ''' Each OnShowError overload raises a different event, chosen by the type of the first
    ''' argument. A bare Nothing as the first argument matches all three overloads. With no handlers
    ''' attached, nothing happens.
    ''' </summary>
    Public Sub OnShowError(ByVal voException As Exception, ByVal vAdditionalInfo As String)
        RaiseEvent ShowError(voException, vAdditionalInfo)

    End Sub

    Public Event ShowErrorMessage(ByVal vMessage As String, ByVal vAdditionalInfo As String)
    ''' <summary>
    ''' vDetails reaches handlers as the event's vAdditionalInfo.
    ''' </summary>
    Public Sub OnShowError(ByVal vMessage As String, ByVal vDetails As String)
        RaiseEvent ShowErrorMessage(vMessage, vDetails)

    End Sub

    ''' <summary>
    ''' Handles errors via Error events
    ''' </summary>
    ''' <remarks>
    ''' sollte vererbt werden um entweder:
    ''' <br />
    ''' a) IMMER eine gekapselte Instanz für ShowError zu verwenden oder
    ''' b) zu verbinden und auszuschliessen
    ''' <br />
    ''' die vererbte Instanz sollte dann nur in der Applikationsschicht instanziert werden.
    ''' </remarks>
    Public Event ShowSBError(ByVal voSBErr As Talnotec.Common.Bus.SBErr, ByVal vAdditionalInfo As String)
    Public Sub OnShowError(ByVal voSBErr As Talnotec.Common.Bus.SBErr, ByVal vAdditionalInfo As String)
        RaiseEvent ShowSBError(voSBErr, vAdditionalInfo)

    End Sub

End Class
