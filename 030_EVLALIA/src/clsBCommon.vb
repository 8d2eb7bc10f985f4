''' <summary>
''' Holds StringForSave, which wraps an input string: text that is blank or only whitespace leaves
''' MustSave False, the token //CLEAR// in any case saves empty text, and any other text is saved as
''' given.
''' </summary>
Public Class clsBCommon

    Friend Class StringForSave
        Friend Text As String
        Friend MustSave As Boolean

        Public Sub New(ByVal vValue As String)
            If Len(Trim(vValue)) <> 0 Then
                Me.MustSave = True
                If UCase(vValue) = "//CLEAR//" Then
                    Me.Text = ""
                Else
                    Me.Text = vValue
                End If
            Else
                Me.MustSave = False
            End If
        End Sub
    End Class

End Class
