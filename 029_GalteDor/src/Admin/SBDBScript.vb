Imports Microsoft.VisualBasic
Imports System.Text
Imports TalnotecCommonLib

Namespace Admin
''' <summary>
''' Each public method builds its own SBWebDb from the same six connection settings and, on failure,
''' copies an error number and text into SBErr, so callers read the outcome from the Boolean result
''' and SBErr together.
''' </summary>
Public Class SBDBScript
    Public SBErr As New SBWebErr

    Public Function TestDatabaseConnection(ByVal vDataBaseName As String, ByVal vServer As String, ByVal vUser As String, ByVal vPassword As String, ByVal vConnectionStringLisaMaare As String, ByVal vWindowsSuojausKaytossa As String) As Boolean
        Dim lDB As New SBWebDb
        lDB.Database = vDataBaseName
        lDB.Server = vServer
        lDB.User = vUser
        lDB.Password = vPassword
        lDB.ConnectionStringLisaMaare = vConnectionStringLisaMaare
        lDB.WindowsSuojausKaytossa = vWindowsSuojausKaytossa
        ' TestConnection alone decides the result; the error is copied out before lDB is released
        ' so the caller can still read it.
        If lDB.TestConnection Then
            TestDatabaseConnection = True
        Else
            TestDatabaseConnection = False
            SBErr.AsetaVirhe(lDB.SBErr.VirheNro, lDB.SBErr.Virheteksti)
        End If
        lDB = Nothing
    End Function

    Public Function CreateDatabase(ByVal vUserIsSysAdmin As Boolean, ByVal vDataBaseName As String, ByVal vServer As String, ByVal vUser As String, ByVal vPassword As String, ByVal vConnectionStringLisaMaare As String, ByVal vWindowsSuojausKaytossa As String, ByRef vDatabaseWasCreated As Boolean) As Boolean
        Dim lSQL As New StringBuilder
        Dim lDB As New SBWebDb
        vDatabaseWasCreated = False
        lDB.Database = vDataBaseName
        lDB.Server = vServer
        lDB.User = vUser
        lDB.Password = vPassword
        lDB.ConnectionStringLisaMaare = vConnectionStringLisaMaare
        lDB.WindowsSuojausKaytossa = vWindowsSuojausKaytossa
        ' If the target database already opens, nothing is created and vDatabaseWasCreated stays
        ' False.
        If lDB.TestConnection Then
            CreateDatabase = True
        Else
            If vUserIsSysAdmin = True Then
                ' A database that doesn't exist yet can't be connected to, so the CREATE statement
                ' runs against master instead.
                lDB.Database = "master"
                ' Closing brackets are doubled so the name stays one bracketed identifier; for
                ' example a]b becomes [a]]b].
                lSQL.Append("CREATE DATABASE [" + Replace(vDataBaseName, "]", "]]") + "]")
                lDB.SQLExecute(lSQL.ToString)
                lDB.Database = vDataBaseName
                ' Success is judged by connecting again under the new name, not by the value
                ' SQLExecute returns.
                If lDB.TestConnection Then
                    CreateDatabase = True
                    vDatabaseWasCreated = True
                Else
                    CreateDatabase = False
                    SBErr.AsetaVirhe(lDB.SBErr.VirheNro, lDB.SBErr.Virheteksti)
                End If
            Else
                CreateDatabase = False
                ' Without sysadmin rights no CREATE is attempted; the caller gets False and this
                ' fixed message.
                SBErr.AsetaVirhe(-999997, "Use system administrator for the first login.")
            End If
        End If
        lDB = Nothing
        lSQL = Nothing
    End Function

    ''' <summary>
    ''' Lines are collected into batches that end at a line holding only GO (any case, surrounding
    ''' spaces ignored), and each non-blank batch is sent to SQLExecute in file order.
    ''' </summary>
    Public Function RunScriptFile(ByVal vFilename As String, ByVal vDataBaseName As String, ByVal vServer As String, ByVal vUser As String, ByVal vPassword As String, ByVal vConnectionStringLisaMaare As String, ByVal vWindowsSuojausKaytossa As String) As Boolean
        Dim lFileNum As Integer
        Dim lLine As String
        Dim lSQL As StringBuilder
        Dim lDB As New SBWebDb
        RunScriptFile = True

        lDB.Database = vDataBaseName
        lDB.Server = vServer
        lDB.User = vUser
        lDB.Password = vPassword
        lDB.ConnectionStringLisaMaare = vConnectionStringLisaMaare
        lDB.WindowsSuojausKaytossa = vWindowsSuojausKaytossa
        Try
            lFileNum = FreeFile()
            FileOpen(lFileNum, vFilename, OpenMode.Input, OpenAccess.Read)
            lSQL = New StringBuilder
            Do Until EOF(lFileNum)
                lLine = LineInput(lFileNum)
                If UCase(Trim(lLine)) = "GO" Then
                    If Len(Trim(lSQL.ToString)) Then
                        Try
                            ' A -1 return records the error but the loop carries on with the next
                            ' batch; only an exception sets the result to False.
                            If lDB.SQLExecute(lSQL.ToString) = -1 Then
                                SBErr.AsetaVirhe(lDB.SBErr.VirheNro, lDB.SBErr.Virheteksti)
                            End If
                        Catch ex As Exception
                            RunScriptFile = False
                            SBErr.AsetaVirhe(-999997, ex.Message)
                        End Try
                    End If
                    lSQL = Nothing
                    lSQL = New StringBuilder
                Else
                    ' Lines are joined with a space, so a batch reaches the server as one line;
                    ' for example "SELECT a" and "FROM t" become "SELECT a FROM t ".
                    lSQL.Append(lLine)
                    lSQL.Append(" ")
                End If
            Loop
            ' Text after the last GO, or the whole file if it has no GO, runs here as the final
            ' batch.
            If Len(Trim(lSQL.ToString)) Then
                If lDB.SQLExecute(lSQL.ToString) = -1 Then
                    SBErr.AsetaVirhe(lDB.SBErr.VirheNro, lDB.SBErr.Virheteksti)
                End If
            End If
        Catch ex As Exception
            RunScriptFile = False
            SBErr.AsetaVirhe(-999997, ex.Message)
        End Try
        ' The file is closed whether or not reading succeeded.
        FileClose(lFileNum)
        lSQL = Nothing
    End Function
End Class
End Namespace
