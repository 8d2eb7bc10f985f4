''' <summary>
''' Signing in over HTTP against the started server: the answers CreateSession gives before and at the licence
''' check, and the answer to a call that carries no session.
''' </summary>
Public Class AuthenticationTests

    ''' <summary>
    ''' Builds the CreateSession body elements in the tempuri namespace; their order matters, since
    ''' one test swaps the customer code by index 2, so keep CustomerCode at that position.
    ''' </summary>
    Private Shared Function CreateSessionArgs(userID As String, pass As String) As XElement()
        Dim t As XNamespace = "http://tempuri.org/"
        Return {New XElement(t + "UserID", userID), New XElement(t + "Pass", pass), New XElement(t + "CustomerCode", QBServerHost.CustomerCode),
                New XElement(t + "ProgramCode", "QBrowser"), New XElement(t + "WSVersion", 1), New XElement(t + "AuthMode", "Normal")}
    End Function

    <Fact>
    Public Sub CreateSessionWithAWrongPasswordGivesTheAuthenticationError()
        ' Putting "wrong" in front of the real password makes the password differ while the login
        ' and customer stay valid, so only the password check can fail; the test expects both the
        ' code and the message text.
        Dim fault = Assert.Throws(Of DomainFault)(Sub() QBServerHost.CallHttp("QBAuthentication", "CreateSession", CreateSessionArgs(QBServerHost.Login, "wrong" & QBServerHost.Password)))
        Assert.Equal(-100000, fault.ErrorCode)
        Assert.Equal("Invalid username or password", fault.Message)
    End Sub

    <Fact>
    Public Sub CreateSessionWithoutALicenceGivesTheUserRestrictionError()
        QBServerHost.EnsureStarted()
        ' Precondition: the database holds no QBrowserUserLicense setting, so a correct login
        ' passes the password check and stops at the licence check with -2000001.
        Assert.Null(QBServerHost.Execute("SELECT StringValue FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'QBrowserUserLicense'"))
        Dim fault = Assert.Throws(Of DomainFault)(Sub() QBServerHost.CallHttp("QBAuthentication", "CreateSession", CreateSessionArgs(QBServerHost.Login, QBServerHost.Password)))
        Assert.Equal(-2000001, fault.ErrorCode)
    End Sub

    <Fact>
    Public Sub CreateSessionForAnUnknownCustomerGivesTheCustomerCodeError()
        Dim args = CreateSessionArgs(QBServerHost.Login, QBServerHost.Password)
        ' Index 2 is the CustomerCode element; only the customer is wrong here.
        args(2).Value = "NOSUCHCUSTOMER"
        Dim fault = Assert.Throws(Of DomainFault)(Sub() QBServerHost.CallHttp("QBAuthentication", "CreateSession", args))
        Assert.Equal(-100010, fault.ErrorCode)
    End Sub

    <Fact>
    Public Sub ACallWithoutSessionIDGivesTheNoSessionError()
        ' Two cases must give the same code: no SessionID header at all, and a freshly made GUID
        ' that matches no session.
        Dim fault = Assert.Throws(Of DomainFault)(Sub() QBServerHost.CallHttp("QBService", "GetProjects", {}))
        Assert.Equal(-100002, fault.ErrorCode)
        fault = Assert.Throws(Of DomainFault)(Sub() QBServerHost.CallHttp("BudgetService", "GetBudgetLetters", {}, New Dictionary(Of String, String) From {{"SessionID", Guid.NewGuid().ToString()}}))
        Assert.Equal(-100002, fault.ErrorCode)
    End Sub

End Class
