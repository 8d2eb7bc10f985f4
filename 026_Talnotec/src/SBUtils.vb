' Gathers small static helpers: character-code conversions, a numeric check, building URLs from
' the hosting application's source address, and copying streams into byte arrays or memory
' streams.
Imports System.Windows

Public Class SBUtils
   ''' <summary>
   ''' Placeholder text that GenerateUrlPath replaces with the host's absolute source Uri.
   ''' </summary>
   Public Shared VMY_APPLICATION_HOSTURL As String = "[hosturl]"


   Public Shared Function Asc(ByVal vValue As String) As Integer
      ' Takes only the first character, so an empty string throws.
      Return Convert.ToInt32(vValue(0))
   End Function

   Public Shared Function Asc(ByVal vValue As Char) As Integer
      Return Convert.ToInt32(vValue)
   End Function

   Public Shared Function Chr(ByVal vValue As Integer) As Char
      Return Convert.ToChar(vValue)
   End Function

   Public Shared Function IsNumeric(ByVal vValue As Object) As Boolean
      Dim n As Double
      ' vValue is converted to String for TryParse, and text that does not parse as a Double
      ' returns False.
      Return Double.TryParse(vValue, n)

   End Function

   Public Shared Function GenerateUrlPath(ByVal vOriginalPath As String) As String
      Dim vResult As String

      ' Each step lowercases before replacing, so the placeholder and the removed segments match
      ' in any case, and the whole result, including the inserted host Uri, ends up lowercase.
      vResult = vOriginalPath.ToLower.Replace(SBUtils.VMY_APPLICATION_HOSTURL, Application.Current.Host.Source.AbsoluteUri)
      vResult = vResult.ToLower.Replace("/bin", "")
      vResult = vResult.ToLower.Replace("/debug", "")
      vResult = vResult.ToLower.Replace("/release", "")
      vResult = vResult.ToLower.Replace("/toriui.xap", "")

      Return vResult
   End Function

   Public Shared Function CopyStreamToAnother(ByVal vOriginalStream As System.IO.Stream) As System.IO.Stream
      Dim vResultStream As New System.IO.MemoryStream
      Dim vLengthX As Int32 = vOriginalStream.Length

      ' GetStreamAsByteArray rewinds the source before reading, and the returned stream is left
      ' positioned at its end.
      vResultStream.Write(GetStreamAsByteArray(vOriginalStream, False), 0, vLengthX)

      Return vResultStream
   End Function


   Public Shared Function GetStreamAsByteArray(vStream As System.IO.Stream, ByVal vCloseStreamAfterRead As Boolean) As Byte()

      Dim vContent As Byte()
      Dim vContentLength As Integer = Convert.ToInt32(vStream.Length)
      ReDim vContent(vContentLength - 1)

      ' Reading starts from position 0 no matter where the caller left the stream.
      vStream.Position = 0
      vStream.Read(vContent, 0, vContentLength)
      If vCloseStreamAfterRead = True Then
         vStream.Close()
      End If
      Return vContent

   End Function
End Class
