' A modal dialog that shows a title, a header line and a details box. The details box takes RTF
' and falls back to plain text when the string is not valid RTF. Load records how far the OK
' button sits above the bottom edge, and Resize then uses that offset to keep the button centred
' and at the same distance from the bottom. OK only hides the form, so the caller disposes it
' after ShowDialog returns.
Imports System.Windows.Forms

Namespace UI.Forms
Friend Class GenericInfo
    Dim OK_TopOffset As Integer
    ''' <summary>
    ''' Stays False until Load has captured OK_TopOffset, so a Resize fired earlier moves nothing.
    ''' </summary>
    Dim bFormShown As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub ShowMessage(ByVal Title As String, _
                              ByVal Header As String, _
                                    ByVal Details As String)

        Me.Text = Title
        lblHeader.Text = Header
        Try
            ' Assigning Rtf throws when Details is not RTF markup, and the catch then shows the
            ' same string as plain text.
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


        ' Owner is read here, so it must not be Nothing.
        Me.BackColor = Owner.BackColor


        Me.ShowDialog(Owner)
    End Sub
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Hide()
    End Sub



    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetDataObject(Me.lblHeader.Text & vbCrLf & Me.txtDetails.Text)
    End Sub

    Private Sub GenericInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If bFormShown = True Then
            ' For example, a 400-wide form and an 80-wide button give Left = 200 - 40 = 160.
            btnOk.Left = CInt(Me.Width / 2 - btnOk.Width / 2)
            btnOk.Top = Me.Height - OK_TopOffset

        End If
    End Sub

    Private Sub GenericInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_TopOffset = Me.Height - btnOk.Top
        bFormShown = True
    End Sub
End Class
End Namespace
