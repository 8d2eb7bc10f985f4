''' <summary>
''' Form that, when the button is clicked, encrypts the password box text through clsCrypto with a
''' fixed passphrase and shows the Base64 result; blank input instead clears the result box and
''' shows the error label.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Crypt()
        Dim clsCrypt1 As clsCrypto

        ' Input made only of spaces counts as blank, but the untrimmed text is what gets
        ' encrypted.
        If Len(Trim(txtPassword.Text)) <> 0 Then
            clsCrypt1 = New clsCrypto("YOUR-ENCRYPTION-KEY")
            txtCryptPassword.Text = (clsCrypt1.TeeKryptaus(txtPassword.Text, True))
            Me.lblError.Visible = False
        Else
            txtCryptPassword.Text = ""
            Me.lblError.Visible = True
        End If

    End Sub

    Private Sub cmdCrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrypt.Click
        Crypt()
    End Sub

End Class
