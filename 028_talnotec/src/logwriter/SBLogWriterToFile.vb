' Writes log messages as UTF-8 text to a file stream opened when the writer is created. The
' constructor can first delete old files with the same extension, and can pick a free, tagged name
' through ReturnNextPossibleFileName. ReadLog reads back everything written so far without moving
' the write position, and TerminateLogWriter flushes and closes the stream.
Imports System
Imports System.IO
Imports System.Text
Imports talnotec.Common.Bus.SBYle

Namespace logwriter
Public Class SBLogWriterToFile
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

    ''' <summary>
    ''' FileMode.Create without an access argument opens the stream for reading and writing, which
    ''' ReadLog relies on.
    ''' </summary>
    Public voS As FileStream

    Public Overrides Sub TerminateLogWriter()
        If Not IsNothing(voS) Then
            voS.Flush()
            voS.Close()
            voS.Dispose()
            LastWritten = Now
        End If


        voS = Nothing
    End Sub


    ''' <summary>
    ''' Flushes first so buffered bytes are in the file, then reads from position 0. The loop is
    ''' needed because Read may return fewer bytes than asked. Restoring the saved position keeps
    ''' later writes at the end. The file length must fit an Int32.
    ''' </summary>
    Public Function ReadLog() As String
        voS.Flush()
        Dim aPos As Long = voS.Position
        voS.Position = 0
        Dim aByteS(CInt(voS.Length) - 1) As Byte
        Dim aRead As Integer = 0
        Do While aRead < aByteS.Length
            Dim aCount As Integer = voS.Read(aByteS, aRead, aByteS.Length - aRead)
            If aCount = 0 Then Exit Do
            aRead += aCount
        Loop
        voS.Position = aPos
        Return New UTF8Encoding().GetString(aByteS, 0, aRead)
    End Function


    Public Sub New(ByVal vDestFileName As String, ByVal vUseUniqueFileName As Boolean, ByVal deleteOlderDayLimit As Integer)

        Dim aFo As New IO.FileInfo(vDestFileName)
        ' A limit of 0 or less skips the cleanup, and any cleanup failure is ignored.
        If deleteOlderDayLimit > 0 Then
            Try
                talnotec.Common.Bus.SBFile.DeleteOldFiles(aFo.DirectoryName, $"*{aFo.Extension}", deleteOlderDayLimit)
            Catch ex As Exception

            End Try

        End If

        Dim aUseFileName As String
        If vUseUniqueFileName Then
            aUseFileName = ReturnNextPossibleFileName(aFo.Name, aFo.DirectoryName, "{0}_{timestamp}{1}{2}")
        Else
            aUseFileName = vDestFileName
        End If

        ' FileMode.Create replaces an existing file of the same name.
        voS = New FileStream(aUseFileName, FileMode.Create)
    End Sub

    ''' <summary>
    ''' vFormat first goes through SBFormat.ReplaceTags. In it, {0} gets the name without extension,
    ''' {1} a counter and {2} the extension with its dot. The plain name is kept only when the tags
    ''' changed nothing and the file is absent. Otherwise {1} is tried empty, then 1, 2 and so on
    ''' until no file exists. Example: app.log tries ("app","",".log"), then ("app","1",".log"). The
    ''' result is prefixed with YlePalautaTiedostoPolku(vFolder).
    ''' </summary>
    Public Shared Function ReturnNextPossibleFileName(ByVal vFileName As String,
                                                ByVal vFolder As String,
                                                ByVal vFormat As String) As String


        Dim aUseFormat As String = talnotec.Common.Bus.SBFormat.ReplaceTags(vFormat)

        If Not aUseFormat = vFormat OrElse IO.File.Exists(YlePalautaTiedostoPolku(vFolder) & vFileName) Then

            Dim aExtension As String = Path.GetExtension(vFileName)
            Dim aFileNameWoEx As String = Path.GetFileNameWithoutExtension(vFileName)
            Dim aNewFileName As String = String.Format(
                    aUseFormat,
                    aFileNameWoEx,
                    "",
                    aExtension)

            If IO.File.Exists(YlePalautaTiedostoPolku(vFolder) & aNewFileName) Then
                Dim aCounterI As Integer = 1
                aNewFileName = String.Format(
                        aUseFormat,
                        aFileNameWoEx,
                        aCounterI.ToString,
                        aExtension)

                Do While IO.File.Exists(YlePalautaTiedostoPolku(vFolder) & aNewFileName)
                    aCounterI += 1
                    aNewFileName = String.Format(
                        aUseFormat,
                        aFileNameWoEx,
                        aCounterI.ToString,
                        aExtension)

                Loop

                Return YlePalautaTiedostoPolku(vFolder) & aNewFileName

            Else

                Return YlePalautaTiedostoPolku(vFolder) & aNewFileName

            End If
        Else


            Return YlePalautaTiedostoPolku(vFolder) & vFileName

        End If
    End Function


    Public Sub New(ByVal vDestFileName As String)
        Me.New(vDestFileName, False, 0)
    End Sub

    Public Sub New(settings As ISBLogWriterToFileSettings)
        Me.New(settings.FileName, settings.UseUniqueFileName, settings.DeleteOlderDayLimit)
    End Sub

    Public Overrides Function EnterMark() As String
        Return vbNewLine
    End Function


    ''' <summary>
    ''' GetBytes writes no byte-order mark. Nothing is flushed here, so text can stay in the stream
    ''' buffer until ReadLog or TerminateLogWriter.
    ''' </summary>
    Public Overrides Sub AppendToCurrentWriter(ByVal vText As String, ByVal vValue As String, ByVal vLevel As LogTextLevel)
        Dim aByteS As Byte()
        Dim aTextEncoderC As New UTF8Encoding

        Dim aText As String = CreateText(vText)

        If Not IsNothing(vValue) Then
            aText = YLEYhdistaMJ(aText, vValue, " ")
        End If

        aByteS = aTextEncoderC.GetBytes(aText)
        voS.Write(aByteS, 0, aByteS.Length)

    End Sub


End Class
End Namespace
