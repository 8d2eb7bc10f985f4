' Works out the application data folder and log file location from values a subclass supplies, and
' appends tab-separated lines to that log. The data root is the settings value, resolved against
' the system default when it starts with a dot, or the default itself when the setting is empty.
' The log file name is fixed on first use per instance by adding the current tick count to the
' prefix, so each instance writes its own file. WriteLogIF writes only when logging is on and
' retries a failed write.
Imports System.IO
Imports talnotec.Common.Bus

Public MustInherit Class SBAppSettingsProgram

    Protected MustOverride Property ApplicationDataRootPathBySettings As String
    Protected MustOverride ReadOnly Property ApplicationDataRootPathDefaultByWindows As String

    Public ReadOnly Property ApplicationDataRootPath As String
        Get
            If Not String.IsNullOrEmpty(ApplicationDataRootPathBySettings) Then
                Return SBTemp.ResolvePathIFRelativePath(ApplicationDataRootPathBySettings, ApplicationDataRootPathDefaultByWindows)
            Else
                Return ApplicationDataRootPathDefaultByWindows
            End If
        End Get

    End Property

    Public MustOverride Property WriteLog As Boolean
    Public MustOverride Property LogFilePathPrefix As String


    Public ReadOnly Property CurrentLogFileName As String
        Get
            ' Nothing means not yet resolved; a blank log path sets it back to Nothing, so
            ' resolution runs again on every access in that case.
            If IsNothing(_CurrentLogFileName) Then
                ResolveCurrentLogFileName()
            End If
            Return _CurrentLogFileName
        End Get

    End Property

    Private _CurrentLogFileName As String = Nothing


    Public ReadOnly Property FullLogFilePath As String
        Get
            Return SBYle.YlePalautaTiedostoPolku(ApplicationDataRootPath) & LogFilePathPrefix
        End Get

    End Property


    Public Sub WriteLogIF(ParamArray vTxtList() As String)
        If Not WriteLog Then
            Exit Sub
        End If

        If CurrentLogFileName.Length <= 0 Then
            Exit Sub
        End If

        'Retry 10 times 
        Dim voSB As System.Text.StringBuilder
        voSB = New System.Text.StringBuilder()
        For Each appenndmsg As String In vTxtList
            ' Every fragment, including the last, is followed by a tab.
            voSB.Append(appenndmsg & vbTab)
        Next

        Dim vlRetryCounter As Integer
        Dim vlRetryDone As Boolean = False
        vlRetryCounter = 0
        ' Each attempt reopens the file; any exception is swallowed, and after ten failed attempts
        ' the line is dropped without notice.
        While (vlRetryDone = False And vlRetryCounter < 10)
            vlRetryCounter += 1
            Try
                Using vlLogWriteAppSs As New talnotec.logwriter.SBLogWriterToFile(CurrentLogFileName)
                    vlLogWriteAppSs.AppendLine(Now.ToString & vbTab & voSB.ToString)
                End Using
                vlRetryDone = True
            Catch ex As Exception
                vlRetryDone = False
            End Try
        End While

        voSB = Nothing

    End Sub

    Friend Overridable Sub ResolveCurrentLogFileName()
        If Len(Trim(FullLogFilePath)) = 0 Then
            _CurrentLogFileName = Nothing
            Exit Sub
        End If

        Dim vlFn As String
        ' With FullLogFilePath "C:\logs\app" and Ticks 638000000000000000, the result is
        ' "C:\logs\app638000000000000000.log"; any extension on the prefix is discarded.
        vlFn = Path.GetFileNameWithoutExtension(FullLogFilePath) & CStr(Now.Ticks) & ".log"
        _CurrentLogFileName = Path.GetDirectoryName(FullLogFilePath) & "\" & vlFn

    End Sub

End Class
