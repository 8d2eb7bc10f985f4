' Looks up one query-string value in a Uri by key, checking every pair so that the last match wins
' and Nothing comes back when no key matches.
Namespace Common.Bus
Public Class SBUriHelper
   Public Shared Function GetQueryParam(ByVal url As Uri, ByVal key As String, Optional ByVal isCaseSensitive As Boolean = False) As String

      Dim vReturnValue As String = Nothing

      If url.Query.Length > 0 Then

         Dim vQueryParts As String() = url.Query.Substring(1).Split(New Char() {"&"c})
         For Each paramPair In vQueryParts

            ' A split limit of 2 keeps any later '=' inside the value, and a key with no '='
            ' yields an empty string.
            Dim paramParts As String() = paramPair.Split(New Char() {"="c}, 2)

            If isCaseSensitive Then
               If paramParts(0) = key Then
                  ' Case-sensitive matches return the raw text without unescaping, so "?a=x%20y"
                  ' gives "x%20y" here but "x y" below.
                  vReturnValue = If(paramParts.Length > 1, paramParts(1), String.Empty)
               End If
            Else
               If paramParts(0).ToLower() = key.ToLower() Then
                  vReturnValue = System.Uri.UnescapeDataString(If(paramParts.Length > 1, paramParts(1), String.Empty))
               End If
            End If

         Next
      End If
      Return vReturnValue
   End Function
End Class
End Namespace
