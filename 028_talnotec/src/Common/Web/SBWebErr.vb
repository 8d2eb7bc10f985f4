' Holds one error for a web reply: a number, a text, a SOAP fault code and fault string, and a
' flag for a header exception. Each AsetaVirhe overload overwrites all five fields, and those
' given no fault data set the code Client.Unexpected and a generic fault string. HasError looks at
' the number alone.
Namespace Common.Web

Public Class SBWebErr
    Private prVirheNro As Long
    Private prVirheTeksti As String
    ''' <summary>
    ''' Kept as Object and cast back by SoapFaultCode; after ClearError the getter gives Nothing.
    ''' </summary>
    Private prFaultCode As Object
    Private prFaultString As String
    Private prHeaderException As Boolean

    Public Sub AsetaVirhe(ByVal vVirheNro As Long, ByVal vVirheTeksti As String, ByVal voFaultCode As System.Xml.XmlQualifiedName, ByVal vFaultString As String, ByVal vHeaderException As Boolean)
        prVirheNro = vVirheNro
        prVirheTeksti = vVirheTeksti
        prFaultCode = voFaultCode
        prFaultString = vFaultString
        prHeaderException = vHeaderException
    End Sub

    ''' <summary>
    ''' Copies all five values through the other object's properties, so voSBErr must not be
    ''' Nothing.
    ''' </summary>
    Public Sub AsetaVirheO(ByVal voSBErr As SBWebErr)
        prVirheNro = voSBErr.VirheNro
        prVirheTeksti = voSBErr.Virheteksti
        prFaultCode = voSBErr.SoapFaultCode
        prFaultString = voSBErr.SoapFaultString
        prHeaderException = voSBErr.HeaderException
    End Sub

    ''' <summary>
    ''' The number is taken as it stands, so an SBErr with number 0 and some text still leaves
    ''' HasError False.
    ''' </summary>
    Public Sub AsetaVirhe(ByVal voSBErr As Talnotec.Common.Bus.SBErr)
        prVirheNro = voSBErr.ErrorNumber
        prVirheTeksti = voSBErr.ErrorText
        prFaultCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
        prFaultString = "An unexpected exception occured on the server"
        prHeaderException = False
    End Sub
    ''' <summary>
    ''' Any exception gets the fixed number -100001 and keeps only its Message, not its stack trace.
    ''' </summary>
    Public Sub AsetaVirhe(ByVal Ex As Exception)
        prVirheNro = -100001
        prVirheTeksti = Ex.Message
        prFaultCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
        prFaultString = "An unexpected exception occured on the server"
        prHeaderException = False
    End Sub

    Public Sub AsetaVirhe(ByVal vVirheNro As Long, ByVal vVirheTeksti As String)
        prVirheNro = vVirheNro
        prVirheTeksti = vVirheTeksti
        prFaultCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
        prFaultString = "An unexpected exception occured on the server"
        prHeaderException = False
    End Sub


    Public Property VirheNro() As Long
        Get
            Return prVirheNro
        End Get
        Set(ByVal vNewValue As Long)
            prVirheNro = vNewValue
        End Set
    End Property

    Public Property Virheteksti() As String
        Get
            Return prVirheTeksti
        End Get
        Set(ByVal vNewValue As String)
            prVirheTeksti = vNewValue
        End Set
    End Property

    Public Property SoapFaultCode() As System.Xml.XmlQualifiedName
        Get
            Return CType(prFaultCode, System.Xml.XmlQualifiedName)
        End Get
        Set(ByVal vNewValue As System.Xml.XmlQualifiedName)
            prFaultCode = vNewValue
        End Set
    End Property

    Public Property SoapFaultString() As String
        Get
            Return prFaultString
        End Get
        Set(ByVal vNewValue As String)
            Me.prFaultString = vNewValue
        End Set
    End Property

    Public Property HeaderException() As Boolean
        Get
            Return prHeaderException
        End Get
        Set(ByVal vNewValue As Boolean)
            Me.prHeaderException = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns to the state that HasError reports as no error.
    ''' </summary>
    Public Sub ClearError()
        prVirheNro = 0
        prVirheTeksti = ""
        prFaultCode = Nothing
        prFaultString = ""
        prHeaderException = False
    End Sub

    ''' <summary>
    ''' Only the number decides: text or fault data set alongside number 0 still count as no error.
    ''' </summary>
    Public Function HasError() As Boolean
        Return prVirheNro <> 0
    End Function
End Class

End Namespace
