' A modal warning dialog that works like the info dialog but can also show a Cancel button.
' showCancel must be called before ShowMessage, because ShowMessage blocks in ShowDialog until the
' form is hidden. After it returns, WasCancelled is True only if Cancel was clicked. Closing by OK
' or by the title bar leaves it False.
Imports System.Windows.Forms

Namespace UI.Forms
Friend Class GenericWarning

    ''' <summary>
    ''' Nothing resets this flag, so an instance reports a single answer.
    ''' </summary>
    Dim bCancelled As Boolean = False
    Dim OK_TopOffset As Integer
    Dim bFormShown As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public ReadOnly Property WasCancelled() As Boolean
        Get
            Return bCancelled
        End Get
    End Property

    Public Sub ShowMessage(ByVal Title As String, _
                             ByVal Header As String, _
                                   ByVal Details As String)

        Me.Text = Title
        lblHeader.Text = Header
        Try
            txtDetails.Rtf = Details
        Catch ex As Exception
            txtDetails.Text = Details
        End Try

        Me.ShowDialog()

    End Sub
    Public Sub ShowMessage(ByVal Title As String, _
                             ByVal Header As String, _
                                   ByVal Details As String, ByRef Owner As Form)

        Me.Text = Title
        lblHeader.Text = Header
        Try
            txtDetails.Rtf = Details
        Catch ex As Exception
            txtDetails.Text = Details
        End Try


        Me.BackColor = Owner.BackColor

        Me.ShowDialog(Owner)

    End Sub
    Public Sub showCancel()
        Me.btnCancel.Visible = True
        ' This shifts OK left to make room for Cancel. Resize later sets both positions again.
        Me.btnOk.Left = 149
    End Sub
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Hide()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetDataObject(Me.lblHeader.Text & vbCrLf & Me.txtDetails.Text)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The flag is set before Hide, so it is already True when ShowDialog returns to the
        ' caller.
        bCancelled = True
        Me.Hide()
    End Sub

    Private Sub GenericWarning_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If bFormShown = True Then

            If btnCancel.Visible = True Then
                ' When Cancel is shown, the pair is centred with a 10-pixel gap. For example,
                ' width 400 and an 80-wide OK give OK.Left = 115 and Cancel.Left = 205.
                btnOk.Left = CInt(Me.Width / 2 - btnOk.Width - 5)
                btnOk.Top = Me.Height - OK_TopOffset
                btnCancel.Left = CInt(Me.Width / 2 + 5)
                btnCancel.Top = Me.Height - OK_TopOffset
            Else
                ' With only OK visible, this branch centres it horizontally and leaves Top
                ' unchanged.
                btnOk.Left = CInt(Me.Width / 2 - btnOk.Width / 2)
            End If
        End If
    End Sub


    Private Sub GenericWarning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_TopOffset = Me.Height - btnOk.Top
        bFormShown = True
    End Sub
End Class
End Namespace
