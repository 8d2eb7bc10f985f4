Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports System.ServiceModel.DomainServices.Client
Imports System.Threading
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common.Bus
Imports Talnotec.Silverlight.MVVM
Imports System.ComponentModel.DataAnnotations
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Bus

''' <summary>
''' Asks for confirmation and deletes a normal user. The user ID comes from the "Users/Delete" page
''' parameter.
''' </summary>
Public Class vmDeleteNormalUser
    Inherits vmPageBase


    ''' <summary>
    ''' Passes a resource string and the app bus to the base page, then creates the commands, so
    ''' DeleteCommand returns a command as soon as the object exists.
    ''' </summary>
    Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String65, voBApp)
        WireCommands()
    End Sub

#Region " Commands "
    ''' <summary>
    ''' The delete command runs the confirmation flow below. The two breadcrumb commands navigate
    ''' back to the projects list and the normal users list.
    ''' </summary>
    Private Sub WireCommands()
        _DeleteCommand = New RelayCommand(Sub() DeleteUser())
        _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects())
        _BreadCrumb2Command = New RelayCommand(Sub() Navigator.OnShowNormalUsers())
    End Sub

    ''' <summary>
    ''' Only the delete command is released. The breadcrumb commands keep their values, and after
    ''' this call DeleteCommand returns Nothing.
    ''' </summary>
    Private Sub Terminate()
        _DeleteCommand = Nothing
    End Sub
#End Region

#Region " Initialization "
    Private prInitialized As Boolean = False
    ''' <summary>
    ''' Sets both breadcrumb captions from resource strings while prInitialized is False.
    ''' </summary>
    Private Sub Initialize()
        If Not prInitialized Then
            BreadCrumb1Text = My.Resources.QMStrings.String32
            BreadCrumb2Text = My.Resources.QMStrings.String33
        End If

    End Sub

    ''' <summary>
    ''' CheckParams must succeed before Initialize runs, so the breadcrumbs are only filled when a
    ''' user ID is present.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        Dim lsParam As String = String.Empty

        ' Without a user ID the page returns to the normal users list.
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowNormalUsers()
        End If
    End Sub

    Protected Overrides Function CheckParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean
        Dim lsUserID As String = String.Empty

        ' The ID comes from the session cache under page "Users/Delete" and name "userid". The
        ' voParams dictionary is not read.
        lsUserID = voSessionCache.ReadPageParameter_String("Users/Delete", "userid")

        ' A blank or whitespace-only ID is rejected.
        If Len(Trim(lsUserID)) <> 0 Then
            ' The untrimmed value is stored. For example, " 42 " trims to "42" with length 2 and
            ' is accepted, and _UserID becomes " 42 ".
            _UserID = lsUserID
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " Properties "

    Public ReadOnly Property UserID() As String
        Get
            Return _UserID
        End Get
    End Property
    ''' <summary>
    ''' Stays empty until CheckParams accepts an ID, and is then the value sent to the delete call.
    ''' </summary>
    Private _UserID As String = String.Empty

#End Region


#Region " DeleteUser "

    Public ReadOnly Property DeleteCommand() As ICommand
        Get
            Return _DeleteCommand
        End Get

    End Property
    Private _DeleteCommand As RelayCommand

    Private Sub DeleteUser()
        ' Nothing for an enum is its zero value, MessageBoxResult.None. This is what the check
        ' below sees if no answer is written back.
        Dim loResult As MessageBoxResult = Nothing

        ' The prompt is resource String63 formatted with the user ID, with String62 as the
        ' caption. The answer is read from loResult after this call.
        Navigator.OnShowMessageWithResult(String.Format(My.Resources.QMStrings.String63, UserID), My.Resources.QMStrings.String62, loResult)

        ' Only OK proceeds. Any other answer, including the initial value, cancels the delete.
        If loResult = MessageBoxResult.OK Then
            ' When a load is already running, the delete is skipped without a message.
            If StartLoading() Then
                ' The delete runs asynchronously on the connection from DataWS. The lambda runs
                ' when the operation finishes, and Nothing is passed as the user state.
                _BApp.DataWS.CreateProgramAccessConnection.DeleteNormalUser(_UserID, Sub(vores As System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean))
                                                                                          If vores.HasError = False Then
                                                                                              ' Blocks the thread running the callback for two
                                                                                              ' seconds before loading ends and the success
                                                                                              ' message appears.
                                                                                              Thread.Sleep(2000)
                                                                                              CompleteLoading()
                                                                                              ' Shows the success message and then returns to the
                                                                                              ' normal users list.
                                                                                              Navigator.OnShowMessage(My.Resources.QMStrings.String67, My.Resources.QMStrings.String62)
                                                                                              Navigator.OnShowNormalUsers()
                                                                                          Else
                                                                                              ' Loading ends before the error is shown. Marking
                                                                                              ' the error as handled stops WCF RIA Services from
                                                                                              ' throwing it again as unhandled.
                                                                                              CompleteLoading()
                                                                                              ' Shows the error using resource String66.
                                                                                              HandleError(vores.Error, My.Resources.QMStrings.String66)
                                                                                              vores.MarkErrorAsHandled()
                                                                                          End If
                                                                                      End Sub, Nothing)
            End If
        End If
    End Sub

#End Region

#Region " IDisposable "
    ''' <summary>
    ''' Base disposal runs first. Terminate then clears the delete command.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)

        ' Clears the delete command after the base disposal.
        Terminate()
    End Sub
#End Region

End Class
