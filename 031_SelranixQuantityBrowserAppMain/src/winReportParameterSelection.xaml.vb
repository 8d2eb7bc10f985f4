' Report-parameter dialog that follows a management-report view model held in its DataContext.
' SetDataContext unhooks the old view model's events, assigns the new object, then hooks the new
' one, so handlers never stay on a replaced view model. When the selected report is about to
' change or printing starts, the parameter input control first copies its UI values into the
' report criteria. When a project loads, the header gets the current project name.
Imports System.Windows
Imports System.Windows.Input
Imports Infragistics.Controls.Interactions
Imports Selranix.QuantityBrowser.Server.Report

Partial Public Class winReportParameterSelection
   Inherits XamDialogWindow

   Public Shared ReadOnly PrintCommandProperty As DependencyProperty = DependencyProperty.Register("PrintCommand", GetType(ICommand), GetType(winReportParameterSelection), New PropertyMetadata(Nothing))

   Public ReadOnly Property ViewModel As vmManagementReport
      Get
         ' TryCast gives Nothing for any other DataContext type, and then InitializeVM and
         ' TerminateVM skip their work.
         Return TryCast(DataContext, vmManagementReport)
      End Get

   End Property

   Public Sub New()

      ' This call is required by the designer.
      Me.InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      Me.Header = My.Resources.ProdStrings.BudgetManagement_cmdReports_Tooltip
   End Sub

   ''' <summary>
   ''' TerminateVM must run before the assignment, because ViewModel reads DataContext and would
   ''' otherwise return the new object, leaving the old handlers attached.
   ''' </summary>
   Public Sub SetDataContext(obj As Object)
      TerminateVM()
      DataContext = obj
      InitializeVM()
   End Sub


   Private Sub InitializeVM()
      If (Not ViewModel Is Nothing) Then
         AddHandler ViewModel.ProjectLoaded, AddressOf VM_ProjectLoaded
         AddHandler ViewModel.SelectedReportChanging, AddressOf VM_SelectedReportChanging
         AddHandler ViewModel.ReportPrintStarting, AddressOf VM_ReportPrintStarting
      End If
   End Sub

   Private Sub TerminateVM()
      If (Not ViewModel Is Nothing) Then
         RemoveHandler ViewModel.ProjectLoaded, AddressOf VM_ProjectLoaded
         RemoveHandler ViewModel.SelectedReportChanging, AddressOf VM_SelectedReportChanging
         RemoveHandler ViewModel.ReportPrintStarting, AddressOf VM_ReportPrintStarting
      End If
   End Sub

   Public Property PrintCommand As ICommand
      Get
         Return GetValue(PrintCommandProperty)
      End Get
      Set(ByVal value As ICommand)
         SetValue(PrintCommandProperty, value)
      End Set
   End Property

   Private Sub VM_ProjectLoaded(sender As Object, e As ProjectLoadedEventArgs)
      ' The project is read from the application's bus, not from the event arguments.
      Me.Header = My.Resources.ProdStrings.BudgetManagement_cmdReports_Tooltip & " " & ProjectHelper.ReturnProjectNameForHeader(clsApp.QBApp.QBAppBus.DataWS.CurrentProject, 100)
   End Sub

   Private Sub VM_SelectedReportChanging(sender As Object, e As SBSingleValueEventArgs(Of ReportInfo))
      Me.ctlReportParameterInput.FillReportCriteriasByUIValues()
   End Sub

   Private Sub VM_ReportPrintStarting(sender As Object, e As SBSingleValueEventArgs(Of ReportInfo))
      Me.ctlReportParameterInput.FillReportCriteriasByUIValues()
   End Sub

End Class
