' Carries the key of a project through add and remove notifications; the key is fixed at
' construction.
Namespace Models.Project
    Public Class ProjectModelEventArgs
        Inherits EventArgs

        Public Sub New(ByVal ProjectKey As String)
            sKey = ProjectKey
        End Sub
        Private sKey As String
        Public ReadOnly Property ProjectKey() As String
            Get
                Return sKey
            End Get
        End Property
    End Class
End Namespace
