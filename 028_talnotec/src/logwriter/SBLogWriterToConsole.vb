' Writes each message straight to the console, coloured by level. LastWritten is a Shared field,
' so every console writer sees the same value, and this class sets it only in TerminateLogWriter.
Imports talnotec.Common.Bus.SBYle

Namespace logwriter
Public Class SBLogWriterToConsole
    Inherits SBLogWriterBase

    Private Shared _LastWritten As DateTime

    Public Overrides Property LastWritten As DateTime
        Get
            Return _LastWritten
        End Get
        Set(value As DateTime)
            _LastWritten = value
        End Set
    End Property

    Public Overrides Function EnterMark() As String
        Return Environment.NewLine
    End Function


    Public Overrides Sub TerminateLogWriter()
        Me.LastWritten = Now
    End Sub

    Public Overrides Sub AppendToCurrentWriter(
        ByVal vText As String,
        ByVal vValue As String,
        ByVal vLevel As LogTextLevel)


        Dim aText As String = vText
        If Not IsNothing(vValue) Then
            aText = YLEYhdistaMJ(aText, vValue, " ")
        End If
        ' Error takes precedence when both the Error and Warning bits are set. The colour stays
        ' set after the write.
        If (vLevel And LogTextLevel.Error) > 0 Then
            Console.ForegroundColor = ConsoleColor.Red
        ElseIf (vLevel And LogTextLevel.Warning) > 0 Then
            Console.ForegroundColor = ConsoleColor.Yellow
        Else
            Console.ForegroundColor = ConsoleColor.Gray
        End If

        Console.Write(aText)
    End Sub

End Class

End Namespace
