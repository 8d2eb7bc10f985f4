' Dialog that displays a report that has already been generated. It subscribes to the
' print-completed event of a management-report view model and loads the returned bytes into the
' viewer as an RDF document. SetDataContext swaps the view model in a fixed order: it unhooks the
' old one, assigns the new context, then hooks the new one.
Imports System.Windows
Imports System.Windows.Input
Imports Infragistics.Controls.Interactions
Imports Selranix.QuantityBrowser.Server.Report

Partial Public Class winReportViewerAR12
   Inherits XamDialogWindow

   ''' <summary>
   ''' A bindable command slot with a default of Nothing, read and written through the ExportCommand
   ''' property.
   ''' </summary>
   Public Shared ReadOnly ExportCommandProperty As DependencyProperty = DependencyProperty.Register("ExportCommand", GetType(ICommand), GetType(winReportViewerAR12), New PropertyMetadata(Nothing))

   Public ReadOnly Property ViewModel As vmManagementReport
      Get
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
   ''' Unhooking must come before the assignment, since ViewModel reads the current DataContext.
   ''' </summary>
   Public Sub SetDataContext(obj As Object)
      TerminateVM()
      DataContext = obj
      InitializeVM()

   End Sub

   Private Sub InitializeVM()
      If (Not ViewModel Is Nothing) Then
         AddHandler ViewModel.ReportPrintCompleted, AddressOf VM_ReportPrintCompleted
      End If
   End Sub

   Private Sub TerminateVM()
      If (Not ViewModel Is Nothing) Then
         RemoveHandler ViewModel.ReportPrintCompleted, AddressOf VM_ReportPrintCompleted
      End If
   End Sub


   Private Sub VM_ReportPrintCompleted(sender As Object, e As SBSingleValueEventArgs(Of GeneratedReport))

      ' When there is no content, the viewer keeps whatever it was showing before.
      If e.Value.ReportContent IsNot Nothing Then
         Dim strStream As New System.IO.MemoryStream(e.Value.ReportContent)
         Dim oContent As New GrapeCity.Viewer.Common.StreamDocumentLoader(strStream, GrapeCity.Viewer.Common.DocumentFormat.Rdf)
         rptViewer.LoadDocument(oContent)
      End If

   End Sub

   Public Property ExportCommand As ICommand
      Get
         Return GetValue(ExportCommandProperty)
      End Get
      Set(ByVal value As ICommand)
         SetValue(ExportCommandProperty, value)
      End Set
   End Property

End Class
