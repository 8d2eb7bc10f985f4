''' <summary>
''' Account settings: server address, email plus a repeat email field, password, and an expiry flag
''' with a nullable date that may be absent.
''' </summary>
Public Interface IAccountInformation
    Property ServerAddress() As String
    Property Email() As String
    Property EmailAgain() As String
    Property Password() As String
    Property UserAccountExpires() As Boolean
    Property ExpirationDate() As Nullable(Of DateTime)

End Interface
