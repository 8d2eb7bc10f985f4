Option Explicit On
Option Strict On
Option Infer Off

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Configuration

Namespace QuariRex
''' <summary>
''' Turns an error into a SOAP fault that includes the server's version in the fault detail.
''' </summary>
Public Class clsBSoapException

    ''' <summary>
    ''' Never returns normally. If vHeaderException is True, it throws a SoapHeaderException
    ''' carrying only message, code and actor; the version and error arguments are not used.
    ''' Otherwise it throws a SoapException with a detail element built from them.
    ''' </summary>
    Public Shared Sub ThrowException(ByVal vHeaderException As Boolean, ByVal vErrorMessage As String, _
    ByVal vCode As Xml.XmlQualifiedName, ByVal vActor As String, _
    ByVal vMajor As Integer, ByVal vMinor As Integer, ByVal vPatch As Integer, _
    Optional ByVal vErr As Long = 0, Optional ByVal vError As String = "")

        If vHeaderException Then

            Throw New Web.Services.Protocols.SoapHeaderException(vErrorMessage, vCode, vActor)

        Else

            Dim lxNode As Xml.XmlNode

            lxNode = BuildSoapExceptionDetailNode(vErr, vError, vMajor, vMinor, vPatch)
            Throw New SoapException(vErrorMessage, vCode, vActor, lxNode)

        End If

    End Sub

    ''' <summary>
    ''' Builds the standard SOAP detail element holding an optional ExceptionInfo child and a
    ''' ServerVersion child; the XmlDocument only serves as a node factory.
    ''' </summary>
    Private Shared Function BuildSoapExceptionDetailNode(ByVal vErr As Long, ByVal vError As String, _
            ByVal vMajor As Integer, ByVal vMinor As Integer, ByVal vPatch As Integer) As Xml.XmlNode

        Dim lxExceptionDetails As String
        Dim lxDoc As New Xml.XmlDocument
        Dim lxDetailNode As Xml.XmlNode
        Dim lxErrorInfoNode As Xml.XmlNode
        Dim lxErrorNumberAttribute As Xml.XmlAttribute
        Dim lxErrorMessageAttribute As Xml.XmlAttribute
        Dim lxVersionInfoNode As Xml.XmlNode
        Dim lxMajorAttribute As Xml.XmlAttribute
        Dim lxMinorAttribute As Xml.XmlAttribute
        Dim lxPatchAttribute As Xml.XmlAttribute

        ' The namespace for ExceptionInfo and ServerVersion comes from the ExceptionNameSpace app
        ' setting.
        lxExceptionDetails = ConfigurationManager.AppSettings.Get("ExceptionNameSpace")

        ' Uses SoapException.DetailElementName so the element has the name and namespace that SOAP
        ' clients expect for fault detail.
        lxDetailNode = lxDoc.CreateNode(System.Xml.XmlNodeType.Element, _
            SoapException.DetailElementName.Name, SoapException.DetailElementName.Namespace)

        lxErrorInfoNode = lxDoc.CreateNode(System.Xml.XmlNodeType.Element, _
            "ExceptionInfo", lxExceptionDetails)

        lxErrorNumberAttribute = lxDoc.CreateAttribute("Code")
        lxErrorMessageAttribute = lxDoc.CreateAttribute("Message")

        lxVersionInfoNode = lxDoc.CreateNode(System.Xml.XmlNodeType.Element, "ServerVersion", lxExceptionDetails)
        lxMajorAttribute = lxDoc.CreateAttribute("Major")
        lxMinorAttribute = lxDoc.CreateAttribute("Minor")
        lxPatchAttribute = lxDoc.CreateAttribute("Patch")

        ' ExceptionInfo is added only when there is an error number or text. For example, vErr = 0
        ' and vError = "" omit it, while vErr = 5 and vError = "x" give Code="5" Message="x".
        If vErr <> 0 Or vError <> "" Then

            lxErrorNumberAttribute.Value = CStr(vErr)
            lxErrorInfoNode.Attributes.Append(lxErrorNumberAttribute)
            lxErrorMessageAttribute.Value = vError
            lxErrorInfoNode.Attributes.Append(lxErrorMessageAttribute)
            lxDetailNode.AppendChild(lxErrorInfoNode)

        End If

        ' ServerVersion is always added. For example, 1, 2, 3 become Major="1" Minor="2"
        ' Patch="3".
        lxMajorAttribute.Value = CStr(vMajor)
        lxVersionInfoNode.Attributes.Append(lxMajorAttribute)
        lxMinorAttribute.Value = CStr(vMinor)
        lxVersionInfoNode.Attributes.Append(lxMinorAttribute)
        lxPatchAttribute.Value = CStr(vPatch)
        lxVersionInfoNode.Attributes.Append(lxPatchAttribute)
        lxDetailNode.AppendChild(lxVersionInfoNode)

        Return lxDetailNode

    End Function

End Class
End Namespace
