' Passes error reports on to whatever has subscribed: each OnShowError overload raises its own
' event, for an exception, a plain message or an SBErr, always with extra text. The class only
' raises events, so subscribers decide how the error is shown.
Imports System.Data.Common
Imports talnotec.Common.Bus

Public MustInherit Class SBAppNavigator
    Public Event ShowError(ByVal voException As System.Exception, ByVal vAdditionalInfo As String)

    Public Sub OnShowError(ByVal voException As System.Exception, ByVal vAdditionalInfo As String)
        RaiseEvent ShowError(voException, vAdditionalInfo)
    End Sub

    Public Event ShowErrorMessage(ByVal vMessage As String, ByVal vAdditionalInfo As String)
    ''' <summary>
    ''' Picked when the first argument is a String; the vDetails value reaches handlers as
    ''' vAdditionalInfo.
    ''' </summary>
    Public Sub OnShowError(ByVal vMessage As String, ByVal vDetails As String)
        RaiseEvent ShowErrorMessage(vMessage, vDetails)
    End Sub


    Public Event ShowSBError(ByVal voSBErr As SBErr, ByVal vAdditionalInfo As String)
    Public Sub OnShowError(ByVal voSBErr As SBErr, ByVal vAdditionalInfo As String)
        RaiseEvent ShowSBError(voSBErr, vAdditionalInfo)
    End Sub

End Class
