' Serves budget operations to RIA Services clients through a domain service over the
' TCMBudgetEntities model. It covers report listing, printing and export; add-on writer discovery
' and file output; project and recent-project lists; letter library assignment; and project
' deletion. Each operation that does work first calls AppMain.IsSession with a minimum role to get
' the caller's session ID. It then fetches that session's QBWebAppBus, which supplies the database
' connection, engine, roles and settings used afterwards. Operations on one project also call
' HasRightsToProject before touching data. Exceptions in the Try blocks go to AppMain.HandleError,
' and the method then returns whatever its result variable holds.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel
Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Model
Imports System.IO
Imports System.Configuration
Imports Selranix.QuantityBrowser.Server.Report
Imports Selranix.QuantityBrowser.Server.Bus.Common

Namespace RIA
    <EnableClientAccess()>
    Partial Public Class BudgetService
        Inherits LinqToEntitiesDomainService(Of TCMBudgetEntities)

        ''' <summary>
        ''' Overrides CreateObjectContext to create and return a new instance of the data context.
        ''' </summary>
        Protected Overloads Overrides Function CreateObjectContext() As TCMBudgetEntities

            ' Takes the context the base class builds and only changes its command timeout, so
            ' queries and saves run through this service use Timeout.BUDGET_QUERY_COMMAND_TIMEOUT
            ' instead of the provider's default.
            Dim objC As TCMBudgetEntities = MyBase.CreateObjectContext
            objC.CommandTimeout = Timeout.BUDGET_QUERY_COMMAND_TIMEOUT
            Return objC

        End Function

        ''' <summary>
        ''' Lists the report definitions for one letter library type and language. The list starts
        ''' empty, and it is returned unchanged when the session check fails, when the converted
        ''' report directory is an empty string, or when an exception is handled.
        ''' </summary>
        Public Function GetReports(letterLibraryType As LetterLibraryType,
                                   language As String) As IEnumerable(Of ReportInfo)
            Dim returnList As New List(Of ReportInfo)
            Dim sessionID As String = ""
            ' IsSession receives the roles at or above RestrictedUser and supplies the sessionID
            ' used for later lookups. The current method name is passed along as well, so renaming
            ' this method changes what IsSession receives.
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    ' The ReportDir setting goes through RecoToBus_S before use. PrintReport
                    ' applies the same conversion, so listing and printing look in the same
                    ' folder.
                    Dim reportPath = talnotec.Common.Bus.SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("ReportDir"))

                    If reportPath.Length > 0 Then
                        returnList = AppMain.GetReports(reportPath, letterLibraryType, language)
                    End If

                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
            Return returnList
        End Function
        ''' <summary>
        ''' These attributes register ReportCriteria delete, update and insert operations, and a
        ''' ProjectCalculation update, with RIA Services, which lets clients submit changes to those
        ''' entity types.
        ''' </summary>
        <Delete()>
        Public Sub DeleteReportCriteria(criteria As ReportCriteria)

        End Sub
        <Update()>
        Public Sub UpdateReportCriteria(criteria As ReportCriteria)

        End Sub

        <Insert()>
        Public Sub InsertReportCriteria(criteria As ReportCriteria)
        End Sub

        <Update()>
        Public Sub UpdateProjectCalculation(calculation As ProjectCalculation)

        End Sub

        ''' <summary>
        ''' Builds a report from the chosen definition and the criteria the client sends, using the
        ''' session's engine and the configured report directory. Returns Nothing when the session
        ''' check fails or an error is handled.
        ''' </summary>
        <Invoke()>
        Public Function PrintReport(selectedReport As ReportInfo, criteriaList As List(Of ReportCriteria)) As GeneratedReport
            Dim returnReport As GeneratedReport = Nothing
            Try
                ' A fresh EntityCollection replaces whatever selectedReport held, so the generator
                ' sees exactly the criteria passed in and in their given order. This copying
                ' happens before the session check.
                selectedReport.CriteriaList = New Data.Objects.DataClasses.EntityCollection(Of ReportCriteria)
                For Each crit As ReportCriteria In criteriaList
                    selectedReport.CriteriaList.Add(crit)
                Next
                Dim sessionID As String = ""
                If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                    ' The concrete generator is created per call and used only through
                    ' IReportGenerator, so switching the report engine touches only this line.
                    Dim reportGenerator As IReportGenerator = New ReportGeneratorActiveReports12

                    ' The license holder stays an empty string when the engine has no license
                    ' object, so GenerateReport always receives a string.
                    Dim licenseHolder = ""
                    If Not IsNothing(bApp.TCMEngine.License) Then
                        licenseHolder = bApp.TCMEngine.License.LicenseHolder
                    End If
                    Dim reportDir = talnotec.Common.Bus.SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("ReportDir"))
                    returnReport = reportGenerator.GenerateReport(selectedReport, bApp, licenseHolder, reportDir)
                    ' Setting bApp to Nothing only drops this method's local reference; the
                    ' session object itself stays in SessionList.
                    bApp = Nothing
                End If

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
            Return returnReport
        End Function

        ''' <summary>
        ''' Converts an already generated report to the requested export type through a new
        ''' ReportExporter and returns the file info. Only the session role is checked here, not any
        ''' project rights. Returns Nothing if the session check fails or an error is handled.
        ''' </summary>
        <Invoke()>
        Public Function ExportReport(report As GeneratedReport, exportType As String) As RemoteFileInfo
            Dim returnInfo As RemoteFileInfo = Nothing
            Try
                Dim sessionID As String = ""
                If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then

                    Dim exporter As New ReportExporter
                    returnInfo = exporter.Export(report, exportType)
                End If


            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
            Return returnInfo
        End Function

        ''' <summary>
        ''' Finds add-on writers in the AddOnDir folder and returns those that fit the requested
        ''' letter library type. Only Budget and Procurement produce entries; for any other type the
        ''' list comes back empty. Each step is written to the debug log in DebugLogDir, and the
        ''' first entry is written before the session check, so even a rejected call leaves a
        ''' "starting" line.
        ''' </summary>
        Public Function LoadAddons(letterLibraryType As LetterLibraryType, language As String) As IEnumerable(Of AddOnInfo)
            Dim returnList As New List(Of AddOnInfo)
            Dim sessionID As String = ""
            Dim serverLogDir = talnotec.Common.Bus.SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("DebugLogDir"))
            Common.Helper.WriteToDebugLog("LoadAddons starting", System.Reflection.MethodBase.GetCurrentMethod.Name, serverLogDir, talnotec.logwriter.SBLogWriterBase.LogTextLevel.Info)

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                    ' Or evaluates both comparisons, but with plain enum values this has no side
                    ' effects, so it acts like OrElse.
                    If letterLibraryType = LetterLibraryType.Budget Or letterLibraryType = LetterLibraryType.Procurement Then
                        Dim addonDirs As New Specialized.StringCollection
                        ' Addons takes a collection of directories, and only the one configured
                        ' folder is added. The raw setting is logged rather than the converted
                        ' path, so the logged text can differ from the folder actually searched.
                        addonDirs.Add(talnotec.Common.Bus.SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("AddOnDir")))
                        Common.Helper.WriteToDebugLog("AddOnDir : " & ConfigurationManager.AppSettings("AddOnDir"), System.Reflection.MethodBase.GetCurrentMethod.Name, serverLogDir, talnotec.logwriter.SBLogWriterBase.LogTextLevel.Info)
                        Dim addons = bApp.TCMEngine.Addons(addonDirs, letterLibraryType)
                        ' When the engine reports no writer collection, a single "Writers not
                        ' found" entry is logged and the empty list is returned.
                        If Not IsNothing(addons.Writers) Then
                            Common.Helper.WriteToDebugLog("Writers count: " & addons.Writers.Count.ToString, System.Reflection.MethodBase.GetCurrentMethod.Name, serverLogDir, talnotec.logwriter.SBLogWriterBase.LogTextLevel.Info)
                            For Each w As Altalin.Interfaces.IWriter In addons.Writers
                                Common.Helper.WriteToDebugLog("Writer found " & w.Name(language), System.Reflection.MethodBase.GetCurrentMethod.Name, serverLogDir, talnotec.logwriter.SBLogWriterBase.LogTextLevel.Info)

                                ' The Select decides which writer interfaces qualify. Budget
                                ' accepts IBudgetTaskWriter or IGenericTaskAssignmentWriter, and
                                ' Procurement accepts IProcurementPackageWriter or
                                ' IGenericTaskAssignmentWriter. A writer implementing the generic
                                ' interface is therefore listed under both types.
                                Select Case letterLibraryType
                                    Case LetterLibraryType.Budget
                                        If TypeOf w Is Altalin.WriterAdapter.Interfaces.Configuration.IBudgetTaskWriter Or TypeOf w Is Altalin.WriterAdapter.Interfaces.Configuration.IGenericTaskAssignmentWriter Then
                                            ' The writer is cast to IFileWriter to read its
                                            ' default extension and its file type filter for the
                                            ' given language. Its GUID goes into the AddOnInfo,
                                            ' and Write compares writer GUIDs with AddOnID to find
                                            ' the chosen writer again.
                                            Dim fileWriter = CType(w, Altalin.Interfaces.IFileWriter)
                                            returnList.Add(New AddOnInfo(w.GUID, w.Name(language), True, False, fileWriter.FileDefaultExtension, fileWriter.FileTypeFilter(language)))
                                            Common.Helper.WriteToDebugLog("Budget writer to return " & w.Name(language), System.Reflection.MethodBase.GetCurrentMethod.Name, serverLogDir, talnotec.logwriter.SBLogWriterBase.LogTextLevel.Info)
                                        End If
                                    Case LetterLibraryType.Procurement
                                        If TypeOf w Is Altalin.WriterAdapter.Interfaces.Configuration.IProcurementPackageWriter Or TypeOf w Is Altalin.WriterAdapter.Interfaces.Configuration.IGenericTaskAssignmentWriter Then
                                            Dim fileWriter = CType(w, Altalin.Interfaces.IFileWriter)
                                            returnList.Add(New AddOnInfo(w.GUID, w.Name(language), True, False, fileWriter.FileDefaultExtension, fileWriter.FileTypeFilter(language)))
                                            Common.Helper.WriteToDebugLog("Procurement writer to return " & w.Name(language), System.Reflection.MethodBase.GetCurrentMethod.Name, serverLogDir, talnotec.logwriter.SBLogWriterBase.LogTextLevel.Info)
                                        End If
                                End Select

                            Next
                        Else
                            Common.Helper.WriteToDebugLog("Writers not found", System.Reflection.MethodBase.GetCurrentMethod.Name, serverLogDir, talnotec.logwriter.SBLogWriterBase.LogTextLevel.Info)
                        End If

                    End If
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
            Return returnList
        End Function
        ''' <summary>
        ''' Writes a project's data to a file with the add-on writer the client picked, and returns
        ''' the file's bytes and extension. The caller needs read rights on the project. Returns
        ''' Nothing when the session check fails, rights are missing, no file path comes back or an
        ''' error is handled.
        ''' </summary>
        <Invoke()>
        Public Function Write(selectedAddOn As AddOnInfo, projectID As Integer,
                                 projectLetterLibraryID As Integer) As RemoteFileInfo
            Dim sessionID As String = ""
            Dim returnInfo As RemoteFileInfo = Nothing
            Dim writer As Altalin.Interfaces.IFileWriter = Nothing
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim writeDir = ConfigurationManager.AppSettings("WriteToFileTempDir")
                    ' Old files are cleared from the temporary write directory on each call,
                    ' before the new file is created there. Unlike the other directory settings,
                    ' WriteToFileTempDir is used without the RecoToBus_S conversion.
                    AppMain.DeleteOldFiles(writeDir, "*.*", 1)
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD
                    If AppMain.HasRightsToProject(projectID, rights, bApp, False) Then
                        ' The letter library type comes from the stored project letter library,
                        ' not from the client, and is passed to Addons as a Short. The writers
                        ' searched therefore follow the project's library, unlike LoadAddons,
                        ' which uses the type the client sends.
                        Dim lt As Short
                        Using bq As New BudgetQuery(bApp.DataDB)
                            lt = bq.ReturnProjectLetterLibraryType(projectLetterLibraryID)
                        End Using
                        Dim addonDirs As New Specialized.StringCollection
                        addonDirs.Add(talnotec.Common.Bus.SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("AddOnDir")))
                        Dim addons = bApp.TCMEngine.Addons(addonDirs, lt)
                        If Not IsNothing(addons.Writers) Then
                            ' The loop variable is typed IWriter, and an item is used only when it
                            ' is also an IFileWriter. A writer is picked
                            ' only when its GUID equals the AddOnID sent by the client.
                            For Each w As Altalin.Interfaces.IWriter In addons.Writers
                                If w.GUID = selectedAddOn.AddOnID Then
                                    If TypeOf w Is Altalin.Interfaces.IFileWriter Then
                                        writer = CType(w, Altalin.Interfaces.IFileWriter)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        ' WriteToFile returns the created file's path, and an empty path leaves
                        ' returnInfo as Nothing. The output is encoded with Encoding.Default,
                        ' which is the system's ANSI code page on .NET Framework.
                        Dim returnPath = bApp.TCMEngine.WriteToFile(writer, System.Text.Encoding.Default, projectID, projectLetterLibraryID, writeDir)
                        If returnPath.Length > 0 Then
                            returnInfo = New RemoteFileInfo
                            ' The whole file is read into memory and sent as a byte array. The
                            ' extension is taken from the returned path, so a path ending in
                            ' out.csv gives the client ".csv".
                            Dim bytes = talnotec.Common.Bus.SBFile.WriteFileToByteArray(returnPath).ReturnValue
                            returnInfo.FileByteStream = bytes
                            returnInfo.FileExtension = Path.GetExtension(returnPath)
                        End If
                    Else
                        ' ThrowServerError is called inside the Try, so whatever it raises is
                        ' caught below and passed to HandleError. The same pattern appears in
                        ' every rights check in this class.
                        SBDomainException.ThrowServerError()
                    End If
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
            Return returnInfo
        End Function

        ''' <summary>
        ''' Returns the projects the user may read. The query is filtered by the user's and NT
        ''' groups' roles as an XML string and by the IsGalteDoristrator flag, with vProgramType 4.
        ''' Unlike GetReports, this returns Nothing rather than an empty sequence when the session
        ''' check fails or an error is handled.
        ''' </summary>
        Public Function GetProjects() As IEnumerable(Of ProjectBasicData)
            Dim retProjectBasicDataList As IEnumerable(Of ProjectBasicData) = Nothing
            Dim sessionID As String = ""
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD
                    ' The query object is disposed as soon as the result is assigned. Whether the
                    ' returned sequence is already materialized at that point depends on
                    ' ReturnProjectBasicDataQuery.
                    Using pq As New ProjectQuery(bApp.DataDB)
                        retProjectBasicDataList = pq.ReturnProjectBasicDataQuery(rights, bApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, bApp.TCMDBRoles.IsGalteDoristrator, vProgramType:=4)
                    End Using
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return retProjectBasicDataList

        End Function

        ''' <summary>
        ''' Works like GetProjects, but limits the result to the recent-projects list stored under
        ''' RecentProjectsListName for the current database user ID.
        ''' </summary>
        Public Function GetRecentProjects() As IEnumerable(Of ProjectBasicData)
            Dim retProjectBasicDataList As IEnumerable(Of ProjectBasicData) = Nothing
            Dim sessionID As String = ""
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD
                    Using pq As New ProjectQuery(bApp.DataDB)
                        retProjectBasicDataList = pq.ReturnRecentProjectBasicDataQuery(rights, bApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, bApp.TCMDBRoles.IsGalteDoristrator, RecentProjectsListName, bApp.DataDB.SourceProperties.UserID, vProgramType:=4)
                    End Using
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return retProjectBasicDataList

        End Function

        ''' <summary>
        ''' AddToRecentProjects writes to, and GetRecentProjects reads from, the list with this
        ''' name. Changing the name hides entries saved under the old one.
        ''' </summary>
        Private Const RecentProjectsListName As String = "BudgetService_RecentProject"
        ''' <summary>
        ''' Records a project the user can read in the recent list and returns True once
        ''' AddToRecentProjects completes. It stays False when the session check fails, read rights
        ''' are missing or an error is handled.
        ''' </summary>
        <Invoke()>
        Public Function AddToRecentProjects(ProjectID As Integer) As Boolean
            Dim returnAdded As Boolean
            Dim sessionID As String = ""
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD
                    If AppMain.HasRightsToProject(ProjectID, rights, bApp, False) Then
                        Using bq As New ProjectQuery(bApp.DataDB)

                            bq.AddToRecentProjects(ProjectID, RecentProjectsListName)
                            returnAdded = True
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
            Return returnAdded

        End Function

        ''' <summary>
        ''' Loads one project's budget details after the read-rights check, passing the roles XML
        ''' and the IsGalteDoristrator flag to ReturnProjectInfo. Returns Nothing when any check
        ''' fails or an error is handled.
        ''' </summary>
        Public Function GetProjectInfo(ProjectID As Integer) As BudgetProjectInfo
            Dim returnInfo As BudgetProjectInfo = Nothing
            Dim sessionID As String = ""
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD
                    If AppMain.HasRightsToProject(ProjectID, rights, bApp, False) Then
                        Using qb As New BudgetQuery(bApp.DataDB)
                            returnInfo = qb.ReturnProjectInfo(ProjectID, bApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, bApp.TCMDBRoles.IsGalteDoristrator)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return returnInfo


        End Function
        ''' <summary>
        ''' Creates a letter library entry from the given name, ID, type and default flag, then
        ''' assigns it to the project. Both steps run on one BudgetQuery, and the second needs the
        ''' ID of the entry the first creates, so their order cannot change. The caller needs write
        ''' rights on the project.
        ''' </summary>
        Public Function AddToYleLetterLibraryAndProject(ProjectID As Integer, YleLetterLibraryName As String, YleLibraryID As String, LibraryType As LetterLibraryType, SetAsDefault As Boolean) As Boolean
            Dim returnDataInfo As Boolean
            Dim sessionID As String = ""
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE
                    If AppMain.HasRightsToProject(ProjectID, rights, bApp, False) Then
                        ' The query is created outside the Using statement and then handed to it,
                        ' so it is still disposed when the block ends.
                        Dim bq As New BudgetQuery(bApp.DataDB)
                        Dim addedYLL As YleLetterLibrary
                        Using bq
                            addedYLL = bq.AddToYleLetterLibraries(YleLetterLibraryName, YleLibraryID, LibraryType, SetAsDefault)
                            ' The GetChangeTitleComponents setting is passed as changeWithSave,
                            ' together with the session ID and the database user ID.
                            ' SelectYleLetterLibraryToProject below passes the same values.
                            Dim changeWithSave = bApp.Settings.TCMDBSettings.GetChangeTitleComponents
                            returnDataInfo = bq.SelectYleLetterLibraryToProject(sessionID, addedYLL.ID, ProjectID, bApp.DataDB.SourceProperties.UserID, changeWithSave)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            Else
                ' The explicit False covers a failed session check. When rights are missing or an
                ' error is handled, the Boolean also stays at its default False.
                returnDataInfo = False
            End If
            Return returnDataInfo
        End Function

        ''' <summary>
        ''' Assigns an existing letter library to a project with the same write-rights check as the
        ''' second step of AddToYleLetterLibraryAndProject. Returns the result of that assignment,
        ''' or False.
        ''' </summary>
        Public Function SelectYleLetterLibraryToProject(YleLetterLibraryID As Integer, ProjectID As Integer) As Boolean
            Dim returnDataInfo As Boolean
            Dim sessionID As String = ""
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE
                    If AppMain.HasRightsToProject(ProjectID, rights, bApp, False) Then
                        Using bq As New BudgetQuery(bApp.DataDB)
                            Dim changeWithSave = bApp.Settings.TCMDBSettings.GetChangeTitleComponents
                            returnDataInfo = bq.SelectYleLetterLibraryToProject(sessionID, YleLetterLibraryID, ProjectID, bApp.DataDB.SourceProperties.UserID, changeWithSave)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            Else
                returnDataInfo = False
            End If
            Return returnDataInfo
        End Function

        ''' <summary>
        ''' Deletes a project. It is the only operation here that requires at least NormalUser
        ''' rather than RestrictedUser, and it also needs write rights on the project. Being a Sub,
        ''' it returns nothing to the client, even when HandleError deals with a failure.
        ''' </summary>
        <Invoke()>
        Public Sub DeleteProject(ProjectID As Integer)
            Dim sessionID As String = ""
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser), sessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim bApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                    Dim rights As TCMCommonType.Rights.TCMProjectRights = TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE
                    If AppMain.HasRightsToProject(ProjectID, rights, bApp, False) Then
                        Using bq As New BudgetQuery(bApp.DataDB)
                            bq.DeleteProject(ProjectID)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    bApp = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
        End Sub

    End Class

End Namespace
