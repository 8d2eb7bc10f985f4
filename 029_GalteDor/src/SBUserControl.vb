' Base user controls. SBUserControl binds the shared web app object during init, exposes its UI
' helpers, and sends unhandled control errors to the main form's error log. The generic subclass
' keeps a parameter object of the given page type alive across postbacks. On the first request it
' is fetched from the stored parameter pages or created new, and it is then carried in ViewState.
Imports System.Web.UI

Public Class SBUserControl
    Inherits System.Web.UI.UserControl

    Public proApp As GalteDor.Admin.SBWebApp

    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)
        ' Binding here, at init, lets UIS and the error handler use proApp for the rest of the
        ' control's life cycle.
        SetAppIfNeeded()
    End Sub

    ''' <summary>The session's UI helpers (proApp.UIS).</summary>
    Protected ReadOnly Property UIS() As GalteDor.Admin.SBWebUIMain
        Get
            Return proApp.UIS
        End Get
    End Property

    Public Sub SetAppIfNeeded()
        If IsNothing(proApp) Then proApp = Admin.SBWebModule.GWebApp
    End Sub

    ''' <summary>
    ''' Writes the last server error to the main form with code -999997; when GetLastError returns
    ''' nothing, nothing is written.
    ''' </summary>
    Private Sub Page_Error(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Error
        Dim oEx As Exception = Server.GetLastError()

        If Not IsNothing(oEx) Then
            proApp.UIS.puMainForm.VirheKirjoita(-999997, oEx.Message)
        End If


    End Sub

End Class

''' <summary>
''' The New constraint lets LoadParameters create a default parameter object when none is stored.
''' </summary>
Public Class SBUserControlWithParam(Of ParameterPageType As New)
    Inherits SBUserControl

    Protected priParams As ParameterPageType

    ''' <summary>
    ''' Must run on every request before priParams is used. On the first request it loads the stored
    ''' parameters for vPage, or a new default object, and copies them into ViewState. On postbacks
    ''' it restores them from ViewState.
    ''' </summary>
    Friend Sub LoadParameters(ByVal vPage As Admin.clsBtyypit.enuKontrolliLomakeTyyppi)
        If Not IsPostBack Then
            priParams = proApp.UIS.puCTFParameters.ParametrisivuPalauta(Of ParameterPageType)(vPage, Nothing)
            If IsNothing(priParams) Then
                priParams = New ParameterPageType()
            End If

            Admin.clsUIParameters.ParamMethods.SaveParam(ViewState, priParams)
        Else
            Admin.clsUIParameters.ParamMethods.LoadParam(ViewState, priParams)
        End If
    End Sub

    ''' <summary>
    ''' Call after changing priParams so the next postback's LoadParameters restores the changed
    ''' values.
    ''' </summary>
    Friend Sub SaveParameters(ByVal vPage As Admin.clsBtyypit.enuKontrolliLomakeTyyppi)
        Admin.clsUIParameters.ParamMethods.SaveParam(ViewState, priParams)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub
End Class
