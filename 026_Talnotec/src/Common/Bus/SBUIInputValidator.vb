Namespace Common.Bus
    ''' <summary>
    ''' Checks user input before it is used (server addresses).
    ''' </summary>
    Public Class SBUIInputValidator

        ''' <summary>
        ''' True when vUrl is an absolute address with an allowed scheme (http://, https://);
        ''' with vAllowRelative a relative address passes too.
        ''' </summary>
        Public Shared Function IsValidUrl(ByVal vUrl As String, ByVal vAllowHttp As Boolean, ByVal vAllowHttps As Boolean, ByVal vAllowRelative As Boolean) As Boolean
            If String.IsNullOrEmpty(vUrl) Then Return False
            Dim loUri As Uri = Nothing
            If Uri.TryCreate(vUrl, UriKind.Absolute, loUri) Then
                If vAllowHttp AndAlso loUri.Scheme = Uri.UriSchemeHttp Then Return True
                If vAllowHttps AndAlso loUri.Scheme = Uri.UriSchemeHttps Then Return True
                Return False
            End If
            Return vAllowRelative AndAlso Uri.TryCreate(vUrl, UriKind.Relative, loUri)
        End Function

    End Class
End Namespace
