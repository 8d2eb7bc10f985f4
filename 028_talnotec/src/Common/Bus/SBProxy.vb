' Applies proxy settings to a SoapHttpClientProtocol web-service client according to an
' eniProxyMode value. The single shared method builds an IWebProxy for the chosen mode and assigns
' it to the client. Any exception goes into the SBErr of the returned SBFunctionErrorResult, so
' callers test HasError instead of catching.
Imports System.Web.Services.Protocols
Imports System.Net

Namespace Common.Bus
Public Class SBProxy

    ''' <summary>
    ''' Enumeration: SBProxy.eniProxyMode
    ''' </summary>
    ''' <remarks>Enumeration for Proxy modes.</remarks>
    Public Enum eniProxyMode
        eniDoNotUseProxy = 0
        eniUseIEDefaultSettings = 1
        eniUseServerAndPortWithoutCredentials = 2
        eniUseServerAndPortWithDefaultCredentials = 3
        eniUseServerPortAndCredentials = 4
    End Enum

    ''' <summary>
    ''' Function: SBProxy.SetProxySettingsToWSConnectionIF
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Sets the Proxy settings to WebService connection interface.</remarks>
    Public Shared Function SetProxySettingsToWSConnectionIF(ByVal voWS As SoapHttpClientProtocol, ByVal vProxyMode As eniProxyMode, ByVal vServerAddress As String, ByVal vServerPort As Integer, ByVal vUser As String, ByVal vPassword As String) As SBFunctionErrorResult

        Dim vFunctionResult As New SBFunctionErrorResult

        Try
            Dim mWebProxy As IWebProxy
            Dim mCredentials As NetworkCredential

            ' An empty WebProxy is set so that requests go directly, without any proxy.
            If vProxyMode = eniProxyMode.eniDoNotUseProxy Then
                'dont use proxy at all
                voWS.Proxy = New WebProxy()
                ' Exit Try skips the shared assignment below, because the direct proxy is already
                ' set and mWebProxy is still unassigned.
                Exit Try
            ElseIf vProxyMode = eniProxyMode.eniUseIEDefaultSettings Then
                ' Uses the system's configured proxy and authenticates to it as the current
                ' Windows user.
                mWebProxy = WebRequest.GetSystemWebProxy
                mWebProxy.Credentials = CredentialCache.DefaultNetworkCredentials
            Else
                ' Every mode other than 0 and 1 lands here. Only mode 4 (explicit user and
                ' password) and mode 3 (default credentials) set Credentials, so mode 2 and any
                ' unlisted value leave Credentials unset.
                mWebProxy = New WebProxy(vServerAddress, vServerPort)
                If vProxyMode = eniProxyMode.eniUseServerPortAndCredentials Then
                    mCredentials = New NetworkCredential(vUser, vPassword)
                    mWebProxy.Credentials = mCredentials
                ElseIf vProxyMode = eniProxyMode.eniUseServerAndPortWithDefaultCredentials Then
                    mWebProxy.Credentials = CredentialCache.DefaultNetworkCredentials
                End If

            End If

            voWS.Proxy = mWebProxy


        Catch ex As Exception
            vFunctionResult.SBErr.SetError(ex)
        End Try

        Return vFunctionResult
    End Function

End Class
End Namespace
