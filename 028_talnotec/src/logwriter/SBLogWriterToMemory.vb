Imports talnotec.Common.Bus.SBYle
Imports System.Text

Namespace logwriter
''' <summary>
''' Keeps everything written in a growing StringBuilder. ReadLog returns it all.
''' </summary>
Public Class SBLogWriterToMemory
    Inherits SBLogWriterBase

    Public Property LogBuilder As StringBuilder

    ''' <summary>
    ''' Shared, so all instances read and write one timestamp, and setting LastWritten on one writer
    ''' changes it for every writer.
    ''' </summary>
    Private Shared _LastWritten As DateTime

    Public Overrides Property LastWritten As DateTime
        Get
            Return _LastWritten
        End Get
        Set(value As DateTime)
            _LastWritten = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' The buffer starts empty, so ReadLog on a new writer returns an empty string.
        LogBuilder = New StringBuilder
    End Sub

    Public Overrides Sub TerminateLogWriter()
        Me.LastWritten = Now
        ' After this, ReadLog and Append must not be called.
        Me.LogBuilder = Nothing
    End Sub


    ''' <summary>
    ''' Returns everything appended since construction; reading does not clear the buffer.
    ''' </summary>
    Public Function ReadLog() As String
        Return LogBuilder.ToString
    End Function

    Public Overrides Function EnterMark() As String


        Return Environment.NewLine
    End Function

    Public Overrides Sub AppendToCurrentWriter(
        ByVal vText As String,
        ByVal vValue As String,
        ByVal vLevel As LogTextLevel)


        Dim aText As String = vText

        ' When vValue is Nothing, vText is appended unchanged; otherwise both go to YLEYhdistaMJ
        ' with a space as the third argument.
        If Not IsNothing(vValue) Then
            aText = YLEYhdistaMJ(aText, vValue, " ")
        End If

        ' No line break is added here, and vLevel is not used, so every level goes into the same
        ' buffer.
        LogBuilder.Append(aText)
    End Sub
End Class
End Namespace
