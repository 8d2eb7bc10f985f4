''' <summary>
''' Errors that a domain service sends to its client on purpose: a DomainException carrying a code
''' and a message. The codes are those the client tells errors apart by (-100001 is a server error).
''' </summary>
Public Class SBDomainException

    Public Shared Sub ThrowException(ByVal vCode As Integer, ByVal vErrorMessage As String)
        Throw New System.ServiceModel.DomainServices.Server.DomainException(vErrorMessage, vCode)
    End Sub

    Public Shared Sub ThrowServerError()
        ThrowException(-100001, "Server error")
    End Sub

End Class
