' Serves as the base for page view models that fill the page header through IHeader: the title,
' two breadcrumb texts and commands, a logo chosen once from TEMPPI_TUOTANTO, and a help command.
' Opening help is asynchronous. A HEAD request first checks that the help file exists, and its
' completion callback goes back through the dispatcher to open the file or show a notice.
' StartLoading is overridden so that pages without a session are redirected to login.
' CheckAllUndoneProcedures chains two server checks, where each one either diverts navigation or
' lets the next step run.
Imports Talnotec.Silverlight
Imports Talnotec.Silverlight.MVVM
Imports System.Windows
Imports System.Windows.Input
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.RIA
Imports Talnotec.Silverlight.ui
Imports System.Net
Imports System.Windows.Browser
Imports System.Windows.Threading
Imports System.ServiceModel.DomainServices.Client

Public MustInherit Class vmPageBase
    Inherits vmBase
    Implements IHeader


    ''' <summary>
    ''' The breadcrumb and users commands are left Nothing here. Derived pages assign them, and the
    ''' header reads them through the read-only properties below.
    ''' </summary>
    Protected _BreadCrumb1Command As RelayCommand 'holds a reference to command instance created for this view model instance
    Private _BreadCrumb1Text As String
    Protected _BreadCrumb2Command As RelayCommand 'holds a reference to command instance created for this view model instance
    Private _BreadCrumb2Text As String
    ''' <summary>
    ''' This starts as an empty string rather than Nothing, and the constructor replaces it with the
    ''' title.
    ''' </summary>
    Private _HeaderText As String = ""

    Private _HelpCommand As RelayCommand
    Protected _UsersCommand As RelayCommand 'holds a reference to command instance created for this view model instance

    Private _Logo As String

    Protected Sub New(vTitle As String, voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(voBApp)
        HeaderText = vTitle
        BreadCrumb1Text = ""
        BreadCrumb2Text = ""

        ' The logo is fixed for the lifetime of the view model. It is a pack URI into this
        ' assembly's Images folder.
        If clsApp.TEMPPI_TUOTANTO Then
            _Logo = "/Selranix.QuantityBrowser.AppMain;component/Images/TCM_Tuotanto.png"
        Else
            _Logo = "/Selranix.QuantityBrowser.AppMain;component/Images/TCM_Selain.png"
        End If

        _HelpCommand = New RelayCommand(AddressOf OpenHelp)
    End Sub

    ''' <summary>
    ''' A HEAD request returns only the status and headers, so the file's existence is tested
    ''' without downloading it. The request itself travels as AsyncState so that the callback can
    ''' end it.
    ''' </summary>
    Private Sub OpenHelp()
        Dim myReq As HttpWebRequest = WebRequest.CreateHttp(ReturnHelpFile())
        myReq.Method = "HEAD"
        myReq.BeginGetResponse(AddressOf HelpTestComplete, myReq)
    End Sub

    Private Function ReturnHelpFile() As String
        Return _BApp.DataWS.ReturnHelpFilePath(_BApp.SettingsClientSide.SelectedLanguage)
    End Function
    ''' <summary>
    ''' With a session, the base class decides. Without one, the method returns False so that
    ''' callers skip their server request. While prDirectecToLogin stays True, later calls neither
    ''' repeat the message nor navigate to login again.
    ''' </summary>
    Public Overrides Function StartLoading() As Boolean
        If _BApp.DataWS.IsSession Then Return MyBase.StartLoading()
        Dim lbReturn As Boolean = False
        If Not prDirectecToLogin Then
            Navigator.OnShowMessage(QMStrings.String90, QMStrings.String89)
            prDirectecToLogin = True
            Navigator.OnShowLogin()
        End If
        Return lbReturn
    End Function

    ''' <summary>
    ''' This runs off the UI thread when the HEAD request finishes. Any WebException, including a
    ''' non-success status that EndGetResponse raises as one, leaves exists False, so the user sees
    ''' the missing-file message instead of an error.
    ''' </summary>
    Private Sub HelpTestComplete(result As IAsyncResult)
        Dim myReq As HttpWebRequest = CType(result.AsyncState, HttpWebRequest)
        Dim exists As Boolean = False
        ' The path is computed again here rather than passed along, so it reflects the language
        ' selected when the response arrives.
        Dim lsFilePath = ReturnHelpFile()

        Try
            Dim myResp As HttpWebResponse = myReq.EndGetResponse(result)
            If myResp.StatusCode = HttpStatusCode.OK Then
                exists = True
            End If
            myResp.Close()
        Catch ex As WebException

        End Try

        ' Opening a browser window and showing a message both touch the UI, so they must run on
        ' the UI thread through the dispatcher.
        Deployment.Current.Dispatcher.BeginInvoke(Sub()
                                                      If exists Then
                                                          ' The "_blank" target opens the help in a new
                                                          ' browser window and leaves the application page
                                                          ' loaded.
                                                          HtmlPage.Window.Navigate(New Uri(lsFilePath, UriKind.Absolute), "_blank")
                                                      Else
                                                          Navigator.OnShowMessage(UIStrings.String7, UIStrings.String8)
                                                      End If
                                                  End Sub)
    End Sub

    Public ReadOnly Property BreadCrumb1Command As System.Windows.Input.ICommand Implements IHeader.BreadCrumb1Command
        Get
            Return _BreadCrumb1Command
        End Get
    End Property

    Public Property BreadCrumb1Text As String Implements IHeader.BreadCrumb1Text
        Get
            Return _BreadCrumb1Text
        End Get
        Set(value As String)
            ' The notification name is taken from the running accessor by reflection rather than
            ' from a string literal.
            SetValueAndNotify(_BreadCrumb1Text, value, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Set
    End Property
    Public ReadOnly Property BreadCrumb2Command As System.Windows.Input.ICommand Implements IHeader.BreadCrumb2Command
        Get
            Return _BreadCrumb2Command
        End Get
    End Property

    Public Property BreadCrumb2Text As String Implements IHeader.BreadCrumb2Text
        Get
            Return _BreadCrumb2Text
        End Get
        Set(value As String)
            SetValueAndNotify(_BreadCrumb2Text, value, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Set
    End Property
    Public Property HeaderText As String Implements IHeader.HeaderText
        Get
            Return _HeaderText

        End Get
        Set(value As String)
            SetValueAndNotify(_HeaderText, value, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Set
    End Property
    Public ReadOnly Property HelpCommand As ICommand Implements IHeader.HelpCommand
        Get
            Return _HelpCommand
        End Get
    End Property

    Public Overridable ReadOnly Property UsersCommand As ICommand Implements IHeader.UsersCommand
        Get
            Return _UsersCommand
        End Get
    End Property

    Public ReadOnly Property Logo As String Implements IHeader.Logo
        Get
            Return _Logo
        End Get
    End Property

    ''' <summary>
    ''' The letter-value check runs first, and only if it lets the page continue does the
    ''' location-snapshot check run; callback runs only when both let it through. For example, if
    ''' the first server call returns True, the user sees String113 and the project list, and
    ''' neither the snapshot check nor callback runs.
    ''' </summary>
    Protected Overridable Sub CheckAllUndoneProcedures(projectID As Integer, projectLetterLibraryID As Integer, libraryType As LetterLibraryType, callback As Action)
        CheckCalculateLetterValues(projectLetterLibraryID, Sub() CheckLocationSnapshopChanged(projectID, libraryType, callback))
    End Sub

    Protected Overridable Sub CheckCalculateLetterValues(projectLetterLibraryID As Integer, callback As Action)
        ' When StartLoading returns False, nothing is requested and callback is never invoked, so
        ' the whole chain stops at this point.
        If StartLoading() Then
            _BApp.DataWS.CreateBudgetConnection.GetCalculateLetterValues(projectLetterLibraryID, Sub(result As InvokeOperation(Of Boolean))
                                                                                                     If Not result.HasError Then
                                                                                                         ' A True result abandons the page for the project
                                                                                                         ' list with a message, while False continues the
                                                                                                         ' chain.
                                                                                                         If result.Value Then
                                                                                                             Navigator.OnShowMessage(ProdStrings.String113, ProdStrings.Title)
                                                                                                             Navigator.OnShowProjects()
                                                                                                         Else
                                                                                                             callback.Invoke()
                                                                                                         End If
                                                                                                     Else
                                                                                                         HandleError(result.Error, ProdStrings.Title)
                                                                                                         ' Marking the error as handled keeps the RIA
                                                                                                         ' operation from raising it as an unhandled
                                                                                                         ' exception after this callback returns.
                                                                                                         result.MarkErrorAsHandled()
                                                                                                         Navigator.OnShowProjects()
                                                                                                     End If

                                                                                                     ' On success, CompleteLoading runs only after
                                                                                                     ' callback has returned, so any StartLoading in the
                                                                                                     ' next step begins before this step's loading has
                                                                                                     ' completed.
                                                                                                     CompleteLoading()
                                                                                                 End Sub, Nothing)
        End If
    End Sub

    Protected Overridable Sub CheckLocationSnapshopChanged(projectID As Integer, libraryType As LetterLibraryType, callback As Action)
        ' Only scheduling libraries are checked. Every other library type goes straight to
        ' callback, with no server call and no loading state.
        If libraryType = LetterLibraryType.Scheduling Then
            If StartLoading() Then
                _BApp.DataWS.CreateBudgetConnection.GetLocationSnapshotChanged(projectID, Sub(result As InvokeOperation(Of Boolean))
                                                                                               If Not result.HasError Then
                                                                                                   If result.Value Then
                                                                                                       Navigator.OnShowMessage(ProdStrings.String114, ProdStrings.Title)
                                                                                                       ' Unlike the letter-value check, a True result here
                                                                                                       ' returns to this project's page rather than to the
                                                                                                       ' project list. Errors still go to the list.
                                                                                                       Navigator.OnShowProject(projectID)
                                                                                                   Else
                                                                                                       callback.Invoke()
                                                                                                   End If
                                                                                               Else
                                                                                                   HandleError(result.Error, ProdStrings.Title)
                                                                                                   result.MarkErrorAsHandled()
                                                                                                   Navigator.OnShowProjects()
                                                                                               End If

                                                                                               CompleteLoading()
                                                                                           End Sub, Nothing)
            End If
        Else
            callback.Invoke()
        End If
    End Sub
End Class
