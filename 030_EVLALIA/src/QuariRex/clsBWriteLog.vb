Option Explicit On
Option Strict On
Option Infer Off

Imports System.IO
Imports talnotec.Common.Bus

Namespace QuariRex
Public Class clsBWriteLog

    ''' <summary>
    ''' Path of the log file; each WriteLog call opens and closes it again.
    ''' </summary>
    Public puLogFileName As String
    ''' <summary>
    ''' Master switch: while False, WriteLog writes nothing.
    ''' </summary>
    Public puWriteLog As Boolean

    ''' <summary>
    ''' Writes the error number, text and info as the three extra tab-separated columns.
    ''' </summary>
    Public Sub WriteLog(ByVal vTxt As String, ByVal voErr As SBErr)

        WriteLog(vTxt, voErr.ErrorNumber.ToString, voErr.ErrorText, voErr.ErrorInfo)

    End Sub

    ''' <summary>
    ''' Appends one line: the timestamp, then vTxt and the three optional values, separated by tabs.
    ''' For example, WriteLog("A", 5) writes "&lt;now&gt;\tA\t5\t\t". Any exception is swallowed, so
    ''' logging failures never reach the caller.
    ''' </summary>
    Public Sub WriteLog(ByVal vTxt As String, Optional ByVal vTxt2 As Object = "", Optional ByVal vTxt3 As Object = "", Optional ByVal vTxt4 As Object = "")

        Dim lxText As String

        If puWriteLog Then

            Try

                lxText = Now.ToString & vbTab & vTxt & vbTab & CStr(vTxt2) & vbTab & CStr(vTxt3) & vbTab & CStr(vTxt4)

                ' The True argument opens the file in append mode and creates it if it does not
                ' exist.
                Using llLog As StreamWriter = New StreamWriter(puLogFileName, True)

                    llLog.WriteLine(lxText)
                    If Not IsNothing(llLog) Then

                        llLog.Close()

                    End If

                End Using

            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' A blank or all-space name falls back to the DefaultLogFileName app setting; any call turns
    ''' logging on.
    ''' </summary>
    Public Sub StartLogWriting(vLogFileName As String)

        If Len(Trim(vLogFileName)) = 0 Then
            puLogFileName = System.Configuration.ConfigurationManager.AppSettings("DefaultLogFileName")
        Else
            puLogFileName = vLogFileName
        End If

        puWriteLog = True

    End Sub

    Public Sub StopLogWriting()

    End Sub

    ''' <summary>
    ''' Logging is enabled by the WriteLog app setting; when it is on, the default file name is
    ''' loaded.
    ''' </summary>
    Public Sub New()

        puWriteLog = CType(System.Configuration.ConfigurationManager.AppSettings("WriteLog"), Boolean)
        If puWriteLog Then
            Call StartLogWriting("")
        End If

    End Sub

End Class
End Namespace
