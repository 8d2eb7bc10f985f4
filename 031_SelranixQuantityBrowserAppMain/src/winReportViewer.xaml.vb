' Dialog that renders a client-side report from a definition URI, data sources and parameters, and
' can show a landscape warning when printing starts.
Imports System.Windows
Imports Infragistics.Controls.Interactions

Public Class winReportViewer
   Inherits XamDialogWindow

   ''' <summary>
   ''' This is Shared, so after the warning has appeared once, no viewer window shows it again while
   ''' the application runs.
   ''' </summary>
   Private Shared hasShownLandscapeWarning As Boolean = False
   Public Sub New()

      ' This call is required by the designer.
      Me.InitializeComponent()


      Me.Header = My.Resources.ProdStrings.BudgetManagement_cmdReports_Tooltip
      ' Add any initialization after the InitializeComponent() call.

   End Sub

   Public Sub InitializeReport(uri As Uri, dataSources As IEnumerable(Of Infragistics.Controls.Reports.DataSource), parameters As Infragistics.Controls.Reports.ParameterCollection)

      Dim clientRenderSettings As New Infragistics.Controls.Reports.ClientRenderSettings()
      clientRenderSettings.DefinitionUri = uri


      ' Clearing first means the viewer uses only the data sources passed to this call.
      clientRenderSettings.DataSources.Clear()
      For Each loDatsource As Infragistics.Controls.Reports.DataSource In dataSources
         clientRenderSettings.DataSources.Add(loDatsource)
      Next


      ' Parameters and render settings are assigned before RenderReport, which renders with
      ' whatever they hold at that moment.
      rptViewer.Parameters = parameters
      rptViewer.RenderSettings = clientRenderSettings
      rptViewer.RenderReport()

   End Sub

   Private Sub rptViewer_PrintPreparingStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles rptViewer.PrintPreparingStarted
      ' Only a landscape page orientation at print time triggers the message.
      If (rptViewer.GetCurrentPageSettings().PageOrientation = Infragistics.Controls.Reports.PageOrientation.Landscape) Then
         If (Not hasShownLandscapeWarning) Then
            MessageBox.Show(My.Resources.ProdStrings.String101)

            hasShownLandscapeWarning = True
         End If
      End If
   End Sub

End Class
