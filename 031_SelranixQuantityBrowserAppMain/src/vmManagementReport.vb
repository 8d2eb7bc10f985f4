' A view model that loads a budget project, lists its reports for one letter library type, and
' restores each report's last selection and criteria values from isolated storage. It can also
' generate a report and export it through a BudgetContext domain context. Initialize stores the
' IDs and loads the project info. That callback updates the current project, raises ProjectLoaded
' and then loads the reports. Assigning SelectedReport saves the outgoing report's criteria,
' stores the new report ID and fills the new report's criteria. Each remote call is skipped when
' StartLoading returns False, and its callback ends with CompleteLoading after handling and
' marking any error.
Imports System.Linq
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Report
Imports System.Collections.Generic
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA
Imports System.Windows.Input

Public Class vmManagementReport
    Inherits vmBase

#Region "Events"

    ''' <summary>
    ''' Raised only when loading the calculation or responsibility-title lists for a criterion
    ''' fails, just before HandleError; the event args are Nothing.
    ''' </summary>
    Public Event ErrorOccurred As EventHandler(Of EventArgs)
    Protected Sub OnErrorOccurred()
        RaiseEvent ErrorOccurred(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Carries the ProjectInfo just loaded. It is raised after the application's current project
    ''' has been updated and before the reports are requested.
    ''' </summary>
    Public Event ProjectLoaded As EventHandler(Of ProjectLoadedEventArgs)
    Protected Sub OnProjectLoaded()
        RaiseEvent ProjectLoaded(Me, New ProjectLoadedEventArgs(ProjectInfo))
    End Sub


#End Region

#Region "Membervariables"

    ''' <summary>
    ''' These three values come from Initialize and are read when building storage keys and queries
    ''' and when filling fixed criteria.
    ''' </summary>
    Private prProjectLetterLibraryID As Integer
    Private prProjectID As Integer
    ''' <summary>
    ''' Stays Normal until Initialize supplies the real type, so storage keys built earlier would
    ''' use Normal's numeric value.
    ''' </summary>
    Private prLetterLibraryType As LetterLibraryType = LetterLibraryType.Normal
    ''' <summary>
    ''' Holds the first entity returned by the project info query; it stays Nothing until that load
    ''' succeeds.
    ''' </summary>
    Private ProjectInfo As BudgetProjectInfo

#End Region

#Region "Properties"

    ''' <summary>
    ''' False from construction until LoadReports succeeds. A failed report load leaves it False.
    ''' </summary>
    Private _IsInitialized As Boolean
    Public Property IsInitialized() As Boolean
        Get
            Return _IsInitialized
        End Get
        Set(value As Boolean)
            _IsInitialized = value
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(voBApp)
        Me.IsInitialized = False

        ' Each instance gets its own budget connection, used for every query and invoke operation
        ' in this class.
        RIA = _BApp.DataWS.CreateBudgetConnection
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Public entry point that must run before the view model is used. Choosing ExportOptions(0),
    ''' the placeholder, means no export runs until the user picks a real format.
    ''' </summary>
    Public Sub Initialize(ByVal vProjectID As Integer, ByVal vLetterLibraryType As LetterLibraryType, ByVal vProjectLetterLibraryID As Integer)
        Me.prProjectID = vProjectID
        Me.prLetterLibraryType = vLetterLibraryType
        Me.prProjectLetterLibraryID = vProjectLetterLibraryID

        Me.SelectedExportOption = Me.ExportOptions(0)

        Me.Initialize()
    End Sub

    ''' <summary>
    ''' This view model ignores navigation parameters and is set up through Initialize instead;
    ''' CheckParams accepts any parameters.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
    End Sub

    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Return True
    End Function

    Private Sub Initialize()
        Me.LoadProjectInfo(Me.prProjectID, Me.prProjectLetterLibraryID, Me.prLetterLibraryType)
    End Sub

    Private Sub LoadProjectInfo(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        ' Only the project ID is sent to the server. The library ID parameter is not used here,
        ' and the library type is passed on to LoadReports.
        If Not StartLoading() Then Exit Sub
        RIA.Load(RIA.GetProjectInfoQuery(vProjectID),
            Sub(result As LoadOperation(Of BudgetProjectInfo))
                If Not result.HasError Then
                    ' If the query returns no project, the user is sent back to the project list
                    ' and no reports are loaded.
                    If result.AllEntities.Count > 0 Then
                        Me.ProjectInfo = CType(result.AllEntities(0), BudgetProjectInfo)

                        ' CurrentProject is replaced only when the loaded project differs from the
                        ' current one, so the existing object stays in place when they match.
                        If Not Me._BApp.DataWS.IsCurrentProjectSame(Me.ProjectInfo.ProjectID) Then
                            Me._BApp.DataWS.CurrentProject = New ProjectBasicData With {.ProjectID = Me.ProjectInfo.ProjectID, .ProjectNumber = Me.ProjectInfo.ProjectNumber, .Version = Me.ProjectInfo.Version, .Name = Me.ProjectInfo.Name}
                        End If

                        Me.OnProjectLoaded()

                        ' Reports are requested from inside this callback, so they are never
                        ' loaded without a project. This call starts before this callback's own
                        ' CompleteLoading runs.
                        Me.LoadReports(vLetterLibraryType)
                    Else
                        Navigator.OnShowProjects()
                    End If
                Else
                    ' A failed project load reports the error, marks it handled so the domain
                    ' context does not throw, and returns to the project list.
                    MyBase.HandleError(result.Error, My.Resources.ProdStrings.Title)
                    result.MarkErrorAsHandled()
                    Navigator.OnShowProjects()
                End If
                Me.CompleteLoading()
            End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' Load all the reports for the project.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadReports(ByVal vLetterLibraryType As LetterLibraryType)
        If Not StartLoading() Then Exit Sub
        ' The report list depends on the library type and the client's selected language, not on
        ' the project.
        RIA.Load(RIA.GetReportsQuery(vLetterLibraryType, _BApp.SettingsClientSide.SelectedLanguage),
            Sub(result As LoadOperation(Of ReportInfo))
                If Not result.HasError Then
                    'Make sure that only Reports arrive from the LoadOperation<>.
                    Reports = (From p As Entity In result.AllEntities Where p.GetType Is GetType(ReportInfo)).Cast(Of ReportInfo).ToArray

                    ' Reads the last chosen report ID for this project and type. For project 42
                    ' with a type value of 1, the key is "_42_1_SelectedReportID" in the
                    ' "vmManagementReport" section, with "" as the default.
                    Dim strSelectedReport As String = CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.GetValue(Of String)("vmManagementReport", Me.GetIsolatedStorageKeyAddition & "SelectedReportID", "")

                    ' If the stored ID no longer matches any report, FirstOrDefault yields Nothing
                    ' and the next line falls back to the first report. If the list is empty,
                    ' SelectedReport stays Nothing. Each assignment runs the SelectedReport
                    ' setter, which saves, persists and loads filters.
                    If Not String.IsNullOrEmpty(strSelectedReport) Then SelectedReport = Reports.FirstOrDefault(Function(r) r.ReportID = strSelectedReport)

                    'If that didn't work we'll set the first report in the list as selected..
                    If SelectedReport Is Nothing Then SelectedReport = Reports.FirstOrDefault

                    Me.IsInitialized = True

                Else
                    Me.HandleError(result.Error, My.Resources.ProdStrings.Title)
                    result.MarkErrorAsHandled()
                End If

                Me.CompleteLoading()
            End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' Load all the Reports
    ''' </summary>
    Private _Reports As IEnumerable(Of ReportInfo)
    ''' <summary>
    ''' Holds an array of only the ReportInfo entities returned by the last report load.
    ''' </summary>
    Public Property Reports() As IEnumerable(Of ReportInfo)
        Get
            Return _Reports
        End Get
        Set(value As IEnumerable(Of ReportInfo))
            SetValueAndNotify(_Reports, value, "Reports")
        End Set
    End Property

    ''' <summary>
    ''' Selected Report is about to change.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event SelectedReportChanging As EventHandler(Of SBSingleValueEventArgs(Of ReportInfo))
    ''' <summary>
    ''' Receives the report being replaced, not the incoming one, and is raised before its criteria
    ''' are saved.
    ''' </summary>
    Protected Sub OnSelectedReportChanging(ByVal voRpt As ReportInfo)
        RaiseEvent SelectedReportChanging(Me, New SBSingleValueEventArgs(Of ReportInfo)(voRpt))
    End Sub

    Private _SelectedReport As ReportInfo
    ''' <summary>
    ''' Get or set the Selected Report.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedReport() As ReportInfo
        Get
            Return _SelectedReport
        End Get
        Set(value As ReportInfo)
            ' The outgoing report's criteria are written to storage before the field changes, so
            ' values the user edited are kept. The ID is persisted and the filters are loaded only
            ' when the value actually changed and is not Nothing.
            Me.OnSelectedReportChanging(Me._SelectedReport)
            Me.SaveCriteriasToStorage(Me._SelectedReport)
            If SetValueAndNotify(_SelectedReport, value, "SelectedReport") Then
                If value IsNot Nothing Then
                    CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.SetValue(Of String)("vmManagementReport", Me.GetIsolatedStorageKeyAddition & "SelectedReportID", value.ReportID)

                    LoadReportFilters(value)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saves the current criteria first, so the stored values match what is about to be printed.
    ''' </summary>
    Public Function GetReportForPrinting() As ReportInfo
        SaveCriteriasToStorage(Me.SelectedReport)
        Return Me.SelectedReport
    End Function

    ''' <summary>
    ''' Unlike the one-argument overload, this one takes the format string directly without
    ''' comparing it to the placeholder. On success it raises ReportExported instead of
    ''' ReportExportCompleted.
    ''' </summary>
    Public Sub ExportReport(report As GeneratedReport, exportType As String)
        If Not StartLoading() Then Exit Sub
        RIA.ExportReport(report, exportType,
                         Sub(result As InvokeOperation(Of RemoteFileInfo))
                             If Not result.HasError Then

                                 OnReportExported(result.Value)

                             Else
                                 Me.HandleError(result.Error, My.Resources.ProdStrings.Title)
                                 result.MarkErrorAsHandled()
                             End If
                             Me.CompleteLoading()
                         End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' Hidden criteria are skipped because LoadReportFilters always resets them to their
    ''' DefaultValue. Passing Nothing does nothing.
    ''' </summary>
    Public Sub SaveCriteriasToStorage(voRpt As ReportInfo)
        If voRpt IsNot Nothing Then
            For Each ctr As ReportCriteria In (From c As ReportCriteria In voRpt.CriteriaList Where c.CriteriaType <> CriteriaType.Hidden)
                CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.SetValue(Of String)("vmManagementReport", GetReportCriteriaIsolatedStorageKey(ctr), ctr.UserValue)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Scopes stored values to one project and library type. Project 42 with a type value of 1
    ''' gives "_42_1_".
    ''' </summary>
    Private Function GetIsolatedStorageKeyAddition() As String
        Return "_" & Me.prProjectID.ToString & "_" & CInt(Me.prLetterLibraryType).ToString & "_"
    End Function

    ''' <summary>
    ''' Gives keys such as "ReportCriteria_42_1_cidProjectID", so a criterion ID is shared by every
    ''' report of the same project and type. cidLetterCode is the exception: appending the report
    ''' ID, as in "ReportCriteria_42_1_cidLetterCode_R7", keeps letter codes separate per report.
    ''' </summary>
    Private Function GetReportCriteriaIsolatedStorageKey(criteria As ReportCriteria) As String
        Dim key As String = "ReportCriteria" & GetIsolatedStorageKeyAddition() & criteria.ReportCriteriaID
        If criteria.ReportCriteriaID = "cidLetterCode" Then
            key += "_" & criteria.ReportID
        End If
        Return key
    End Function

    ''' <summary>
    ''' Fills each criterion's UserValue. For the calculation and responsibility-title criteria, the
    ''' stored value is applied only inside the callback, after the matching list has arrived.
    ''' Project and library IDs always come from the fields, never from storage.
    ''' </summary>
    Private Sub LoadReportFilters(ByVal report As ReportInfo)
        If report IsNot Nothing Then

            For Each c As ReportCriteria In report.CriteriaList
                Select Case c.ReportCriteriaID
                    Case "cidCalculationCode"
                        'Populate the ProjectCalculations LIst with the db Response.
                        If StartLoading() Then
                            RIA.Load(RIA.GetProjectCalculationsQuery(Me.prProjectID),
                                Sub(result As LoadOperation(Of ProjectCalculation))
                                    If Not result.HasError Then
                                        Me.ProjectCalculations = (From p As ProjectCalculation In result.AllEntities).ToArray
                                        ' The closure captures the loop variable c, so the stored
                                        ' value lands on this criterion even though the loop has
                                        ' finished by the time the callback runs.
                                        c.UserValue = CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.GetValue(Of String)("vmManagementReport", Me.GetReportCriteriaIsolatedStorageKey(c), "")

                                    Else
                                        Me.ProjectCalculations = Nothing
                                        Me.OnErrorOccurred()
                                        Me.HandleError(result.Error, My.Resources.ProdStrings.Title)
                                        result.MarkErrorAsHandled()
                                    End If

                                    Me.CompleteLoading()
                                End Sub, Nothing)
                        End If

                    Case "cidLetterLibraryID"
                        c.UserValue = Me.prProjectLetterLibraryID.ToString

                    Case "cidProjectID"
                        c.UserValue = Me.prProjectID.ToString

                    Case "cidResponsibilityTitle"
                        'Populate the ResponsibilityTitles List with db response.
                        If StartLoading() Then
                            RIA.Load(RIA.GetResponsibilityTitlesQuery(Me.prProjectLetterLibraryID),
                                Sub(result As LoadOperation(Of ResponsibilityTitleBasic))
                                    If Not result.HasError Then
                                        Me.ResponsibilityTitles = (From r As ResponsibilityTitleBasic In result.AllEntities).ToArray
                                        c.UserValue = CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.GetValue(Of String)("vmManagementReport", Me.GetReportCriteriaIsolatedStorageKey(c), "")

                                    Else
                                        Me.ResponsibilityTitles = Nothing
                                        Me.OnErrorOccurred()
                                        Me.HandleError(result.Error, My.Resources.ProdStrings.Title)
                                        result.MarkErrorAsHandled()
                                    End If

                                    Me.CompleteLoading()
                                End Sub, Nothing)
                        End If

                    Case "cidLetterCode"
                        ' When the default asks for the selected task and letter codes have been
                        ' set, they are sorted and joined; for example, {"B","A"} becomes "A,B".
                        ' The result is stored right away. Otherwise the last stored value for
                        ' this report is restored.
                        If c.DefaultValue = "%SelectedTask%" AndAlso Me.SelectedLetterCodes IsNot Nothing Then
                            'Get records from SelectedTaskIDs List to bind to Response.
                            c.UserValue = String.Join(",", (From s In Me.SelectedLetterCodes Order By s Ascending))
                            CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.SetValue(Of String)("vmManagementReport", Me.GetReportCriteriaIsolatedStorageKey(c), c.UserValue)
                        Else
                            c.UserValue = CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.GetValue(Of String)("vmManagementReport", Me.GetReportCriteriaIsolatedStorageKey(c), "")
                        End If

                    Case Else
                        ' Hidden criteria always take their default and are never read from
                        ' storage.
                        If c.CriteriaType = CriteriaType.Hidden Then
                            c.UserValue = c.DefaultValue
                        Else
                            c.UserValue = CType(_BApp.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.GetValue(Of String)("vmManagementReport", Me.GetReportCriteriaIsolatedStorageKey(c), "")
                        End If

                End Select
            Next

        End If
    End Sub

    ''' <summary>
    ''' Load List of Responsibility Titles that this ReportCriteria will be bound to.
    ''' </summary>
    Private _ResponsibilityTitles As IEnumerable(Of ResponsibilityTitleBasic)
    ''' <summary>
    ''' Each item's Code is upper-cased in place before change notification. Nothing is accepted and
    ''' simply clears the list.
    ''' </summary>
    Public Property ResponsibilityTitles() As IEnumerable(Of ResponsibilityTitleBasic)
        Get
            Return _ResponsibilityTitles
        End Get
        Set(value As IEnumerable(Of ResponsibilityTitleBasic))
            If value IsNot Nothing Then
                For Each r In value
                    r.Code = r.Code.ToUpper
                Next
            End If
            SetValueAndNotify(_ResponsibilityTitles, value, "ResponsibilityTitles")
        End Set
    End Property

    Private _ProjectCalculations As IEnumerable(Of ProjectCalculation)
    ''' <summary>
    ''' List of Project Caclulations that this REportCriteria will be bound to.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ProjectCalculations() As IEnumerable(Of ProjectCalculation)
        Get
            Return _ProjectCalculations
        End Get
        Set(value As IEnumerable(Of ProjectCalculation))
            ' Each item's Code is upper-cased in place before the list is published, as with
            ' ResponsibilityTitles.
            If value IsNot Nothing Then
                For Each r In value
                    r.Code = r.Code.ToUpper
                Next
            End If
            SetValueAndNotify(_ProjectCalculations, value, "ProjectCalculations")
        End Set
    End Property

#End Region

#Region "Commands"

    Public Const Separator As Char = ","c

    Private _RIA As BudgetContext
    ''' <summary>
    ''' Set once in the constructor. Change notification is raised through SetValueAndNotify like
    ''' the other bindable properties.
    ''' </summary>
    Public Property RIA() As BudgetContext
        Get
            Return _RIA
        End Get
        Set(value As BudgetContext)
            SetValueAndNotify(_RIA, value, "RIA")
        End Set
    End Property

    Public Event ReportExported As EventHandler(Of SBSingleValueEventArgs(Of RemoteFileInfo))

    Protected Sub OnReportExported(ByVal file As RemoteFileInfo)
        RaiseEvent ReportExported(Me, New SBSingleValueEventArgs(Of RemoteFileInfo)(file))
    End Sub

    ''' <summary>
    ''' Created lazily on first access. The lambda reads SelectedReport when the command executes,
    ''' not when it is created.
    ''' </summary>
    Public ReadOnly Property PrintCommand As ICommand
        Get
            If _PrintCommand Is Nothing Then _PrintCommand = New RelayCommand(Sub() InitializeReport(SelectedReport))
            Return _PrintCommand
        End Get
    End Property
    Private Property _PrintCommand As ICommand

    Public ReadOnly Property ExportCommand As ICommand
        Get
            ' Goes through the one-argument ExportReport, so it uses SelectedExportOption and does
            ' nothing while the placeholder is selected.
            If _ExportCommand Is Nothing Then _ExportCommand = New RelayCommand(Sub() ExportReport(GeneratedReport))
            Return _ExportCommand
        End Get
    End Property
    Private Property _ExportCommand As ICommand

    ''' <summary>
    ''' Initialize a report to be generated.
    ''' </summary>
    ''' <param name="voReportInfo"></param>
    ''' <remarks></remarks>
    Public Sub InitializeReport(voReportInfo As ReportInfo)
        ' ReportPrintStarting is raised and the criteria are saved even when voReportInfo is
        ' Nothing or loading is refused. SaveCriteriasToStorage ignores Nothing.
        Me.OnReportPrintStarting(voReportInfo)

        SaveCriteriasToStorage(voReportInfo)

        If voReportInfo Is Nothing OrElse Not StartLoading() Then Exit Sub

        ' A list copy of the current criteria values is sent to the server along with the report.
        RIA.PrintReport(voReportInfo, voReportInfo.CriteriaList.ToList,
            Sub(result As InvokeOperation(Of GeneratedReport))
                If Not result.HasError Then
                    ' Stored before ReportPrintCompleted is raised, so handlers and ExportCommand
                    ' can read GeneratedReport at once.
                    Me.GeneratedReport = result.Value
                    Me.OnReportPrintCompleted(Me.GeneratedReport)
                Else
                    Me.HandleError(result.Error, My.Resources.ProdStrings.Title)
                    result.MarkErrorAsHandled()
                End If
                Me.CompleteLoading()
            End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' Export the generated report.
    ''' </summary>
    Public Sub ExportReport(voReport As GeneratedReport)

        'Return if no SelectedExportOption is chosen.
        If SelectedExportOption = Me.ExportOptions(0) Then Exit Sub

        ' voReport is passed straight to the server here; only the format choice is checked before
        ' this line.
        If Not StartLoading() Then Exit Sub

        ' The selected option string, "PDF" or "Excel", is sent as the export type.
        RIA.ExportReport(voReport, SelectedExportOption,
                         Sub(result As InvokeOperation(Of RemoteFileInfo))
                             If Not result.HasError Then

                                 ' On success handlers receive the server's file info through
                                 ' ReportExportCompleted; on failure no completion event is
                                 ' raised.
                                 Me.OnReportExportCompleted(result.Value)

                             Else
                                 Me.HandleError(result.Error, My.Resources.ProdStrings.Title)
                                 result.MarkErrorAsHandled()
                             End If
                             Me.CompleteLoading()
                         End Sub, Nothing)
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised at the start of InitializeReport, before any check, so the report argument may be
    ''' Nothing.
    ''' </summary>
    Public Event ReportPrintStarting As EventHandler(Of SBSingleValueEventArgs(Of ReportInfo))

    Protected Sub OnReportPrintStarting(rpt As ReportInfo)
        RaiseEvent ReportPrintStarting(Me, New SBSingleValueEventArgs(Of ReportInfo)(rpt))
    End Sub

    Public Event ReportPrintCompleted As EventHandler(Of SBSingleValueEventArgs(Of GeneratedReport))

    Protected Sub OnReportPrintCompleted(rpt As GeneratedReport)
        RaiseEvent ReportPrintCompleted(Me, New SBSingleValueEventArgs(Of GeneratedReport)(rpt))
    End Sub

    Public Event ReportExportCompleted As EventHandler(Of SBSingleValueEventArgs(Of RemoteFileInfo))

    Protected Sub OnReportExportCompleted(file As RemoteFileInfo)
        RaiseEvent ReportExportCompleted(Me, New SBSingleValueEventArgs(Of RemoteFileInfo)(file))
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Report has been generated and is ready for viewing in the client.
    ''' </summary>
    ''' <remarks></remarks>
    Private _GeneratedReport As GeneratedReport
    ''' <summary>
    ''' Set only by a successful InitializeReport, and read by ExportCommand as the report to
    ''' export.
    ''' </summary>
    Public Property GeneratedReport() As GeneratedReport
        Get
            Return _GeneratedReport
        End Get
        Set(value As GeneratedReport)
            SetValueAndNotify(_GeneratedReport, value, "GeneratedReport")
        End Set
    End Property

    ''' <summary>
    ''' List of Report Export Options for user convenience
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ExportOptions() As IEnumerable(Of String)
        Get
            ' A new array is built on each read. The placeholder is compared by string value, so
            ' comparisons against index 0 still hold.
            Return (New String() {My.Resources.ProdStrings.ExportOptionsChoose, "PDF", "Excel"})
        End Get
    End Property

    ''' <summary>
    ''' The Export option that the user chose.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _SelectedExportOption As String
    Public Property SelectedExportOption() As String
        Get
            Return _SelectedExportOption
        End Get
        Set(value As String)
            ' Holds the chosen format string, which starts as the placeholder from Initialize.
            SetValueAndNotify(_SelectedExportOption, value, "SelectedExportOption")
        End Set
    End Property

    Private _SelectedLetterCodes As IEnumerable(Of String)
    ''' <summary>
    ''' Every assignment, including the same value, re-runs LoadReportFilters on the current report.
    ''' That restarts both list loads and rewrites the letter code value.
    ''' </summary>
    Public Property SelectedLetterCodes() As IEnumerable(Of String)
        Get
            Return Me._SelectedLetterCodes
        End Get
        Set(value As IEnumerable(Of String))
            Me._SelectedLetterCodes = value
            LoadReportFilters(SelectedReport)
        End Set
    End Property

#End Region

End Class
