' Keeps messages in a StringBuilder held near MaxLength, for writers that send the collected text
' in one piece when they end.
Imports System.Text
Namespace logwriter
Public Class SBLogWriterToLimitedMemory
    Inherits SBLogWriterBase

    Public voS As StringBuilder = New StringBuilder

    Public Property MaxLength As Integer = 10000

    Private Shared _LastWritten As DateTime

    Public Overrides Property LastWritten As DateTime
        Get
            Return _LastWritten
        End Get
        Set(value As DateTime)
            _LastWritten = value
        End Set
    End Property

    ''' <summary>
    ''' ReadLog fails after this because the builder is cleared.
    ''' </summary>
    Public Overrides Sub TerminateLogWriter()
        Me.LastWritten = Now
        voS = Nothing
    End Sub


    Public Function ReadLog() As String
        Return voS.ToString
    End Function

    Public Overrides Function EnterMark() As String


        Return vbNewLine
    End Function

    Public Overrides Sub AppendToCurrentWriter(ByVal vText As String,
                                               ByVal vValue As String,
                                               ByVal vLevel As LogTextLevel)

        Dim aText As String = vText

        If Not IsNothing(vValue) Then
            aText = Common.Bus.SBYle.YLEYhdistaMJ(aText, vValue, " ")
        End If

        voS.Append(aText)

        ' When the text is over the limit, the oldest MaxLength/2 characters are cut, possibly
        ' mid-line. With the default 10000, a length of 10050 drops 5000 characters. With 32767,
        ' CInt rounds 16383.5 to the even 16384.
        If voS.Length > MaxLength Then
            voS.Remove(0, CInt(MaxLength / 2))
        End If
    End Sub

End Class
End Namespace
