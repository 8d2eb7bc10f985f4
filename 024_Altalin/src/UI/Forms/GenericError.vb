' Modal error dialog showing a title, header and details, with a copy button and an OK button kept
' centred along the bottom on resize.
Namespace UI.Forms
Friend Class GenericError
    Inherits System.Windows.Forms.Form

    Private OK_TopOffset As Integer
    Private bFormShown As Boolean = False

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Overloads Sub ShowMessage(ByVal Title As String, ByVal Header As String, ByVal Details As String)
        Me.Text = Title
        lblHeader.Text = Header
        Try
            ' Details are tried as RTF first; text the box rejects as RTF is shown as plain text
            ' instead.
            txtDetails.Rtf = Details
        Catch ex As Exception
            txtDetails.Text = Details
        End Try
        Me.ShowDialog()
    End Sub
    Public Overloads Sub ShowMessage(ByVal Title As String, ByVal Header As String, ByVal Details As String, ByRef Owner As Form)
        Me.Text = Title
        lblHeader.Text = Header
        Try
            txtDetails.Rtf = Details
        Catch ex As Exception
            txtDetails.Text = Details
        End Try
        ' Owner must not be Nothing, because its background colour is read before the dialog is
        ' shown over it.
        Me.BackColor = Owner.BackColor
        Me.ShowDialog(Owner)
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Hide()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetDataObject(lblHeader.Text & vbCrLf & txtDetails.Text)
    End Sub

    Private Sub GenericError_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Repositioning waits until Load records the offset; e.g. height 300 with OK top 260 gives
        ' 40, so at height 400 the button moves to 360.
        If bFormShown Then
            btnOk.Left = CInt((Me.Width / 2) - (btnOk.Width / 2))
            btnOk.Top = Me.Height - OK_TopOffset

        End If
    End Sub

    Private Sub GenericError_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OK_TopOffset = Me.Height - btnOk.Top
        bFormShown = True

    End Sub
End Class
End Namespace
