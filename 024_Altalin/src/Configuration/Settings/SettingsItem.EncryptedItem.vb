' Holds one string, set in the constructor and returned unchanged by Value.
Namespace Configuration.Settings
Public Structure EncryptedValue

    Private sValue As String

    Public Sub New(ByVal EncryptedValue As String)
        sValue = EncryptedValue
    End Sub

    Public ReadOnly Property Value() As String
        Get
            Return sValue
        End Get
    End Property
End Structure

End Namespace
