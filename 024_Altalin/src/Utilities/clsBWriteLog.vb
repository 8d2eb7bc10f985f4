Imports System.IO

Namespace Utilities
''' <summary>
''' Appends time-stamped lines to a log file. Failures to write are ignored.
''' </summary>
Friend Class clsBWriteLog

    Private sLogFileName As String = ""

    Friend Sub StartLogWriting(ByVal LogFileName As String)
        sLogFileName = LogFileName
    End Sub

    Friend Sub WriteToLog(ByVal Text As String)
        If sLogFileName = "" Then Return
        Try
            Using oWriter As New StreamWriter(sLogFileName, True)
                oWriter.WriteLine(Text)
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
