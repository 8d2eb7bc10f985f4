Namespace Common.Bus

    ''' <summary>
    ''' Shared helpers only. The private constructor prevents instances.
    ''' </summary>
    Public NotInheritable Class SBEventLog

        ' SBEventLog contains WriteToEventLog methods which write basic strings to the event log.

        Public Shared Function WriteToEventLog(ByVal vEntry As String, ByVal vAppName As String) As Boolean

            Return WriteToEventLog_pr(vEntry, vAppName, EventLogEntryType.Information, "Application")

        End Function

        Public Shared Function WriteToEventLog(ByVal voSBErr As talnotec.Common.Bus.SBErr, ByVal vAppName As String, ByVal vEventType As System.Diagnostics.EventLogEntryType, ByVal vErrorSpecifier As String) As Boolean

            ' Writes SBErr.ToString, which is the friendly text alone when one is set.
            Return WriteToEventLog_pr(voSBErr.ToString, vAppName, vEventType, "Application")

        End Function

        Public Shared Function WriteToEventLog(ByVal vEntry As String, ByVal vAppName As String, ByVal vEventType As EventLogEntryType) As Boolean

            Return WriteToEventLog_pr(vEntry, vAppName, vEventType, "Application")

        End Function


        Public Shared Function WriteToEventLog(ByVal vEntry As String, ByVal vAppName As String, ByVal vEventType As EventLogEntryType, ByVal vLogName As String) As Boolean

            Return WriteToEventLog_pr(vEntry, vAppName, vEventType, vLogName)

        End Function


        ''' <summary>
        ''' Always returns True. Failures, including insufficient rights to create a source, are
        ''' thrown to the caller. A source already registered to another log keeps that log, so
        ''' vLogName only applies when the source is first created.
        ''' </summary>
        Private Shared Function WriteToEventLog_pr(ByVal vEntry As String, ByVal vAppName As String, ByVal vEventType As EventLogEntryType, ByVal vLogName As String) As Boolean

            ' Vapaaehtoinen Logname:
            '   Jos halutaan kirjata virheet eri event logiin. Oletus 'Application'

            Dim objEventLog As New EventLog()
            Try

            'Register the App as an Event Source
            If Not EventLog.SourceExists(vAppName) Then


                EventLog.CreateEventSource(vAppName, vLogName)

            End If

            '" " ei toimi, määritettävä jotain. Sama kuin Source.
            objEventLog.Source = vAppName

            ' Write an informational entry to the event log.    
            objEventLog.WriteEntry(vEntry, vEventType)

            Finally
                objEventLog.Dispose()
            End Try

            Return True


        End Function

        Private Sub New()

            MyBase.New()

        End Sub


    End Class
End Namespace
