' Base page for the application's views: it gates navigation on user access and manages a view
' model's lifetime. On navigation, CheckUserAccess runs first. If it succeeds, the subclass's
' InitViewModel fills _viewmodel, which is announced, initialized with the query string and
' session cache, set as DataContext and announced again. On failure the error page is shown
' instead. Unloading disposes the view model and marks the page terminated.
Imports System.Windows
Imports Talnotec.AppTranslation.Common
Imports Talnotec.Common.Bus
Imports Selranix.QuantityBrowser.Bus.DTCsApp

Public Class QBPage
    Inherits Controls.Page
    Public Event ViewModelInitialized As Action(Of vmBase)
    Public Event ViewModelSetToDataContext As Action(Of vmBase)

    Protected Sub OnViewModelInitialized(ByVal voViewModel As vmBase)
        RaiseEvent ViewModelInitialized(voViewModel)
    End Sub
    Protected Sub OnViewModelSetToDataContext(ByVal voViewModel As vmBase)
        RaiseEvent ViewModelSetToDataContext(voViewModel)
    End Sub

    Protected _viewmodel As vmBase

    Public Overridable Sub InitViewModel()
    End Sub


    Public Sub New()

        ' Turn off navigation caching
        KeepAlive = False
        ' Uses the current thread culture, so bindings in the page format numbers and dates for
        ' the user's culture.
        Language = Windows.Markup.XmlLanguage.GetLanguage(System.Threading.Thread.CurrentThread.CurrentCulture.Name)

    End Sub


    Protected Overridable Sub OnNavigatedTo(ByVal e As System.Windows.Navigation.NavigationEventArgs)
        Dim ooRes As SBFunctionErrorResult = CheckUserAccess()
        If ooRes.HasError = False Then
            InitViewModel()
            OnViewModelInitialized(_viewmodel)

            ' InitViewModel may leave _viewmodel Nothing. In that case ViewModelInitialized is
            ' still raised with Nothing, but the page gets no DataContext.
            If Not IsNothing(_viewmodel) Then
                _viewmodel.InitializeWithParams(Me.NavigationContext.QueryString, clsApp.QBApp.UIApp.SessionCache)
                Me.DataContext = _viewmodel
                OnViewModelSetToDataContext(_viewmodel)

            End If
        Else
            clsApp.QBApp.EServer.Navigator.OnShowErrorPage(ooRes.SBErr, clsApp.QBApp.UIApp.PreviousPageUrl.OriginalString)
        End If

    End Sub

    ''' <summary>
    ''' Denies every page to users who only have user-management access, unless the subclass
    ''' overrides IsNavigatingToUserManagement to return True.
    ''' </summary>
    Protected Overridable Function CheckUserAccess() As SBFunctionErrorResult
        Dim ooRes As New SBFunctionErrorResult
        If clsApp.QBApp.QBAppBus.DataWS.HasOnlyAccessToUserManagement AndAlso Not IsNavigatingToUserManagement() Then
            ' UserAccessRight Rolle höchstens zu Utility weitergeleitet
            ooRes.SBErr.SetError(-999999, My.Resources.UIStrings.String13)
        End If

        Return ooRes

    End Function

    Protected Overridable Function IsNavigatingToUserManagement() As Boolean
        Return False
    End Function

    Private Sub QBPage_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
    End Sub

    Private Sub QBPage_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        Terminate()
    End Sub

    Protected ReadOnly Property IsTerminated() As Boolean
        Get
            Return _IsTerminated
        End Get
    End Property
    Private _IsTerminated As Boolean

    ''' <summary>
    ''' The view model is disposed and cleared before the flag is set, so a page marked terminated
    ''' holds no view model.
    ''' </summary>
    Protected Overridable Sub Terminate()
        If Not IsNothing(_viewmodel) Then
            _viewmodel.Dispose()
        End If
        _viewmodel = Nothing

        _IsTerminated = True

    End Sub

End Class
