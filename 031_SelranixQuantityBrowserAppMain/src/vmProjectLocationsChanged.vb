' A page view model that reads a project ID and a project letter library ID from the navigation
' parameters, loads the project's info and then fetches a base64 planner schedule document from
' the budget service. The user may pick a target file through a save dialog, which supplies both
' an open stream and a path, and write the decoded document to it. Continue deletes the planner
' data on the server and then opens schedule management. Cancel returns to the project. Both ask
' for confirmation when a path is chosen but nothing has been written yet. SaveFileStream and
' FilePath are set and cleared together, and FilePath drives whether SaveCommand can execute.
Imports Selranix.QuantityBrowser.Server.RIA
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports System.ServiceModel.DomainServices.Client
Imports BudgProjIn = Selranix.QuantityBrowser.Server.Model.BudgetProjectInfo
Imports System.IO
Imports System.Windows
Imports Talnotec.Silverlight.ui.BoundController

Public Class vmProjectLocationsChanged
    Inherits vmPageBase

#Region "Fields"

    ''' <summary>
    ''' Set only by CheckParams. Used for the project info load, the planner document request and
    ''' all navigation targets.
    ''' </summary>
    Protected Property ProjectID As Integer

    ''' <summary>
    ''' Set only by CheckParams. Passed to the server-side delete and to schedule management.
    ''' </summary>
    Protected Property ProjectLetterLibraryID As Integer

    ''' <summary>
    ''' Set only after a successful write. Once true, Continue and Cancel no longer ask before
    ''' leaving.
    ''' </summary>
    Protected Property FileSaved As Boolean

    ''' <summary>
    ''' Base64 text from the server. It stays unset when the server returns an empty value, which
    ''' keeps SaveCommand disabled.
    ''' </summary>
    Protected Property PlannerDocument As String

    Protected Property BudgetProjectInfo As BudgProjIn

    ''' <summary>
    ''' Owned by this view model. It is disposed by ClearFileInformation and by Dispose, and
    ''' replaced whenever the dialog returns a new selection.
    ''' </summary>
    Private Property SaveFileStream As Stream

#End Region

#Region "Constructor"

    Public Sub New(voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.ProjectLocationSnapshotChanged_Title, voBApp)
        ' One budget context per view model. Every load and delete below goes through it.
        Me.RIA = _BApp.DataWS.CreateBudgetConnection()
        WireCommands()
    End Sub

    Private Sub WireCommands()
        ContinueCommand = New RelayCommand(AddressOf [Continue])
        CancelCommand = New RelayCommand(AddressOf Cancel)
        ' The can-execute check is re-evaluated whenever FilePath changes, through the FilePath
        ' setter.
        SaveCommand = New RelayCommand(AddressOf SavePlannerDocument, AddressOf CanSavePlannerDocument)
        _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects())
        _BreadCrumb2Command = New RelayCommand(AddressOf NavigateBackToProject)
        ShowSaveFileDialogCommand = New RelayCommand(AddressOf ShowSaveFileDialogAndSetFileInformation)
    End Sub
#End Region

#Region "Continue"

    ''' <summary>
    ''' Deletion starts only when nothing unsaved is at stake or the user agrees. Navigation happens
    ''' only in the success callback of the delete.
    ''' </summary>
    Protected Overridable Sub [Continue]()
        If CanContinue() Then
            DeletePlannerData(Sub() NavigateForwardToScheduleManagement())
        End If
    End Sub

    ''' <summary>
    ''' Returns true without asking when no path is chosen or the file is already saved. Otherwise
    ''' it returns the user's answer.
    ''' </summary>
    Private Function CanContinue() As Boolean
        Dim result As Boolean = True
        If IsFilePathGiven() AndAlso Not FileSaved Then
            result = AskContinueWithoutSaving(ActionType.Continue)
        End If
        Return result
    End Function

    Private Function IsFilePathGiven() As Boolean
        Return Not String.IsNullOrWhiteSpace(FilePath)
    End Function

    ''' <summary>
    ''' result is preset to Cancel, so unless the navigator reports OK the answer counts as a
    ''' refusal.
    ''' </summary>
    Private Function AskContinueWithoutSaving(actionType As ActionType) As Boolean
        Dim s As String = ""
        Dim result As MessageBoxResult = MessageBoxResult.Cancel
        Select Case actionType
            Case ActionType.Continue
                s = My.Resources.ProdStrings.String111
            Case ActionType.Cancel
                s = My.Resources.ProdStrings.String112
        End Select
        Navigator.OnShowMessageWithResult(s, My.Resources.ProdStrings.Title, result)
        Return result = MessageBoxResult.OK
    End Function

    ''' <summary>
    ''' If StartLoading returns false, no request is sent and the callback never runs.
    ''' CompleteLoading runs in both branches, pairing with StartLoading. Marking the error handled
    ''' keeps the RIA operation from rethrowing it.
    ''' </summary>
    Private Sub DeletePlannerData(callback As Action)
        If StartLoading() Then
            RIA.DeletePlannerData(ProjectLetterLibraryID, Sub(result)
                                                              If Not result.HasError Then
                                                                  callback()
                                                              Else
                                                                  MyBase.HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                                  result.MarkErrorAsHandled()
                                                              End If
                                                              CompleteLoading()
                                                          End Sub, Nothing)
        End If
    End Sub

