Option Strict On
Option Explicit On

Namespace Admin
''' <summary>
''' Reads values from an INI file ([Section] headers, key=value lines, ; or # comments). Section and key
''' names are compared without regard to case; a missing file, section or key gives an empty string.
''' The file is read as Windows-1252 unless it starts with a byte order mark.
''' </summary>
Public Class SBWebINIReader

    Public Property Filename As String
    Public Property Section As String = ""

    Public Sub New(ByVal vFilename As String)
        Filename = vFilename
    End Sub

    ''' <summary>The value of vKey in the current Section, trimmed, without surrounding quotes.</summary>
    Public Function ReadString(ByVal vKey As String) As String
        If String.IsNullOrEmpty(Filename) OrElse Not System.IO.File.Exists(Filename) Then Return ""
        Dim lInSection As Boolean = False
        Using lReader As New System.IO.StreamReader(Filename, System.Text.Encoding.GetEncoding(1252), True)
            Dim lLine As String = lReader.ReadLine()
            While lLine IsNot Nothing
                Dim lText As String = lLine.Trim()
                If lText.StartsWith("[") AndAlso lText.EndsWith("]") Then
                    lInSection = String.Equals(lText.Substring(1, lText.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
                ElseIf lInSection AndAlso lText.Length > 0 AndAlso Not lText.StartsWith(";") AndAlso Not lText.StartsWith("#") Then
                    Dim lEquals As Integer = lText.IndexOf("="c)
                    If lEquals > 0 AndAlso String.Equals(lText.Substring(0, lEquals).Trim(), vKey, StringComparison.OrdinalIgnoreCase) Then
                        Dim lValue As String = lText.Substring(lEquals + 1).Trim()
                        If lValue.Length >= 2 AndAlso lValue.StartsWith("""") AndAlso lValue.EndsWith("""") Then
                            lValue = lValue.Substring(1, lValue.Length - 2)
                        End If
                        Return lValue
                    End If
                End If
                lLine = lReader.ReadLine()
            End While
        End Using
        Return ""
    End Function

End Class
End Namespace
