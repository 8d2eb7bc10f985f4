''' <summary>The service over HTTP, as a client calls it (SOAP 1.1 to drarovoXML.asmx).</summary>
Public Class ServiceTests

    <Fact>
    Public Sub Session_IsCreatedWithSqlLogin_AndKilled()
        Dim lcSession As String = NewSessionID()
        Assert.Equal("1", Soap("getVersion", "")("getVersionResult", ServiceNamespace)("Major", ServiceNamespace).InnerText)

        Soap("killSession", "<SessionID>" & lcSession & "</SessionID>")
        Assert.Equal(-100002L, FaultCode(Sub() Soap("getProjectList", "<WithDetails>true</WithDetails><ElementFilter>0</ElementFilter>", lcSession)))
    End Sub

    <Fact>
    Public Sub Session_WithWrongPassword_IsRefused()
        ' SqlClient's login error is no OLE DB authentication error, so the fault is the server error.
        Assert.Equal(-100001L, FaultCode(Sub() Soap("createSession", "<UserName>" & SqlLogin & "</UserName><Password>wrong</Password>")))
    End Sub

    <Fact>
    Public Sub SessionWithCredentials_WithoutWindowsLogin_IsRefused()
        Assert.Equal(-100000L, FaultCode(Sub() Soap("createSessionWithCredentials", "")))
    End Sub

    <Fact>
    Public Sub CallWithoutSession_GetsSessionFault()
        Assert.Equal(-100002L, FaultCode(Sub() Soap("getProjectList", "<WithDetails>true</WithDetails><ElementFilter>0</ElementFilter>", Guid.NewGuid.ToString)))
        Assert.Equal(-100002L, FaultCode(Sub() Soap("getLocationList", "<ElementFilter>0</ElementFilter>")))
    End Sub

    ''' <summary>
    ''' The database (version 400900) holds no iLink project licence, so every call past the
    ''' session check stops at the Express activation check; the licence check stays in force.
    ''' </summary>
    <Fact>
    Public Sub DataCall_StopsAtExpressActivation_WithoutLicence()
        Dim lcSession As String = NewSessionID()
        Assert.Equal(-100024L, FaultCode(Sub() Soap("getProjectList", "<WithDetails>true</WithDetails><ElementFilter>0</ElementFilter>", lcSession)))
        Assert.Equal(-100024L, FaultCode(Sub() Soap("getLocationList", "<ElementFilter>1</ElementFilter>", lcSession, "1")))
    End Sub

End Class