#End Region

#Region "SavePlannerDocument"

    ''' <summary>
    ''' Decodes the whole document and writes it in one call to the stream chosen in the dialog. On
    ''' success and on failure the stream is disposed and the path cleared, so another save needs a
    ''' new dialog selection. Clearing the path also disables SaveCommand.
    ''' </summary>
    Protected Overridable Sub SavePlannerDocument()
        Try
            Dim b() As Byte = System.Convert.FromBase64String(PlannerDocument)
            SaveFileStream.Write(b, 0, b.Length)
            SaveFileStream.Flush()
            FileSaved = True
            ClearFileInformation()
            Navigator.OnShowMessage(My.Resources.ProdStrings.String109, My.Resources.ProdStrings.Title)
        Catch ex As Exception
            MyBase.HandleError(ex, My.Resources.ProdStrings.Title)
            ClearFileInformation()
        End Try
    End Sub

    ''' <summary>
    ''' All three must hold. For example, a chosen file with an empty server document leaves saving
    ''' disabled.
    ''' </summary>
    Protected Function CanSavePlannerDocument() As Boolean
        Return IsFilePathGiven() AndAlso SaveFileStream IsNot Nothing AndAlso Not String.IsNullOrEmpty(PlannerDocument)
    End Function

    ''' <summary>
    ''' Relies on BudgetProjectInfo having been loaded, because its Name is the suggested file name.
    ''' A Nothing result, such as a cancelled dialog, keeps any earlier selection. Otherwise the
    ''' earlier stream is disposed before it is replaced.
    ''' </summary>
    Protected Overridable Sub ShowSaveFileDialogAndSetFileInformation()
        Dim saveResult = Navigator.OnShowSaveFileDialog("plr", BudgetProjectInfo.Name, My.Resources.ProdStrings.String110 & " (*.plr) | *.plr")
        If saveResult IsNot Nothing Then
            ClearFileInformation()
            SaveFileStream = saveResult.SaveFileStream
            FilePath = saveResult.FilePath
        End If
    End Sub

    Private Sub ClearFileInformation()
        ' Dispose first, then drop the reference, so a replaced stream is never left open.
        If SaveFileStream IsNot Nothing Then
            SaveFileStream.Dispose()
            SaveFileStream = Nothing
        End If
        ' Goes through the FilePath setter, which notifies the view and refreshes SaveCommand.
        FilePath = String.Empty
    End Sub

#End Region

#Region "Cancel"

    ''' <summary>
    ''' Uses the same unsaved-file check as Continue, but with its own prompt text, and makes no
    ''' server call.
    ''' </summary>
    Protected Overridable Sub Cancel()
        Dim result As Boolean = True
        If IsFilePathGiven() AndAlso Not FileSaved Then
            result = AskContinueWithoutSaving(ActionType.Cancel)
        End If
        If result Then
            NavigateBackToProject()
        End If
    End Sub

#End Region

#Region "RIA Context"

    Private Property RIA As BudgetContext

#End Region

