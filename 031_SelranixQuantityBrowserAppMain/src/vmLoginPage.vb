' Backs the login page, building on vmLoginBase. The constructor formats the assembly version and
' fills Languages from the pipe-separated clsApp.ShowLanguages setting. It picks the entry that
' matches the current UI culture, wires the commands and chooses a logo. Choosing a language
' stores its code in the client-side settings. Outside loading it also switches the thread's UI
' culture and raises LanguageChanged, and InitializeWithParams applies the choice made while
' loading. The help command sends a HEAD request for the help file of the stored language, then
' returns to the UI thread to either open the file or show a message.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel.Composition
Imports System.Reflection
Imports System.Globalization
Imports System.Threading
Imports System.ComponentModel.Composition.Primitives
Imports System.ComponentModel.Composition.Hosting
Imports System.Collections.Generic

Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.Infragistics.Controls.Grid
Imports Talnotec.AppFramework.Silverlight
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.ui
Imports System.Net
Imports System.IO.IsolatedStorage
Imports System.Windows
Imports System.Windows.Browser

Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.Infragistics.Controls.Editors
Imports System.Collections.ObjectModel

Public Class vmLoginPage
    Inherits vmLoginBase

    Public Event LanguageChanged()

    Sub New(voBApp As QuantityBrowser.Bus.QBAppBus(Of QBNavigator), vIsTempUser As Boolean, vWindowsUserAccountID As String, vDefaultCustomerCode As String _
            , vDefaultServerAddress As String, vCanUseBasicAuthentication As Boolean, vCanUseWindowsAuthentication As Boolean _
            , urlCustomerCode As String)

        ' The base constructor runs first, so _BApp is available before InitLanguages runs and the
        ' SelectedLanguage setter writes to _BApp.SettingsClientSide.
        MyBase.New(voBApp, vIsTempUser, vWindowsUserAccountID, vDefaultCustomerCode, vDefaultServerAddress, vCanUseBasicAuthentication, vCanUseWindowsAuthentication, urlCustomerCode)

        GetVersion()

        InitLanguages()

        WireCommands()

        If clsApp.TEMPPI_TUOTANTO Then
            _Logo = "/Selranix.QuantityBrowser.AppMain;component/Images/TCM_Tuotanto.png"
        Else
            _Logo = "/Selranix.QuantityBrowser.AppMain;component/Images/TCM_Selain.png"
        End If

        _HelpCommand = New RelayCommand(Sub() OpenHelp())

    End Sub

    Private _Logo As String
    Public ReadOnly Property Logo() As String
        Get
            Return _Logo
        End Get
    End Property

    Private Sub GetVersion()
        Dim asmName As New AssemblyName(Assembly.GetExecutingAssembly.FullName)
        _Version = String.Format(My.Resources.UIStrings.VersionText, asmName.Version.ToString)

    End Sub

    Private Sub InitLanguages()
        ' The list is built between StartLoading and CompleteLoading, so the setter's IsLoading
        ' check skips ChangeLanguage here. The culture switch waits until InitializeWithParams.
        StartLoading()
        
        If clsApp.ShowLanguages IsNot Nothing AndAlso clsApp.ShowLanguages.Length > 0 Then
            ' The setting is split on "|" and each part is trimmed, so "en | fi" gives {"en",
            ' "fi"}. Matching is case-sensitive, so "EN" is not recognised, and codes other than
            ' en and fi are ignored. English is always added before Suomi, whatever order the
            ' setting uses.
            Dim alLanguages As String() = clsApp.ShowLanguages.Split(CChar("|")).Select(Function(vLang As String) vLang.Trim()).ToArray()

            If alLanguages.Contains("en") Then
                Me.Languages.Add(New clsLanguage() With {.LanguageText = "English", .LanguageValue = "en"})
            End If
            If alLanguages.Contains("fi") Then
                Me.Languages.Add(New clsLanguage() With {.LanguageText = "Suomi", .LanguageValue = "fi"})
            End If
            ' A list naming neither language falls back to Suomi, as when no list is configured.
            If Me.Languages.Count = 0 Then
                Me.Languages.Add(New clsLanguage() With {.LanguageText = "Suomi", .LanguageValue = "fi"})
            End If


        Else

            Me.Languages.Add(New clsLanguage() With {.LanguageText = "Suomi", .LanguageValue = "fi"})

        End If


        ' The first entry is the default, and an entry whose code equals the UI culture's
        ' two-letter name overrides it. With English and Suomi listed, a fi-FI culture selects
        ' Suomi, while de-DE keeps English.
        Me.SelectedLanguage = Me.Languages.FirstOrDefault

        Dim langStr As String = Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
        For Each lang As clsLanguage In Me.Languages
            If lang.LanguageValue = langStr Then
                Me.SelectedLanguage = lang
                Exit For
            End If
        Next


        CompleteLoading()
    End Sub
    Public Overrides Sub InitializeWithParams(voParams As Global.System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        ' Languages always holds at least one entry after InitLanguages, so SelectedLanguage is
        ' set here unless something cleared it later.
        ChangeLanguage(DirectCast(SelectedLanguage, clsLanguage))
    End Sub

    Protected Overrides Function CheckParams(voParams As Global.System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean
        ' The login page needs no navigation parameters, so any set is accepted.
        Return True
    End Function

#Region "commands"


    Private Sub WireCommands()
        ' The second argument makes the command always executable.
        _OptionsCommand = New RelayCommand(AddressOf ShowOptions, Function() True)
    End Sub

    Private Sub Terminate()

    End Sub

    Private _OptionsCommand As RelayCommand
    Public ReadOnly Property OptionsCommand As System.Windows.Input.ICommand
        Get
            Return _OptionsCommand
        End Get
    End Property

    Private _HelpCommand As RelayCommand
    Public ReadOnly Property HelpCommand As System.Windows.Input.ICommand
        Get
            Return _HelpCommand

        End Get
        
    End Property

    Private Sub ShowOptions()

    End Sub

#End Region

#Region "Properties"

    Private _Version As String = ""
    Public Property Version() As String
        Get
            Return _Version
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_Version, value, MethodBase.GetCurrentMethod.Name)
        End Set
    End Property
    Private _Languages As ObservableCollection(Of clsLanguage)

    ''' <summary>
    ''' The collection is created lazily on first access, so InitLanguages can add to it without a
    ''' separate constructor step.
    ''' </summary>
    Public ReadOnly Property Languages() As ObservableCollection(Of clsLanguage)
        Get
            If _Languages Is Nothing Then
                _Languages = New ObservableCollection(Of clsLanguage)
            End If
            Return _Languages

        End Get
        
    End Property
    Private _SelectedLanguage As Object
    Public Property SelectedLanguage() As Object
        Get
            Return _SelectedLanguage
        End Get
        Set(ByVal value As Object)
            ' Reference comparison: re-selecting the same clsLanguage object changes nothing and
            ' raises no notification.
            If _SelectedLanguage IsNot value Then
                _SelectedLanguage = value

                If Not IsNothing(value) Then
                    ' The code is stored even during loading, so ReturnHelpFile already knows the
                    ' chosen language when the help command runs.
                    _BApp.SettingsClientSide.SelectedLanguage = DirectCast(value, clsLanguage).LanguageValue
                End If

                If Not IsLoading AndAlso Not IsNothing(value) Then
                    ChangeLanguage(DirectCast(value, clsLanguage))
                End If
                NotifyPropertyChanged("SelectedLanguage")

            End If

        End Set
    End Property

#End Region

    ''' <summary>
    ''' Only CurrentUICulture changes, which drives resource lookup. CurrentCulture, used for number
    ''' and date formatting, is left as it was. Subscribers to LanguageChanged are expected to
    ''' re-read localized text.
    ''' </summary>
    Public Sub ChangeLanguage(voLanguage As clsLanguage)
        Dim langStr As String = voLanguage.LanguageValue
        Dim newCulture As New CultureInfo(langStr)
        Thread.CurrentThread.CurrentUICulture = newCulture

        RaiseEvent LanguageChanged()
    End Sub

    Private Sub OpenHelp()
        ' A HEAD request checks whether the help file exists without downloading its body.
        ' HelpTestComplete finishes the check asynchronously and gets the request back through
        ' AsyncState.
        Dim request As HttpWebRequest = WebRequest.CreateHttp(ReturnHelpFile)
        request.Method = "HEAD"

        request.BeginGetResponse(AddressOf HelpTestComplete, request)
    End Sub


    Private Function ReturnHelpFile() As String
        ' The data service maps the stored language code, such as "fi", to the help file URL that
        ' is checked and opened.
        Return _BApp.DataWS.ReturnHelpFilePath(_BApp.SettingsClientSide.SelectedLanguage)
    End Function

    Private Sub HelpTestComplete(ByVal result As IAsyncResult)

        Dim HelpExists As Boolean
        Dim HelpPath As String
        ' Retrieve the original state object 
        Dim request As HttpWebRequest = DirectCast(result.AsyncState, HttpWebRequest)
        HelpExists = False
        ' The path is taken from the request that was checked.
        HelpPath = request.RequestUri.AbsoluteUri

        ' Only a 200 OK response sets HelpExists. Any other status, or a WebException such as a
        ' 404, leaves it False, so the user sees the message instead.
        Try
            Dim response As HttpWebResponse = CType(request.EndGetResponse(result), HttpWebResponse)
            Select Case response.StatusCode
                Case HttpStatusCode.OK
                    HelpExists = True

            End Select
            response.Close()
        Catch ex As Net.WebException
            'Catch crappy non-existent 404 pages. 
            'Unfortunately this doesn't stop an event on the server a 404 was requested
        End Try

        ' The response callback does not run on the UI thread, so navigating the browser and
        ' showing messages are marshalled through the dispatcher. "_blank" opens the help in a new
        ' browser window.
        Deployment.Current.Dispatcher.BeginInvoke(Sub()
                                                      If HelpExists Then
                                                          HtmlPage.Window.Navigate(New Uri(HelpPath, UriKind.Absolute), "_blank")
                                                      Else
                                                          Navigator.OnShowMessage(My.Resources.UIStrings.String7, My.Resources.UIStrings.String8)

                                                      End If

                                                  End Sub)


    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base class is disposed before Terminate runs.
        MyBase.Dispose(disposing)
        Terminate()
    End Sub


End Class
