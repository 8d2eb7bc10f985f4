' Provides a date entry control made of a text box and a calendar, which an image button opens and
' closes. CalDate reads from the text box, and pryDate is kept alongside it. The colour properties
' build a Drawing.Color from a colour name and push it straight into the calendar's styles.
' Enabled switches the text box and the calendar together.
Imports talnotec.common.bus
Imports talnotec.common

Namespace Admin
Partial Public Class Migrated_ctlDateSelect
    Inherits ctlDateSelect

    Private proApp As SBWebApp

    Private pryDate As String
    Private pryEnabled As Boolean


    Private prCalBackground As Drawing.Color
    Private prCalTitleBackground As Drawing.Color
    Private prCalWeekendDayBackground As Drawing.Color
    Private prCalOtherMonthDayBackground As Drawing.Color


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub
 
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'VStart Upgrade Note VUN029 - InitializeComponent() must be placed inside Page_Init() and it must precede any other code within the Page_Init() event handler  
        'CODEGEN: Required by Web Form Designer
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not IsPostBack Then
            ' The calendar starts hidden on the first load; after that only imbCal_Click shows or
            ' hides it.
            Me.Cal.Visible = False
        End If
    End Sub
    Private Sub cmdCal_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' The getter returns the text box contents, so typed edits are seen; the setter needs any
    ''' non-null value to be parseable by CDate and rewrites it in the current culture's short date
    ''' format.
    ''' </summary>
    Public Overrides Property CalDate() As String
        Get
            Return Me.txtDate.Text
        End Get
        Set(ByVal Value As String)

            If Not IsNothing(Value) Then
                pryDate = Value
                Me.txtDate.Text = CDate(pryDate).ToShortDateString
            Else
                pryDate = ""
                Me.txtDate.Text = ""
            End If

        End Set
    End Property

    ''' <summary>
    ''' Color.ToString returns the form "Color [Name]", so setting "Red" and reading it back gives
    ''' "Color [Red]", not "Red".
    ''' </summary>
    Public Overrides Property CalBackground() As String
        Get
            Return prCalBackground.ToString
        End Get
        Set(ByVal Value As String)

            prCalBackground = Drawing.Color.FromName(Value)
            Cal.BackColor = prCalBackground

        End Set
    End Property


    Public Overrides Property CalTitleBackground() As String
        Get
            Return prCalTitleBackground.ToString
        End Get
        Set(ByVal Value As String)

            prCalTitleBackground = Drawing.Color.FromName(Value)
            ' The title colour is reused for the day header row.
            Cal.TitleStyle.BackColor = prCalTitleBackground
            Cal.DayHeaderStyle.BackColor = prCalTitleBackground

        End Set
    End Property

    Public Overrides Property CalWeekendDayBackground() As String
        Get
            Return prCalWeekendDayBackground.ToString
        End Get
        Set(ByVal Value As String)

            prCalWeekendDayBackground = Drawing.Color.FromName(Value)
            Cal.WeekendDayStyle.BackColor = prCalWeekendDayBackground

        End Set
    End Property


    Public Overrides Property CalOtherMonthDayBackground() As String
        Get
            Return prCalOtherMonthDayBackground.ToString
        End Get
        Set(ByVal Value As String)

            prCalOtherMonthDayBackground = Drawing.Color.FromName(Value)
            Cal.OtherMonthDayStyle.BackColor = prCalOtherMonthDayBackground


        End Set
    End Property
    ''' <summary>
    ''' Disabling makes the text box read-only, greys its text and disables the calendar, which also
    ''' stops imbCal_Click from copying a date.
    ''' </summary>
    Public Overrides Property Enabled() As Boolean
        Get
            Return pryEnabled
        End Get
        Set(ByVal Value As Boolean)
            pryEnabled = Value
            Select Case Value
                Case True
                    Me.txtDate.ReadOnly = False
                    Me.txtDate.ForeColor = System.Drawing.Color.Black
                Case False
                    Me.txtDate.ReadOnly = True
                    Me.txtDate.ForeColor = System.Drawing.Color.DarkSlateGray
            End Select
            Me.Cal.Enabled = pryEnabled
        End Set
    End Property

    Private Sub imbCal_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbCal.Click
        Dim vDate As Date

        ' Works as a toggle: when the calendar is open and enabled, its selected date goes to the
        ' text box before it closes; SelectedDate is Date.MinValue when nothing is picked, so
        ' today's date is used instead.
        If (Cal.Visible) Then
            If Cal.Enabled Then
                If (Cal.SelectedDate.Date <> Date.MinValue) Then
                    Me.txtDate.Text = Cal.SelectedDate.Date.ToShortDateString()
                    Me.pryDate = Cal.SelectedDate.Date.ToShortDateString
                Else
                    Me.txtDate.Text = Today.Date.ToShortDateString()
                    Me.pryDate = Today.Date.ToShortDateString()
                End If
            End If
            Cal.Visible = False
        Else
            Cal.Visible = True
            ' On opening, the calendar is preselected only when the current text parses as a date;
            ' otherwise it keeps its earlier selection.
            If (IsDate(Me.txtDate.Text)) Then
                vDate = CDate(txtDate.Text)
                Cal.SelectedDate = vDate
            End If

        End If
    End Sub

End Class
End Namespace