#Region "Binding Properties"

    Public Property FilePath As String
        Get
            Return _FilePath
        End Get
        Set(ByVal value As String)
            ' Besides the change notification, the callback refreshes SaveCommand, because
            ' CanSavePlannerDocument depends on FilePath.
            SetValueAndNotify(_FilePath, value, "FilePath", Sub() SaveCommand.RaiseCanExecuteChanged())
        End Set
    End Property
    Private _FilePath As String

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' When either parameter is missing or unparsable, the page falls back to the projects list.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowProjects()
        End If
    End Sub

    ''' <summary>
    ''' LoadProjectInfo runs only if CheckCalculateLetterValues invokes the callback it is given.
    ''' </summary>
    Private Sub Initialize()
        CheckCalculateLetterValues(ProjectLetterLibraryID, Sub()
                                                               LoadProjectInfo()
                                                           End Sub)
    End Sub

    ''' <summary>
    ''' Takes the first returned entity. An empty result or an error sends the user back to the
    ''' projects list. The planner document request starts inside this callback, before this load's
    ''' CompleteLoading runs.
    ''' </summary>
    Private Sub LoadProjectInfo()
        If StartLoading Then
            RIA.Load(RIA.GetProjectInfoQuery(ProjectID), Sub(result)
                                                             If Not result.HasError Then
                                                                 If result.AllEntities.Count > 0 Then
                                                                     BudgetProjectInfo = result.AllEntities.Cast(Of BudgProjIn)().First()
                                                                     ' set CurrentProject Data if not allready set
                                                                     If Not _BApp.DataWS.IsCurrentProjectSame(BudgetProjectInfo.ProjectID) Then
                                                                         _BApp.DataWS.CurrentProject = New Selranix.QuantityBrowser.Server.Model.ProjectBasicData With {.ProjectID = BudgetProjectInfo.ProjectID,
                                                                                                                                        .ProjectNumber = BudgetProjectInfo.ProjectNumber,
                                                                                                                                        .Version = BudgetProjectInfo.Version,
                                                                                                                                        .Name = BudgetProjectInfo.Name}
                                                                     End If
                                                                     BreadCrumb1Text = My.Resources.ProdStrings.String21
                                                                     BreadCrumb2Text = ProjectHelper.ReturnProjectNameForHeader(_BApp.DataWS.CurrentProject, 50)

                                                                     'continue with get Planner Document
                                                                     GetPlannerDocument()
                                                                 Else
                                                                     Navigator.OnShowProjects()
                                                                 End If
                                                             Else
                                                                 HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                                 result.MarkErrorAsHandled()
                                                                 Navigator.OnShowProjects()
                                                             End If
                                                             CompleteLoading()
                                                         End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' An empty value leaves PlannerDocument unset and IsSavingEnabled unchanged. An error is
    ''' reported and marked handled, without navigating away.
    ''' </summary>
    Private Sub GetPlannerDocument()
        If StartLoading Then
            RIA.GetPlannerScheduleDocument(ProjectID, Sub(result)
                                                          If Not result.HasError Then
                                                              If Not String.IsNullOrEmpty(result.Value) Then
                                                                  PlannerDocument = result.Value
                                                                  IsSavingEnabled = True
                                                              Else
                                                                  'no planner data available in Budget => do nothing
                                                              End If
                                                          Else
                                                              HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                              result.MarkErrorAsHandled()
                                                          End If
                                                          CompleteLoading()
                                                      End Sub, Nothing)

        End If
    End Sub

    ''' <summary>
    ''' AndAlso short-circuits, so the library ID is not parsed when the project ID fails. The
    ''' fields are assigned only when both parse.
    ''' </summary>
    Protected Overrides Function CheckParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean
        Dim result As Boolean
        Dim parsedProjectID As Integer = 0
        Dim projectLettLibID As Integer = 0

        If NavigationConsts.CommonParams.TryParseProjectID(voParams, parsedProjectID) AndAlso
           NavigationConsts.ProductionParams.TryParseProjectLetterLibraryID(voParams, projectLettLibID) Then
            'params ok, store
            Me.ProjectID = parsedProjectID
            Me.ProjectLetterLibraryID = projectLettLibID

            result = True
        Else
            'params not ok
            result = False
        End If
        Return result
    End Function

#End Region

#Region "Navigation"

    Private Sub NavigateBackToProject()
        Navigator.OnShowProject(ProjectID)
    End Sub

    Private Sub NavigateForwardToScheduleManagement()
        Navigator.OnShowScheduleManagement(ProjectID, ProjectLetterLibraryID)
    End Sub

#End Region

#Region "Commands"

    Public Property CancelCommand As RelayCommand
        Get
            Return _CancelCommand
        End Get
        Private Set(value As RelayCommand)
            _CancelCommand = value
        End Set
    End Property
    Private _CancelCommand As RelayCommand

    Public Property ContinueCommand As RelayCommand
        Get
            Return _ContinueCommand
        End Get
        Private Set(value As RelayCommand)
            _ContinueCommand = value
        End Set
    End Property
    Private _ContinueCommand As RelayCommand

    Public Property SaveCommand As RelayCommand
        Get
            Return _SaveCommand
        End Get
        Private Set(value As RelayCommand)
            _SaveCommand = value
        End Set
    End Property
    Private _SaveCommand As RelayCommand

    Public Property ShowSaveFileDialogCommand As RelayCommand
        Get
            Return _ShowSaveFileDialogCommand
        End Get
        Private Set(value As RelayCommand)
            _ShowSaveFileDialogCommand = value
        End Set
    End Property
    Private _ShowSaveFileDialogCommand As RelayCommand

#End Region

#Region "property IsSavingEnabled"

    Public Property IsSavingEnabled As Boolean
        Get
            Return _IsSavingEnabled
        End Get
        Set(value As Boolean)
            SetValueAndNotify(_IsSavingEnabled, value, "IsSavingEnabled")
        End Set
    End Property
    Private _IsSavingEnabled As Boolean

#End Region

#Region "IDisposable"

    ''' <summary>
    ''' Releases a stream that was chosen in the dialog but never written, before the base class
    ''' disposal runs.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If Me.SaveFileStream IsNot Nothing Then
            Me.SaveFileStream.Dispose()
            Me.SaveFileStream = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Selects the confirmation text shown by AskContinueWithoutSaving.
    ''' </summary>
    Private Enum ActionType
        [Continue]
        [Cancel]
    End Enum
End Class
