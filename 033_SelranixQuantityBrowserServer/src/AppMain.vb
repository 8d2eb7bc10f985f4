Imports Talnotec.AppFramework.Utilities
Imports Talnotec.Common.Bus

Public Class AppMain
    ''' <summary>
    ''' Built when the class is first used, from the directory of the current request's physical
    ''' application path, so that first use needs a live HTTP request. SessionList below depends on
    ''' it, and shared fields are set up in declaration order.
    ''' </summary>
    Public Shared ProgramSettings As New Talnotec.AppFramework.Web.SBWebAppSettingsProgramWebConfig(System.IO.Path.GetDirectoryName(System.Web.HttpContext.Current.Request.PhysicalApplicationPath))
    ''' <summary>
    ''' Session store shared by every request and configured with ProgramSettings, which must
    ''' already exist when this line runs.
    ''' </summary>
    Public Shared SessionList As New Bus.QBWebAppSessionList(ProgramSettings)
    ''' <summary>
    ''' Declared WithEvents so that EventLogItemAdded receives this log's ItemAdded and BlockEnded
    ''' events.
    ''' </summary>
    Shared WithEvents altalinEventLog As Altalin.Utilities.EventLog = Altalin.Utilities.EventLog.Create

    ''' <summary>
    ''' Reads the SessionID header and hands it back through SessionID even when it is invalid.
    ''' Returns True only when the session list confirms the session together with the connection's
    ''' secure flag and the required role bits. Every other outcome goes to
    ''' SBDomainException.ThrowNoSessionException, after any lookup error is logged under
    ''' SourceName.
    ''' </summary>
    Friend Shared Function IsSession(ByVal vRequiredRoleBitMask As Integer, ByRef SessionID As String, ByVal SourceName As String) As Boolean
        Dim vSessionID As String = ""
        Try
            ' A failed header read leaves the ID empty, and the length test below then sends it
            ' down the no-session path.
            vSessionID = System.Web.HttpContext.Current.Request.Headers("SessionID")
        Catch ex As Exception
        End Try
        SessionID = vSessionID

        ' A nonzero trimmed length counts as True, so a missing or blank header skips the lookup.
        If Len(Trim(vSessionID)) Then
            ' The result object is disposed when the block ends, whichever branch is taken.
            Using vResult As Talnotec.Common.Bus.SBFunctionResult(Of Boolean) = SessionList.IsSession(vSessionID, System.Web.HttpContext.Current.Request.IsSecureConnection, vRequiredRoleBitMask)
                If Not vResult.HasError AndAlso vResult.ReturnValue Then
                    Return True
                Else
                    If vResult.HasError Then
                        Call HandleError(SourceName & ":" & vResult.SBErr.ToString, "QBrowserWS", False)
                    End If
                    Call SBDomainException.ThrowNoSessionException()
                End If
            End Using
        Else
            Call SBDomainException.ThrowNoSessionException()
        End If
    End Function

    ''' <summary>
    ''' Parses the ProjectID header into the ByRef argument and checks it with HasRightsToProject. A
    ''' conversion failure and a False check both end in an exception, so a normal return is always
    ''' True.
    ''' </summary>
    Friend Shared Function HasRightsToProjectInHeader(ByRef vProjectIDFromHeader As Integer, vRightLevel As Bus.Common.TCMCommonType.Rights.TCMProjectRights, ByVal voApp As Bus.QBWebAppBus, ByVal vUserNeedsToBeOwner As Boolean) As Boolean
        Dim vResult As Boolean
        Try
            ' Implicit conversion of the header string to Integer; a non-numeric value throws and
            ' is caught below as no rights.
            vProjectIDFromHeader = System.Web.HttpContext.Current.Request.Headers("ProjectID")
            vResult = HasRightsToProject(vProjectIDFromHeader, vRightLevel, voApp, vUserNeedsToBeOwner)
        Catch ex As Exception
            vResult = False
        End Try
        If vResult = False Then
            Throw New Exception("No rights to project")
        End If
        Return vResult
    End Function
    ''' <summary>
    ''' Returns the LetterLibraryID header as an Integer, or Nothing when the header is absent or
    ''' cannot be converted.
    ''' </summary>
    Friend Shared Function ReadProjectLetterLibraryFromHeader() As Integer?
        Try
            Dim vLetterLibraryID As String = System.Web.HttpContext.Current.Request.Headers("LetterLibraryID")
            If vLetterLibraryID Is Nothing Then
                Return Nothing
            End If
            Return CInt(vLetterLibraryID)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Decides by role. Administrators pass outright. Temporary users may only read or write the
    ''' one project recorded for them, and never pass when ownership is required. All other users
    ''' must own the project when vUserNeedsToBeOwner is set, must hold the requested right through
    ''' their user and NT groups, and must have the project published for voApp.ProgramCode.
    ''' </summary>
    Friend Shared Function HasRightsToProject(ByVal ProjectID As Integer, vRightLevel As Bus.Common.TCMCommonType.Rights.TCMProjectRights, ByVal voApp As Bus.QBWebAppBus, ByVal vUserNeedsToBeOwner As Boolean) As Boolean
        Dim vHasRights As Boolean = True

        'Jos vain pääkäyttäjällä on pääsy ohjelman käyttöliittymään niin ei kaivella tämän lisää
        If voApp.BRights.UserRole = Bus.QBWebAppRights.UserRoleEnum.Administrator Then
            vHasRights = True
        ElseIf voApp.BRights.UserRole = Bus.QBWebAppRights.UserRoleEnum.TemporaryUser Then
            If vUserNeedsToBeOwner = False Then
                Select Case vRightLevel
                    Case Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE
                        ' Example: with TemporaryUserProjectID 12, a read request for project 12
                        ' passes and one for project 13 fails.
                        If ProjectID = voApp.BRights.TemporaryUserProjectID Then
                            vHasRights = True
                        Else
                            vHasRights = False
                        End If
                    Case Else
                        vHasRights = False
                End Select
            Else
                vHasRights = False
            End If
        Else

            If vUserNeedsToBeOwner Then
                Using vFinder As New Bus.Misc.ProjectQuery(voApp.DataDB)
                    Dim vOwner As String = vFinder.ReturnQBrowserProjectOwner(ProjectID)
                    ' The owner match ignores case because both the database user ID and the
                    ' stored owner are upper-cased.
                    If Not String.Equals(voApp.DataDB.SourceProperties.UserID.ToUpper, vOwner.ToUpper) Then
                        vHasRights = False
                    End If
                End Using
            End If

            ' Skips the rights queries once the owner check has failed.
            If vHasRights = True Then
                Using vRightsFinder As New Bus.Misc.ProjectRights(voApp.DataDB)

                    If vRightsFinder.DoesUserHaveRightsToProject(ProjectID, vRightLevel, voApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, voApp.TCMDBRoles.IsGalteDoristrator) = False Then
                        vHasRights = False
                    End If

                    ' Publication is checked only when the rights test has passed.
                    If vHasRights AndAlso Not vRightsFinder.IsProjectPublishedForProgram(ProjectID, voApp.ProgramCode) Then
                        vHasRights = False
                    End If

                End Using
            End If
        End If
        Return vHasRights
    End Function

    ''' <summary>
    ''' Returns True for every input; neither argument is read.
    ''' </summary>
    Friend Shared Function HasUserRightsInTavoite(ByVal voApp As Bus.QBWebAppBus, ByVal vUserRight As Bus.Common.TCMCommonType.Rights.TCMUserRights) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Logs the exception's full ToString text, stack trace included, through the string overload.
    ''' </summary>
    Friend Shared Sub HandleError(ByVal voException As System.Exception, ByVal vSourceName As String, ByVal vThrowServerError As Boolean)
        HandleError(voException.ToString, vSourceName, vThrowServerError)
    End Sub

    ''' <summary>
    ''' Writes the message into a new file on each call. When asked, it then raises the server
    ''' error, after the writer has been disposed.
    ''' </summary>
    Friend Shared Sub HandleError(ByVal vMessage As String, ByVal vSourceName As String, ByVal vThrowServerError As Boolean)
        ' The file name is the source name plus a GUID with its dashes replaced by underscores, so
        ' source QBrowserWS gives QBrowserWS_<guid>.txt. This is appended directly to the
        ' ErrorLogDir setting as returned by SBFormat.RecoToBus_S, so that value needs a trailing
        ' path separator.
        Dim vLogFile As String = SBFormat.RecoToBus_S(System.Configuration.ConfigurationManager.AppSettings("ErrorLogDir")) & String.Format("{0}_{1}.txt", vSourceName, System.Guid.NewGuid.ToString.Replace("-", "_"))
        Using vErrorLog As New Bus.Common.LogWriter.SBLogWriterMixed(vSourceName, vLogFile)
            vErrorLog.Append(vMessage, vSourceName)
        End Using

        If vThrowServerError Then
            SBDomainException.ThrowServerError()
        End If

    End Sub

    ''' <summary>
    ''' Maps the library type to its report XML file by plain concatenation, so Budget gives
    ''' reportInfoDir &amp; "BudgetReports.xml". The language argument is not used. Other types
    ''' yield an empty string, which callers treat as no file.
    ''' </summary>
    Private Shared Function GetReportInfoFileName(ByVal reportInfoDir As String, ByVal letterLibraryType As Server.RIA.LetterLibraryType, language As String) As String
        Select Case letterLibraryType
            Case RIA.LetterLibraryType.Procurement
                Return reportInfoDir & "ProcurementReports.xml"
            Case RIA.LetterLibraryType.Budget
                Return reportInfoDir & "BudgetReports.xml"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Loads the report file for the library type and turns each ReportInfo under the first Reports
    ''' element into a ReportInfo holding its Criteria children. An empty file name or a missing
    ''' file gives an empty list.
    ''' </summary>
    Friend Shared Function GetReports(ByVal reportInfoDir As String, ByVal letterLibraryType As Server.RIA.LetterLibraryType, language As String) As List(Of Report.ReportInfo)
        Dim reports As New List(Of Report.ReportInfo)
        Dim reportInfoFileName As String = GetReportInfoFileName(reportInfoDir, letterLibraryType, language)
        If reportInfoFileName.Length > 0 AndAlso (New System.IO.FileInfo(reportInfoFileName)).Exists Then
            Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument
            doc.Load(reportInfoFileName)
            Dim xnList As System.Xml.XmlNodeList = doc.SelectNodes("Reports").Item(0).SelectNodes("ReportInfo")
            For Each xn As System.Xml.XmlNode In xnList
                Dim reportInfo As New Report.ReportInfo
                reportInfo.ReportID = xn.Item("ReportID").InnerText
                reportInfo.Name = xn.Item("Name").InnerText

                Dim xnListCrit As System.Xml.XmlNodeList = xn.SelectNodes("Criteria")
                For Each criteriaNode As System.Xml.XmlNode In xnListCrit
                    Dim crit As New Report.ReportCriteria
                    crit.ReportCriteriaID = criteriaNode.Item("CriteriaID").InnerText
                    crit.Name = criteriaNode.Item("Name").InnerText
                    crit.CriteriaType = criteriaNode.Item("CriteriaType").InnerText
                    crit.DefaultValue = criteriaNode.Item("DefaultValue").InnerText
                    crit.Required = criteriaNode.Item("Required").InnerText
                    ' Criteria nodes carry no report ID of their own, so each one takes the
                    ' enclosing report's ID.
                    crit.ReportID = reportInfo.ReportID
                    reportInfo.CriteriaList.Add(crit)
                Next

                reports.Add(reportInfo)
            Next
        End If
        Return reports
    End Function

    ''' <summary>
    ''' Parses the same file as GetReports but returns one flat list of every report's criteria,
    ''' each tagged with the ID of the report it came from.
    ''' </summary>
    Friend Shared Function GetReportCriteriaList(ByVal reportInfoDir As String, ByVal letterLibraryType As Server.RIA.LetterLibraryType, language As String) As List(Of Report.ReportCriteria)
        Dim critList As New List(Of Report.ReportCriteria)
        Dim reportInfoFileName As String = GetReportInfoFileName(reportInfoDir, letterLibraryType, language)
        If reportInfoFileName.Length > 0 AndAlso (New System.IO.FileInfo(reportInfoFileName)).Exists Then
            Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument
            doc.Load(reportInfoFileName)
            Dim xnList As System.Xml.XmlNodeList = doc.SelectNodes("Reports").Item(0).SelectNodes("ReportInfo")
            For Each xn As System.Xml.XmlNode In xnList
                Dim reportID As String = xn.Item("ReportID").InnerText
                Dim xnListCrit As System.Xml.XmlNodeList = xn.SelectNodes("Criteria")
                For Each criteriaNode As System.Xml.XmlNode In xnListCrit
                    Dim crit As New Report.ReportCriteria
                    crit.ReportCriteriaID = criteriaNode.Item("CriteriaID").InnerText
                    crit.Name = criteriaNode.Item("Name").InnerText
                    crit.CriteriaType = criteriaNode.Item("CriteriaType").InnerText
                    crit.DefaultValue = criteriaNode.Item("DefaultValue").InnerText
                    crit.Required = criteriaNode.Item("Required").InnerText
                    crit.ReportID = reportID
                    critList.Add(crit)
                Next
            Next
        End If

        Return critList
    End Function

    ''' <summary>
    ''' Deletes files in vFileDirectory that match filePattern and were last accessed more than
    ''' vDayLimit whole days ago. Any error is logged under this method's name and not rethrown, so
    ''' deletion stops at the first failure.
    ''' </summary>
    Friend Shared Sub DeleteOldFiles(ByVal vFileDirectory As String, ByVal filePattern As String, ByVal vDayLimit As Integer)
        Try
            Dim vFilesForDeletion As New List(Of String)
            Dim vFiles() As System.IO.FileInfo = AppMain.GetFilesFromDirectory(vFileDirectory, filePattern)
            For Each vFile As System.IO.FileInfo In vFiles
                Dim vTimeDiff As TimeSpan = Now - vFile.LastAccessTime
                ' TimeSpan.Days truncates, so with a limit of 7 a file last accessed 7 days and 23
                ' hours ago stays, while one accessed 8 days ago is deleted.
                If vTimeDiff.Days > vDayLimit Then
                    vFilesForDeletion.Add(vFile.Name)
                End If
            Next

            ' The names were gathered first. Each path is rebuilt from the directory as returned
            ' by SBYle.YlePalautaTiedostoPolku, plus the file name.
            For Each vFileName As String In vFilesForDeletion
                System.IO.File.Delete(SBYle.YlePalautaTiedostoPolku(vFileDirectory) & vFileName)
            Next

        Catch ex As Exception
            Call AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, False)
        End Try

    End Sub

    ''' <summary>
    ''' Returns matching files in the directory itself, not in subfolders; a missing directory
    ''' throws to the caller.
    ''' </summary>
    Friend Shared Function GetFilesFromDirectory(ByVal vFileDirectory As String, ByVal filePattern As String) As System.IO.FileInfo()
        Dim vDirInfo As New System.IO.DirectoryInfo(vFileDirectory)
        Return vDirInfo.GetFiles(filePattern)
    End Function

    ''' <summary>
    ''' Handles both log events but writes only when a block ends or the log is outside a block.
    ''' Items added inside a block therefore wait for its end and go out as one entry.
    ''' </summary>
    Friend Shared Sub EventLogItemAdded(ByVal Source As Altalin.Utilities.EventLog, ByVal e As Altalin.Utilities.EventLogItemEventArgs) Handles altalinEventLog.ItemAdded, altalinEventLog.BlockEnded

        Dim vText As String = Source.GetItemText(e.ItemNumber)
        Dim vSender As String = Source.GetItem(e.ItemNumber).Sender
        Dim vItemType As Altalin.Enumerations.EventLogItemType = e.ItemType
        Dim vDebugLogDir As String = ProgramSettings.DebugLogDir

        If e.ItemType = Altalin.Enumerations.EventLogItemType.BlockEndItem Or Source.GetInsideBlock = False Then
            Try
                If e.ItemType = Altalin.Enumerations.EventLogItemType.BlockEndItem Then
                    ' Collects every BaseItem in the log, joins their texts with newlines, and
                    ' takes the lowest item type among them as the block's type.
                    Dim vItems As List(Of Altalin.Utilities.BaseItem) = (From bi As Object In Source.GetItems.Values Where TypeOf bi Is Altalin.Utilities.BaseItem Select DirectCast(bi, Altalin.Utilities.BaseItem)).ToList
                    vText = String.Join(vbNewLine, vItems.Select(Function(bi As Altalin.Utilities.BaseItem) bi.Text).AsEnumerable())
                    vItemType = vItems.Select(Function(bi As Altalin.Utilities.BaseItem) bi.ItemType).Min
                End If
                ' With WriteLog off, only error items are written.
                If ProgramSettings.WriteLog = False AndAlso vItemType <> Altalin.Enumerations.EventLogItemType.ErrorItem Then
                    Exit Sub
                End If

                Select Case vItemType
                    Case Altalin.Enumerations.EventLogItemType.ErrorItem
                        ' Errors go to a separate file through HandleError without raising. Every
                        ' other type goes to the debug log at Info level.
                        Call AppMain.HandleError(vText, vSender, False)
                    Case Else
                        Bus.Common.Helper.WriteToDebugLog(vText, vSender, vDebugLogDir, Talnotec.LogWriter.SBLogWriterBase.LogTextLevel.Info)
                End Select
            Finally
                ' This also runs on the early exit, so the log is emptied after every handled item
                ' or block, whether it was written or skipped.
                Source.ClearItems()
            End Try
        End If
    End Sub

End Class
