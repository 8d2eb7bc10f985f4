Namespace Admin
Partial Class EditorBox

End Class
End Namespace
