' A dialog window that displays a report delivered by a view model. SetDataContext swaps the data
' context, detaching the print-completed handler from the old view model before attaching it to
' the new one, so only the current model's results reach the viewer. When a report arrives, its
' bytes are loaded into the report viewer as an Rpx document. An ExportCommand dependency property
' lets bindings supply an export command.
Imports Talnotec.Silverlight.Common
Imports System.IO
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports
Imports Selranix.QuantityBrowser.vm
Imports Talnotec.Silverlight
Imports Selranix.QuantityBrowser.Server.Report
Imports Selranix.QuantityBrowser.Server
Imports System.Windows
Imports Talnotec.Silverlight.ui


Partial Public Class winReportViewerAR8
    Inherits Infragistics.Controls.Interactions.XamDialogWindow

    Public ReadOnly Property ViewModel As vmManagementReport
        Get
            ' Yields Nothing when the data context is anything other than a vmManagementReport, so
            ' both subscription helpers then do nothing.
            Return TryCast(DataContext, vmManagementReport)
        End Get
    End Property

    Public Sub New()
        InitializeComponent()

        Me.Header = My.Resources.ProdStrings.BudgetManagement_cmdReports_Tooltip

    End Sub

    Public Sub SetDataContext(obj As Object)
        ' Unsubscribing first stops a replaced view model from still loading its reports into this
        ' viewer.
        TerminateVM()

        DataContext = obj

        InitializeVM()
    End Sub

    Private Sub InitializeVM()
        If ViewModel IsNot Nothing Then
            AddHandler ViewModel.ReportPrintCompleted, AddressOf VM_ReportPrintCompleted
        End If
    End Sub

    Private Sub TerminateVM()
        If ViewModel IsNot Nothing Then
            RemoveHandler ViewModel.ReportPrintCompleted, AddressOf VM_ReportPrintCompleted
        End If
    End Sub

    
    Private Sub VM_ReportPrintCompleted(sender As Object, e As SBSingleValueEventArgs(Of GeneratedReport))

        ' A result without content leaves the previously loaded document on screen.
        If e.Value.ReportContent IsNot Nothing Then
            Dim IO As New System.IO.MemoryStream(e.Value.ReportContent)
            Dim LD As New GrapeCity.Viewer.Common.StreamDocumentLoader(IO, GrapeCity.Viewer.Common.DocumentFormat.Rpx)
            rptViewer.LoadDocument(LD)
        End If

    End Sub


    Public Shared ReadOnly ExportCommandProperty As DependencyProperty = DependencyProperty.Register("ExportCommand", GetType(System.Windows.Input.ICommand), GetType(winReportViewerAR8), New PropertyMetadata(Nothing))

    Public Property ExportCommand As System.Windows.Input.ICommand
        Get
            Return GetValue(ExportCommandProperty)
        End Get
        Set(value As System.Windows.Input.ICommand)
            SetValue(ExportCommandProperty, value)
        End Set
    End Property


End Class
