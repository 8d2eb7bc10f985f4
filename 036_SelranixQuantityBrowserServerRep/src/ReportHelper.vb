Imports Selranix.QuantityBrowser.Server.Bus
Imports System.IO
Imports Selranix.QuantityBrowser.Server.Model
Imports system.drawing.printing
Imports talnotec.Common
Imports talnotec.Common.Bus
Imports System.Xml
Imports System.Text.RegularExpressions
Imports TalnotecCommonLib.Talnotec.Common.ServiceChannel.DC
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports System.Diagnostics
Imports talnotec.Common.Util
Imports talnotec.AppFW.app
Imports System.Data.Objects.SqlClient.SqlFunctions
Imports GrapeCity.ActiveReports

Partial Public Class ReportHelper
    Inherits SBReport
    'particular report may access the Get..SectionData functions in the global report class (the report must inherit our SBReport class) and building the report data in the base class allows access to it. Nevertheless, building subreport data is a report-specifc problem that is not of interest in the global report class. So, get rid of it as follows:
    Dim cachedSubReportDataLookup As Dictionary(Of String, ReportCostItem())
    Public Function InitializeSubReport(voRpt As SectionReport, filePath As String, data As IEnumerable) As SectionReport
        Dim voSubReport = New SectionReport
        Using rptStream = New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            Using rptXmlReader = XmlReader.Create(rptStream)
                ' The layout is read completely here. The stream is closed when the Using
                ' blocks end on return and is not needed afterwards.
                voSubReport.LoadLayout(rptXmlReader)
                voSubReport.DataSource = data
                ' The subreport gets its own helper sharing App, ReportInfo and InitData. Its
                ' section set, cost class list and row cache start empty, so its columns are
                ' built afresh. Script code in the layout reaches these objects as
                ' "ReportHelper" and "InitData".
                voSubReport.AddNamedItem("ReportHelper", New ReportHelper(Me.App, Me.ReportInfo, Me.InitData))
                voSubReport.AddNamedItem("InitData", Me.InitData)
                Return voSubReport
            End Using
        End Using
    End Function

    Public Overrides Function ReturnLayoutFilePath(ByVal vFileName As String) As String
        ' No layout path is resolved here; subreport layouts come from the explicit filePath
        ' given to InitializeSubReport.
        Return Nothing
    End Function

#Region "App, ReportInfo, ReportInitData"
    Private _App As QBWebAppBus
    Public Property App() As QBWebAppBus
        Get
            Return (_App)
        End Get
        Set(ByVal value As QBWebAppBus)
            _App = value
        End Set
    End Property
    Private _ReportInfo As ReportInfo
    Public Property ReportInfo() As ReportInfo
        Get
            Return (_ReportInfo)
        End Get
        Set(ByVal value As ReportInfo)
            _ReportInfo = value
        End Set
    End Property
    Private _InitData As ReportInitDataBase
    Public Property InitData() As ReportInitDataBase
        Get
            Return (_InitData)
        End Get
        Set(ByVal value As ReportInitDataBase)
            _InitData = value
        End Set
    End Property
    Public Sub New(ByVal voApp As QBWebAppBus, reportInfo As ReportInfo, initData As ReportInitDataBase)
        MyBase.New()
        Me.App = (voApp)
        Me.ReportInfo = reportInfo
        Me.InitData = initData
    End Sub
#End Region

#Region "Helper procedures"
    Private createdSections As New HashSet(Of String)
    Private Function MayCreateSection(ByVal sectionName As String) As Boolean
        ' The key joins the calling method's name with the section ID. Each Create... method
        ' therefore builds its columns only once per section on this helper instance, even if
        ' the report calls it again. Call this directly from the method that builds the
        ' columns, because a wrapper or lambda would change the frame name and so the key.
        Dim key = String.Format("{0}_{1}", New StackTrace().GetFrame(1).GetMethod().Name, sectionName)
        Dim hasKey = createdSections.Contains(key)
        If Not hasKey Then
            createdSections.Add(key)
        End If
        Return Not hasKey
    End Function
#Region "Cost classes"
    Public Property ProjectCostClasses() As IEnumerable(Of ProjectCostClass)
    Public Function CreateCostClassColumnHeaders(ByVal voRpt As SectionReport, ByVal vSectionID As String, ByVal v8LeftSideControlID As String, ByVal v8ControlsOnRightSide As IEnumerable(Of String), ByVal vClassName As String) As String
        Dim sLastColumnName As String = ""
        'are we sure that we don't need to worry about getting the last control on the right here like we tried to do for the component code label? It needs to be added as the first control on the right side to a live report page, which may end with the KUSTO column if we do not load sub-totals for hours (if hours are not logged, it has no use).
        Dim sfirstControlNameOnLoadedRight As String = GetValidARObjectName(v8LeftSideControlID)
        Dim v8firstControlOnRight As IEnumerable(Of String) = v8ControlsOnRightSide.Select(Function(c) GetValidARObjectName(c))

        If MayCreateSection(vSectionID) Then
            LoadProjectCostClassesIF()

            Dim i As Integer = 1
            Dim j As Integer = 1
            ' Class codes are compared with this setting as text, so only the plain decimal
            ' form matches: 40 matches "40" but not "040". A value of zero or less never
            ' leaves a class out.
            Dim socExpCostGroupCode As Long = App.Settings.TCMDBSettings.GetV10EmployerExpenseCostGroupCodeSetting

            Dim ll_Control As SectionReportModel.ARControl = voRpt.Sections(vSectionID).Controls(sfirstControlNameOnLoadedRight)

            ' j counts every cost class in list order, skipped ones included, so sum keys
            ' CostClass{j}TotalSum stay tied to the class's position. i counts only classes
            ' with UseHours and numbers the hour keys. Example: classes A (no hours) and B
            ' (hours) give B the keys CostClass2TotalSum and CostClass1TotalHours. The same
            ' branching is repeated in the other column builders, so headers, detail and group
            ' totals only line up while all of them change together.
            For Each voCostClass As ProjectCostClass In ProjectCostClasses
                'continue for this cost class group ONLY IF it is already detailed (handled above) in the ItemizeEmployerExpenses setting; otherwise skip the cost class group because it wasn't detailed and was not added to the Excel/PDF report, but IS summed up in the employer expense cost class column.
                If socExpCostGroupCode <= 0 OrElse voCostClass.Code <> socExpCostGroupCode.ToString OrElse Not InitData.ItemizeEmployerExpenses Then
                    Dim slSumColumnKey As String = GetTotalSumColumnKey(j)
                    Dim sTotalSumHeader = GetTotalSumHeader(j, voCostClass, ProjectCostClasses.Count)
                    If Not String.IsNullOrWhiteSpace(slSumColumnKey) Then
                        ll_Control = AddNumericHeaderColumn(voRpt, vSectionID, sTotalSumHeader, ll_Control.Name, v8firstControlOnRight, vClassName)
                    End If
                    If voCostClass.UseHours Then
                        Dim slHourColumnKey As String = GetTotalHoursColumnKey(i)
                        Dim sTotalHoursHeader = GetTotalHoursHeader(j, voCostClass, ProjectCostClasses.Count)
                        If Not String.IsNullOrWhiteSpace(slHourColumnKey) Then
                            ll_Control = AddNumericHeaderColumn(voRpt, vSectionID, sTotalHoursHeader, ll_Control.Name, v8firstControlOnRight, vClassName)
                        End If
                        i += 1
                        ' i reaches 2 only after the first class with UseHours. At most one
                        ' hour unit price column is added, directly after that class's hour
                        ' column, and its header is the sum header plus a second line.
                        If i = 2 AndAlso InitData.ShowCostClassHourUnitPrice Then
                            Dim sHourUnitPricekColumnKey As String = GetHourCostHeader(sTotalSumHeader)
                            ll_Control = AddNumericHeaderColumn(voRpt, vSectionID, sHourUnitPricekColumnKey, ll_Control.Name, v8firstControlOnRight, vClassName)
                        End If
                    End If
                End If

                'add the employer expense column now if this is the cost class AFTER the last expense mapped cost class. Continue this assuming that the cost classes are already sorted by the employer expense flag in TCM DB and it is the last subset in the sort. Also assuming an employer expense cost class exists!
                j += 1
                ' j reaches 2 only after the first class in the list, so the employer expense
                ' column is added once, directly after that first class's columns. This
                ' happens whether or not the first class was itself left out.
                If j = 2 AndAlso InitData.ItemizeEmployerExpenses Then
                    Dim sEmployerExpenseCostKey = App.Settings.TCMDBSettings.GetEmployerExpenseCostHeaderText
                    ll_Control = AddNumericHeaderColumn(voRpt, vSectionID, sEmployerExpenseCostKey, ll_Control.Name, v8firstControlOnRight, vClassName)
                End If
            Next

            sLastColumnName = ll_Control.Name
        End If
        ' With right-side controls, the width is checked against the last of them after they
        ' were pushed right. Without them, the check uses the last new column.
        If v8firstControlOnRight IsNot Nothing AndAlso v8firstControlOnRight.Count > 0 Then
            UpdateReportWidthIfSmaller(voRpt, vSectionID, v8firstControlOnRight.Last)
        Else
            UpdateReportWidthIfSmaller(voRpt, vSectionID, sLastColumnName)
        End If
        ' Returns an empty string when this section's headers were already built.
        Return sLastColumnName
    End Function
    Private Function GetHourCostHeader(vTotalSumHeader As String) As String
        Return vTotalSumHeader & vbCrLf & "yks.hinta"
    End Function
    Public Function CreateCostClassColumns(ByVal voRpt As SectionReport, ByVal vSectionID As String, ByVal v8LeftSideControlID As String, ByVal v8ControlsOnRightSide As IEnumerable(Of String), ByVal vClassName As String) As String
        Dim sLastColumnName As String = ""
        'are we sure that we don't need to worry about getting the last control on the right here like we tried to do for the component code label? It needs to be added as the first control on the right side to a live report page, which may end with the KUSTO column if we do not load sub-totals for hours (if hours are not logged, it has no use).
        Dim sfirstControlNameOnLoadedRight As String = GetValidARObjectName(v8LeftSideControlID)
        Dim v8firstControlOnRight As IEnumerable(Of String) = v8ControlsOnRightSide.Select(Function(c) GetValidARObjectName(c))

        If MayCreateSection(vSectionID) Then
            LoadProjectCostClassesIF()
            Dim i As Integer = 1
            Dim j As Integer = 1
            Dim ll_Control As SectionReportModel.ARControl = voRpt.Sections(vSectionID).Controls(sfirstControlNameOnLoadedRight)

            Dim socExpCostGroupCode As Long = App.Settings.TCMDBSettings.GetV10EmployerExpenseCostGroupCodeSetting

            For Each voCostClass As ProjectCostClass In ProjectCostClasses
                'continue for this cost class group ONLY IF it is already detailed (handled above) in the ItemizeEmployerExpenses setting; otherwise skip the cost class group because it wasn't detailed and was not added to the Excel/PDF report, but IS summed up in the employer expense cost class column.
                If socExpCostGroupCode <= 0 OrElse voCostClass.Code <> socExpCostGroupCode.ToString OrElse Not InitData.ItemizeEmployerExpenses Then
                    Dim slSumColumnKey As String = GetTotalSumColumnKey(j)
                    Dim sTotalSumHeader = GetTotalSumHeader(j, voCostClass, ProjectCostClasses.Count)
                    If Not String.IsNullOrWhiteSpace(slSumColumnKey) Then
                        ll_Control = AddNumericDataColumn(voRpt, vSectionID, sTotalSumHeader, ll_Control.Name, v8firstControlOnRight, slSumColumnKey, vClassName, InitData.CostClassFormatString)
                    End If

                    If voCostClass.UseHours Then
                        Dim slHourColumnKey As String = GetTotalHoursColumnKey(i)
                        Dim sTotalHoursHeader = GetTotalHoursHeader(j, voCostClass, ProjectCostClasses.Count)
                        If Not String.IsNullOrWhiteSpace(slHourColumnKey) Then
                            ll_Control = AddNumericDataColumn(voRpt, vSectionID, sTotalHoursHeader, ll_Control.Name, v8firstControlOnRight, slHourColumnKey, vClassName, InitData.CostClassFormatString)
                        End If
                        i += 1
                        If i = 2 AndAlso InitData.ShowCostClassHourUnitPrice Then
                            Dim sHourUnitPricekColumnKey As String = GetHourCostHeader(sTotalSumHeader)
                            '2020 12 17 Add to price
                            Dim slHourUnitPridDataField As String = $"=(ComponentQuantity == System.Double(0))?System.DBNull.Value:{slSumColumnKey}/ComponentQuantity"
                            If ReportInfo.ReportID = "T100" Then
                                slHourUnitPridDataField = $"={slSumColumnKey}/ComponentQuantity"
                            End If
                            slHourUnitPridDataField = slSumColumnKey
                            ll_Control = AddNumericDataColumn(voRpt, vSectionID, sHourUnitPricekColumnKey, ll_Control.Name, v8firstControlOnRight, slHourUnitPridDataField, vClassName, InitData.CostClassHourUnitPriceFormatString)
                        End If
                    End If
                End If
                'add the employer expense column now if this is the cost class AFTER the last expense mapped cost class. Continue this assuming that the cost classes are already sorted by the employer expense flag in TCM DB and it is the last subset in the sort. Also assuming an employer expense cost class exists!
                j += 1
                If j = 2 AndAlso InitData.ItemizeEmployerExpenses Then
                    Dim sEmployerExpenseCostKey = App.Settings.TCMDBSettings.GetEmployerExpenseCostHeaderText
                    Dim sEmployerExpenseFieldName = "EmployerExpenses" '<- this will resolve from the data source as the value of the field from the data
                    ll_Control = AddNumericDataColumn(voRpt, vSectionID, sEmployerExpenseCostKey, ll_Control.Name, v8firstControlOnRight, sEmployerExpenseFieldName, vClassName, InitData.CostClassFormatString)
                End If
            Next

            sLastColumnName = ll_Control.Name
        End If
        Return sLastColumnName
    End Function
    Public Function CreateCostClassUnitPriceColumns(voRpt As SectionReport, vSectionID As String, vLeftSideControlID As String, vControlsOnRightSide As IEnumerable(Of String), vClassName As String) As String
        Dim result As String = ""
        If MayCreateSection(vSectionID) Then
            LoadProjectCostClassesIF()
            Dim i As Integer = 1
            Dim j As Integer = 1
            ' Unlike the other builders, the left control ID is used as given, so it must
            ' already be a valid control name.
            Dim ll_Control As SectionReportModel.ARControl = voRpt.Sections(vSectionID).Controls(vLeftSideControlID)

            Dim socExpCostGroupCode As Long = App.Settings.TCMDBSettings.GetV10EmployerExpenseCostGroupCodeSetting

            For Each voCostClass As ProjectCostClass In ProjectCostClasses
                'continue for this cost class group ONLY IF it is already detailed (handled above) in the ItemizeEmployerExpenses setting; otherwise skip the cost class group because it wasn't detailed and was not added to the Excel/PDF report, but IS summed up in the employer expense cost class column.
                If socExpCostGroupCode <= 0 OrElse voCostClass.Code <> socExpCostGroupCode.ToString OrElse Not InitData.ItemizeEmployerExpenses Then
                    Dim slSumColumnKey As String = GetTotalSumColumnKey(j)
                    'replicate the last part of GetKeyName here, this is to be discarded
                    Dim headerBase = GetTotalSumHeader(j, voCostClass, ProjectCostClasses.Count)
                    If Not String.IsNullOrWhiteSpace(slSumColumnKey) Then
                        ' The report engine evaluates this per row. A ComponentQuantity of
                        ' zero yields DBNull, which prints blank, instead of a division by
                        ' zero.
                        Dim slUnitPricekColumnKey As String = $"=(ComponentQuantity==System.Double(0))?System.DBNull.Value:{slSumColumnKey}/ComponentQuantity"
                        ll_Control = AddNumericDataColumn(voRpt, vSectionID, headerBase & "UnitPrice", ll_Control.Name, vControlsOnRightSide, slUnitPricekColumnKey, vClassName, InitData.CostClassUnitPriceFormatString)
                    End If

                    If voCostClass.UseHours Then
                        Dim slHourColumnKey As String = GetTotalHoursColumnKey(i)
                        Dim sTotalHoursHeader = GetTotalHoursHeader(j, voCostClass, ProjectCostClasses.Count)
                        If Not String.IsNullOrWhiteSpace(slHourColumnKey) Then
                            'replicate the expression from the data column here, surelyit is not used in the summary sections, siunce we can sum unit price totals
                            Dim slHourUnitPridDataField As String = $"=(ComponentQuantity==System.Double(0))?System.DBNull.Value:{slHourColumnKey}/ComponentQuantity"
                            ll_Control = AddNumericDataColumn(voRpt, vSectionID, sTotalHoursHeader & "UnitPrice", ll_Control.Name, vControlsOnRightSide, slHourUnitPridDataField, vClassName, InitData.CostClassUnitPriceFormatString)

                        End If
                        i += 1
                        If i = 2 AndAlso InitData.ShowCostClassHourUnitPrice Then
                            ' Adds a column with no data field and no format where the other
                            ' builders put the hour unit price, so this row keeps the same
                            ' number of columns. The "Dummy" suffix keeps its name distinct.
                            Dim sHourUnitPricekColumnKey As String = GetHourCostHeader(headerBase & "Dummy")
                            Dim fieldExpr As String = String.Empty
                            ll_Control = AddNumericDataColumn(voRpt, vSectionID, sHourUnitPricekColumnKey, ll_Control.Name, vControlsOnRightSide, fieldExpr, vClassName, String.Empty)
                        End If
                    End If
                End If
                'add the employer expense column now if this is the cost class AFTER the last expense mapped cost class. Continue this assuming that the cost classes are already sorted by the employer expense flag in TCM DB and it is the last subset in the sort. Also assuming an employer expense cost class exists!
                j += 1
                If j = 2 AndAlso InitData.ItemizeEmployerExpenses Then
                    'this is summed in an additional column back in the loop
                    Dim headerBase = "Sos.kulut"
                    'add UnutPrice for the employer expense
                    Dim sUnitPricekColumnKey As String = $"=(ComponentQuantity==System.Double(0))?System.DBNull.Value:EmployerExpenses/ComponentQuantity"
                    ll_Control = AddNumericDataColumn(voRpt, vSectionID, headerBase & "UnitPrice", ll_Control.Name, vControlsOnRightSide, sUnitPricekColumnKey, vClassName, InitData.CostClassUnitPriceFormatString)
                End If
            Next

            result = ll_Control.Name
        End If
        Return result
    End Function
    Public Function CreateCostClassColumnsSummaryColumns(voRpt As SectionReport, ByVal vSectionID As String, vGroupHeaderSectionID As String, ByVal vLeftSideControlID As String, ByVal vControlsOnRightSide As IEnumerable(Of String), ByVal vClassName As String) As String
        Dim result As String = ""
        If MayCreateSection(vSectionID) Then
            LoadProjectCostClassesIF()
            Dim i As Integer = 1
            Dim j As Integer = 1
            Dim ll_Control As SectionReportModel.ARControl = voRpt.Sections(vSectionID).Controls(vLeftSideControlID)

            Dim socExpCostGroupCode As Long = App.Settings.TCMDBSettings.GetV10EmployerExpenseCostGroupCodeSetting

            For Each voCostClass As ProjectCostClass In ProjectCostClasses
                'continue for this cost class group ONLY IF it is already detailed (handled above) in the ItemizeEmployerExpenses setting; otherwise skip the cost class group because it wasn't detailed and was not added to the Excel/PDF report, but IS summed up in the employer expense cost class column.
                If socExpCostGroupCode <= 0 OrElse voCostClass.Code <> socExpCostGroupCode.ToString OrElse Not InitData.ItemizeEmployerExpenses Then
                    Dim slSumColumnKey As String = GetTotalSumColumnKey(j)
                    Dim headerBase = GetTotalSumHeader(j, voCostClass, ProjectCostClasses.Count)
                    If Not String.IsNullOrWhiteSpace(slSumColumnKey) Then
                        ll_Control = AddNumericSummaryDataColumn(voRpt, vSectionID, headerBase, ll_Control.Name, vControlsOnRightSide, slSumColumnKey, vGroupHeaderSectionID, vClassName)
                    End If

                    If voCostClass.UseHours Then
                        Dim slHourColumnKey As String = GetTotalHoursColumnKey(i)
                        Dim sTotalHoursHeader = GetTotalHoursHeader(j, voCostClass, ProjectCostClasses.Count)

                        If Not String.IsNullOrWhiteSpace(slHourColumnKey) Then
                            ll_Control = AddNumericSummaryDataColumn(voRpt, vSectionID, sTotalHoursHeader, ll_Control.Name, vControlsOnRightSide, slHourColumnKey, vGroupHeaderSectionID, vClassName)
                        End If

                        i += 1
                        If i = 2 AndAlso InitData.ShowCostClassHourUnitPrice Then
                            Dim sHourUnitPricekColumnKey As String = GetHourCostHeader(headerBase)
                            '2020 12 17 Rem divide unit price by componenst quantity in group totals
                            Dim slHourUnitPridDataField As String = $"=(ComponentQuantity==System.Double(0))?System.DBNull.Value:{slSumColumnKey}/ComponentQuantity"
                            If ReportInfo.ReportID = "T100" Then
                                slHourUnitPridDataField = $"={slSumColumnKey}/ComponentQuantity"
                            End If
                            ll_Control = AddNumericSummaryDataColumn(voRpt, vSectionID, sHourUnitPricekColumnKey, ll_Control.Name, vControlsOnRightSide, slHourUnitPridDataField, vGroupHeaderSectionID, vClassName)
                        End If
                    End If
                End If
                'add the employer expense column now if this is the cost class AFTER the last expense mapped cost class. Continue this assuming that the cost classes are already sorted by the employer expense flag in TCM DB and it is the last subset in the sort. Also assuming an employer expense cost class exists!
                j += 1
                If j = 2 AndAlso InitData.ItemizeEmployerExpenses Then
                    Dim sEmployerExpenseCostKey = App.Settings.TCMDBSettings.GetEmployerExpenseCostHeaderText
                    Dim sEmployerExpenseFieldName = "EmployerExpenses" '<- this will resolve from the data source as the value of the field from the data
                    ll_Control = AddNumericSummaryDataColumn(voRpt, vSectionID, sEmployerExpenseCostKey, ll_Control.Name, vControlsOnRightSide, sEmployerExpenseFieldName, vGroupHeaderSectionID, vClassName)
                End If
            Next

            result = ll_Control.Name
        End If
        Return result
    End Function
#End Region
    Public Sub UpdateLineLeftAndWidthByControls(voRpt As SectionReport, vSectionID As String, vLineID As String, vLeftControlID As String, vRightControlID As String)
        Dim lineToAdjust = TryCast(voRpt.Sections(vSectionID).Controls(vLineID), SectionReportModel.Line)
        If lineToAdjust IsNot Nothing Then
            Dim leftControl_Left = GetControlLeft(vSectionID, vLeftControlID, voRpt)
            Dim rightControl_Right = GetControlRight(vSectionID, vRightControlID, voRpt)
            lineToAdjust.Left = leftControl_Left
            ' The line runs from the left edge of the left control to the right edge of the
            ' right one. A control that is not a Line is left unchanged.
            lineToAdjust.Width = rightControl_Right - leftControl_Left
        End If
    End Sub
    Public Sub StretchControlRightToFillWholeReport(voRpt As SectionReport, vSectionID As String, vControlID As String)
        Dim nTarget = voRpt.Sections(vSectionID).Controls(vControlID)
        If nTarget IsNot Nothing Then
            nTarget.Width = voRpt.PrintWidth - nTarget.Left
        End If
    End Sub
    Public Sub StretchControlBottomToFillWholeSection(voRpt As SectionReport, vSectionID As String, vControlID As String)
        Dim nSection = voRpt.Sections(vSectionID)
        Dim nTarget = nSection.Controls(vControlID)
        If nTarget IsNot Nothing Then
            ' Extends the control down to the section's bottom edge.
            nTarget.Height = nSection.Height - nTarget.Top
        End If
    End Sub
    Public Sub MoveControlCloseToReportRightBorder(voRpt As SectionReport, vSectionID As String, vControlID As String)
        Dim nTarget = voRpt.Sections(vSectionID).Controls(vControlID)
        ' Aligns the control's right edge with the print width.
        nTarget.Left = voRpt.PrintWidth - nTarget.Width
    End Sub
    Private Sub LoadProjectCostClassesIF()
        ' Loaded once per helper, and a list already assigned through the public property is
        ' kept.
        If ProjectCostClasses Is Nothing Then
            ProjectCostClasses = ReportQuery.GetProjectCostClasses(App, ReportInfo.CriteriaList)
        End If
    End Sub
    Public Sub UpdateReportWidthIfSmaller(voRpt As SectionReport, vSectionID As String, vLastControlID As String)
        ' The width only grows; a narrower last control never shrinks the report.
        If voRpt.PrintWidth < GetControlRight(vSectionID, vLastControlID, voRpt) Then
            UpdateReportWidthByControlRight(voRpt, vSectionID, vLastControlID)
        End If
    End Sub
    Private Function AddNumericDataColumn(ByVal voRpt As SectionReport, ByVal vSectionID As String, ByVal vHeader As String, ByVal vLeftSideControlID As String, ByVal vControlsOnRightSide As IEnumerable(Of String), ByVal vKey As String, ByVal vClassName As String, ByVal vFormatString As String) As SectionReportModel.ARControl
        Dim voColumnHeaderText As New SectionReportModel.TextBox
        ' In data columns the header text only builds the control name; nothing displays it.
        ' The "txtDetail" prefix keeps this name apart from the "lbl...ColumnHeader" label
        ' built from the same text. Each header may occur once per section.
        voColumnHeaderText.Name = GetValidARObjectName("txtDetail" & vSectionID & vHeader)
        voColumnHeaderText.ClassName = vClassName
        voColumnHeaderText.Width = 1.0F
        voColumnHeaderText.DataField = vKey 'value field
        ' The new column starts at the right edge of the left control, copies its top and
        ' height, and is 1.0 inch wide.
        voColumnHeaderText.Left = GetControlRight(vSectionID, vLeftSideControlID, voRpt)
        voColumnHeaderText.Top = GetControlTop(vSectionID, vLeftSideControlID, voRpt)
        voColumnHeaderText.Height = GetControlHeight(vSectionID, vLeftSideControlID, voRpt)
        voColumnHeaderText.OutputFormat = vFormatString ' 'n2|rr'
        voRpt.Sections(vSectionID).Controls.Add(voColumnHeaderText)
        'this column shifts other columns on the right
        PushControlsRight(voRpt, vSectionID, voColumnHeaderText.Name, vControlsOnRightSide)
        ' The returned control becomes the left anchor of the next column, so columns are
        ' chained in call order.
        Return voColumnHeaderText
    End Function
    Private Function AddNumericSummaryDataColumn(ByVal voRpt As SectionReport, ByVal vSectionID As String, ByVal vHeader As String, ByVal vLeftSideControlID As String, ByVal vControlsOnRightSide As IEnumerable(Of String), ByVal vKey As String, vGroupHeaderSectionID As String, ByVal vClassName As String) As SectionReportModel.ARControl
        Dim voTextBox = New SectionReportModel.TextBox
        voTextBox.Name = GetValidARObjectName("txtGroup" & vSectionID & vHeader)
        voTextBox.ClassName = vClassName
        voTextBox.Width = 1.0F
        voTextBox.DataField = vKey
        ' The sum restarts at each break of the named group header and covers only that
        ' group's rows.
        voTextBox.SummaryGroup = vGroupHeaderSectionID
        voTextBox.SummaryRunning = SectionReportModel.SummaryRunning.Group
        voTextBox.SummaryType = SectionReportModel.SummaryType.SubTotal
        voTextBox.SummaryFunc = SectionReportModel.SummaryFunc.Sum
        voTextBox.Left = GetControlRight(vSectionID, vLeftSideControlID, voRpt)
        voTextBox.Top = GetControlTop(vSectionID, vLeftSideControlID, voRpt)
        voTextBox.Height = GetControlHeight(vSectionID, vLeftSideControlID, voRpt)
        ' Every summary column uses the summary format, whatever format its detail column has.
        voTextBox.OutputFormat = InitData.CostClassSummaryFormatString
        voRpt.Sections(vSectionID).Controls.Add(voTextBox)

        'this column shifts other columns on the right
        PushControlsRight(voRpt, vSectionID, voTextBox.Name, vControlsOnRightSide)

        Return voTextBox
    End Function
    Private Function GetARColumnLabelName(ByVal vSectionID As String, ByVal vHeader As String) As String
        Return GetValidARObjectName("lbl" & vSectionID & vHeader & "ColumnHeader")
    End Function
    Private Function GetValidARObjectName(name As String) As String
        If Not String.IsNullOrEmpty(name) Then
            Dim provider = New Microsoft.VisualBasic.VBCodeProvider()
            If Not provider.IsValidIdentifier(name) Then
                ' Every character that is not a letter or digit becomes an underscore, and a
                ' leading digit gets an underscore prefix. Example: "1 Total" becomes
                ' "_1_Total". Line breaks in two-line headers also become underscores, while
                ' non-ASCII letters are kept.
                name = provider.CreateValidIdentifier(New String(name.Select(Function(c) If(Char.IsLetterOrDigit(c), c, "_"c)).ToArray()))
                If Char.IsDigit(name.First()) Then
                    name = $"_{name}"
                End If
            End If
        Else
            ' A null or empty name maps to "_", so all such names collide.
            name = "_"
        End If
        Return name
    End Function
    Private Function AddNumericHeaderColumn(ByVal voRpt As SectionReport, ByVal vSectionID As String, ByVal vHeader As String, ByVal vLeftSideControlID As String, ByVal vControlsOnRightSide As IEnumerable(Of String), vClassName As String) As SectionReportModel.ARControl
        Dim voColumnHeaderText As New SectionReportModel.Label
        voColumnHeaderText.Name = GetARColumnLabelName(vSectionID, vHeader)
        voColumnHeaderText.ClassName = vClassName
        voColumnHeaderText.Text = vHeader
        voColumnHeaderText.Width = 1.0F
        voColumnHeaderText.Left = GetControlRight(vSectionID, vLeftSideControlID, voRpt)
        voColumnHeaderText.Top = GetControlTop(vSectionID, vLeftSideControlID, voRpt)
        voColumnHeaderText.Height = GetControlHeight(vSectionID, vLeftSideControlID, voRpt)
        voRpt.Sections(vSectionID).Controls.Add(voColumnHeaderText)

        'this column shifts other columns on the right
        PushControlsRight(voRpt, vSectionID, voColumnHeaderText.Name, vControlsOnRightSide)

        Return voColumnHeaderText
    End Function
    Private Sub PushControlsRight(ByVal voRpt As SectionReport, ByVal vSectionID As String, ByVal v8LeftControlID As String, ByVal v8ControlsOnRightSide As IEnumerable(Of String))
        If v8ControlsOnRightSide IsNot Nothing Then
            Dim v8LeftSideControlID As String = GetValidARObjectName(v8LeftControlID)
            Dim v8ControlsOnRightSideX As IEnumerable(Of String) = v8ControlsOnRightSide.Select(Function(c) GetValidARObjectName(c))
            ' Each right-side control is placed at the right edge of the one before it,
            ' starting from the new column, with widths unchanged. The list must therefore be
            ' given left to right.
            Dim vsLastCompletedControlID As String = v8LeftSideControlID
            For Each vsControlID As String In v8ControlsOnRightSideX
                Dim rightControl_Left = GetControlRight(vSectionID, vsLastCompletedControlID, voRpt)
                SetControlLeft(vSectionID, vsControlID, rightControl_Left, voRpt)
                vsLastCompletedControlID = vsControlID
            Next
        End If
    End Sub
    Private Function GetTotalHoursColumnKey(ByVal vIndex As Integer) As String
        Dim RV As String = ""
        ' Same rule against MaxCostClassHourColumns: a numbered key below the limit,
        ' CostClassOtherTotalHours at the limit, and an empty key above it, so no hour column
        ' is added.
        If vIndex < InitData.MaxCostClassHourColumns Then
            RV = $"CostClass{vIndex.ToString}TotalHours"
        ElseIf vIndex = InitData.MaxCostClassHourColumns Then
            RV = $"CostClass{"Other"}TotalHours"
        Else
            RV = String.Empty
        End If
        Return RV
    End Function
    Private Function GetTotalSumColumnKey(ByVal vIndex As Integer) As String
        'replicates the last part of GetKeyName
        Dim RV As String = ""
        ' Example with MaxCostClassColumns = 5: indexes 1 to 4 give CostClass1TotalSum to
        ' CostClass4TotalSum and index 5 gives CostClassOtherTotalSum. Index 6 or more gives
        ' an empty key, and callers then add no column.
        If vIndex < InitData.MaxCostClassColumns Then
            RV = $"CostClass{vIndex}TotalSum"
        ElseIf vIndex = InitData.MaxCostClassColumns Then
            RV = $"CostClass{"Other"}TotalSum"
        Else
            RV = String.Empty
        End If
        Return RV
    End Function
    Private Function GetTotalSumHeader(ByVal vSumIndex As Integer, ByVal voCostClass As Object, ByVal voCostClassCount As Integer) As String
        Dim sHeader As String = ""
        Dim ll_ProjectCostClass = TryCast(voCostClass, ProjectCostClass)
        If ll_ProjectCostClass IsNot Nothing Then
            ' "Muut" replaces the definition only when there are more classes than columns.
            ' Classes past the last slot also get "Muut", but they get no column because their
            ' sum key is empty.
            If voCostClassCount > InitData.MaxCostClassColumns Then 'mapped to WEIST
                'do this for the cost classes that won't fit on the reports, except for the last one (KUSTO)
                If vSumIndex < InitData.MaxCostClassColumns Then
                    sHeader = ll_ProjectCostClass.Definition
                ElseIf vSumIndex >= InitData.MaxCostClassColumns Then
                    sHeader = "Muut"
                End If
            Else
                sHeader = ll_ProjectCostClass.Definition
            End If

        End If
        ' Applied after either branch, so a class with exactly this definition always shows
        ' the hyphenated form. Header text becomes part of control names, so two classes with
        ' the same definition would give the same name in a section.
        If sHeader = "Kalustokeskus" Then
            sHeader = "Kalusto-keskus"
        End If
        Return sHeader
    End Function
    Private Function GetTotalHoursHeader(ByVal vSumIndex As Integer, ByVal voCostClass As Object, ByVal voCostClassCount As Integer) As String
        Dim sHeader As String = ""
        Dim ll_ProjectCostClass = TryCast(voCostClass, ProjectCostClass)
        If ll_ProjectCostClass IsNot Nothing Then
            ' The unit goes on a second line and is upper-cased, so "h" shows as "H".
            Dim costUnit As String = vbCrLf & GetWorkCostUnit(ll_ProjectCostClass.Code).ToUpper
            If voCostClassCount > InitData.MaxCostClassColumns Then 'mapped to WEIST
                'do this for the cost classes that won't fit on the reports, except for the last one (KUSTO)
                If vSumIndex < InitData.MaxCostClassColumns Then
                    sHeader = ll_ProjectCostClass.Definition & costUnit
                Else
                    sHeader = "Muut" & costUnit
                End If
            Else
                sHeader = ll_ProjectCostClass.Definition & costUnit
            End If

        End If
        Return sHeader
    End Function
    Private Function GetWorkCostUnit(costClassCode As String) As String
        Dim defname As String = "h"
        ' The unit is "kk" only for the class whose code is one less than the employer expense
        ' setting and which uses hours with SocExpPercent above zero. Every other class gets
        ' "h". Example: a setting of 40 checks code "39".
        Dim lsEmpExpCostClassBaseIndex As String = (App.Settings.TCMDBSettings.GetV10EmployerExpenseCostGroupCodeSetting - 1).ToString
        If costClassCode = lsEmpExpCostClassBaseIndex Then
            Dim empCostClass As IEnumerable(Of ProjectCostClass) = ProjectCostClasses.Where(Function(pcc) (pcc.Code = costClassCode AndAlso pcc.UseHours) AndAlso (pcc.SocExpPercent > 0))
            ' DefaultIfEmpty keeps First from throwing when no class matches.
            defname = empCostClass.Select(Function(pcc) "kk").DefaultIfEmpty("h").First
        End If
        Return defname
    End Function
#End Region
#Region "Page setup"
    Public Sub PrintCriteriaList(voRpt As SectionReport, vSectionID As String, vLeftSideControlID As String, ByVal vInitData As ReportInitDataBase, ByVal vClassName As String)
        Dim criteriaColumns = 1
        ' More than four criteria switch to two columns, filled left, then right, then the
        ' next row. Example with 5 criteria: rows 0, 0, 1, 1, 2.
        If vInitData.CriteriaNamesAndValues.Count > 4 Then
            criteriaColumns = 2
        End If

        Dim l_Left = GetControlRight(vSectionID, vLeftSideControlID, voRpt)
        Dim l_Top = GetControlTop(vSectionID, vLeftSideControlID, voRpt)

        Dim c As Integer = 1
        Dim r As Integer = 0

        For i As Integer = 0 To vInitData.CriteriaNamesAndValues.Count - 1
            Dim ll_label = New SectionReportModel.Label
            ' Names carry the criterion index, so printing criteria twice into the same
            ' section repeats the names.
            ll_label.Name = GetValidARObjectName("lbl" & vSectionID & "CriteriaHeader" & i.ToString)
            ll_label.ClassName = vClassName
            ll_label.Text = vInitData.CriteriaNamesAndValues(i).Item1
            ll_label.Width = 1.6F
            If c = 1 Then
                ll_label.Left = l_Left + 1
            Else
                ' From the anchor's right edge: a 1 margin, a 1.6 label, a 0.15 gap, a 3.5
                ' value and a 0.5 gap put the second label at 6.75. Values start at 2.75 and
                ' 8.5.
                ll_label.Left = l_Left + 1 + 1.6F + 0.15F + 3.5F + 0.5F
            End If
            ' Rows are 0.25 apart (0.2 height plus a 0.05 gap), so row 2 sits 0.5 below the
            ' anchor's top.
            ll_label.Top = l_Top + 0.05F * r + 0.2F * r
            ll_label.Height = 0.2F
            voRpt.Sections(vSectionID).Controls.Add(ll_label)

            Dim ll_value = New SectionReportModel.Label
            ll_value.Name = GetValidARObjectName("lbl" & vSectionID & "CriteriaValue" & i.ToString)
            ll_value.ClassName = vClassName
            ll_value.Text = vInitData.CriteriaNamesAndValues(i).Item2
            ll_value.Width = 3.5F
            ' Values of this criterion hold "start;end". The separator becomes "-", and when
            ' both ends are empty the lone "-" is cleared.
            If vInitData.CriteriaNamesAndValues(i).Item3 = "cidTaskStartDate" Then
                ll_value.Text = ll_value.Text.Replace(";", "-")
                If ll_value.Text = "-" Then
                    ll_value.Text = ""
                End If
            End If
            If c = 1 Then
                ll_value.Left = l_Left + 1 + 1.6F + 0.15F
            Else
                ll_value.Left = l_Left + 1 + 1.6F + 0.15F + 3.5F + 0.5F + 1.6F + 0.15F
            End If

            ll_value.Top = l_Top + 0.05F * r + 0.2F * r
            ll_value.Height = 0.2F

            voRpt.Sections(vSectionID).Controls.Add(ll_value)

            'next column and/or row
            If criteriaColumns = 1 Then
                r += 1
            ElseIf c = 1 Then
                c = criteriaColumns
            Else
                c = 1
                r += 1
            End If
        Next
    End Sub
    Private Function ParseCriteriaValue(criteriaTuple As Tuple(Of String, String, String)) As String
        Dim valueText = criteriaTuple.Item2
        If criteriaTuple.Item3 = "cidTaskStartDate" Then
            valueText = criteriaTuple.Item2.Replace(";", "-")
            If valueText = "-" Then
                valueText = String.Empty
            End If
        End If
        Return valueText
    End Function
    Public Sub PrintCriteriaListCompact(ByVal voRpt As SectionReport, ByVal vSectionID As String, ByVal vLeftSideControlID As String, ByVal vInitData As ReportInitDataBase, ByVal vClassName As String)
        Dim criteriaText = String.Join(", ", vInitData.CriteriaNamesAndValues _
            .Select(Function(kvPair) $"{kvPair.Item1} [{ParseCriteriaValue(kvPair)}]"))

        Dim l_Left = GetControlRight(vSectionID, vLeftSideControlID, voRpt)
        Dim l_Top = GetControlTop(vSectionID, vLeftSideControlID, voRpt)

        ' This name is not normalized and equals the first header name of the other criteria
        ' layouts, so use only one criteria layout per section.
        Dim ll_value = New SectionReportModel.Label With {
            .Name = $"lbl{vSectionID}CriteriaHeader0",
            .ClassName = vClassName,
            .Top = l_Top,
            .Left = l_Left + 0.4F,
            .ShrinkToFit = True,
            .Text = criteriaText,
            .WrapMode = GrapeCity.ActiveReports.Document.Section.WrapMode.WordWrap
        }

        voRpt.Sections(vSectionID).Controls.Add(ll_value)
        ' Stretching to the print width gives word wrap and shrink-to-fit all remaining width.
        StretchControlRightToFillWholeReport(voRpt, vSectionID, ll_value.Name)
    End Sub
    Public Sub PrintCriteriaListNarrow(voRpt As SectionReport, ByVal vSectionID As String, ByVal vLeftSideControlID As String, ByVal vInitData As ReportInitDataBase, ByVal vClassName As String)
        Dim criteriaColumns = 1
        If vInitData.CriteriaNamesAndValues.Count > 4 Then
            criteriaColumns = 2
        End If

        Dim l_Left = GetControlRight(vSectionID, vLeftSideControlID, voRpt)
        Dim l_Top = GetControlTop(vSectionID, vLeftSideControlID, voRpt)

        Dim c As Integer = 1
        Dim r As Integer = 0

        For i As Integer = 0 To vInitData.CriteriaNamesAndValues.Count - 1
            Dim ll_label = New SectionReportModel.Label
            ll_label.Name = GetValidARObjectName("lbl" & vSectionID & "CriteriaHeader" & i.ToString)
            ll_label.ClassName = vClassName
            ll_label.Text = vInitData.CriteriaNamesAndValues(i).Item1
            ll_label.Width = 1.5F
            If c = 1 Then
                ll_label.Left = l_Left + 0.4F
            Else
                ' Narrow layout, from the anchor's right edge: the label is at 0.4 and the
                ' value at 2.0. The second column's label is at 3.7 and its value at 5.3.
                ll_label.Left = l_Left + 0.4F + 1.5F + 0.1F + 1.5F + 0.2F
            End If
            ll_label.Top = l_Top + 0.05F * r + 0.2F * r
            ll_label.Height = 0.2F
            voRpt.Sections(vSectionID).Controls.Add(ll_label)

            Dim ll_value = New SectionReportModel.Label
            ll_value.Name = GetValidARObjectName("lbl" & vSectionID & "CriteriaValue" & i.ToString)
            ll_value.ClassName = vClassName
            ll_value.Text = vInitData.CriteriaNamesAndValues(i).Item2
            ll_value.Width = 1.5F
            If vInitData.CriteriaNamesAndValues(i).Item3 = "cidTaskStartDate" Then
                ll_value.Text = ll_value.Text.Replace(";", "-")
                If ll_value.Text = "-" Then
                    ll_value.Text = ""
                End If
            End If
            If c = 1 Then
                ll_value.Left = l_Left + 0.4F + 1.5F + 0.1F
            Else
                ll_value.Left = l_Left + 0.4F + 1.5F + 0.1F + 1.5F + 0.2F + 1.5F + 0.1F
            End If

            ll_value.Top = l_Top + 0.05F * r + 0.2F * r
            ll_value.Height = 0.2F

            voRpt.Sections(vSectionID).Controls.Add(ll_value)

            'next column and/or row
            If criteriaColumns = 1 Then
                r += 1
            ElseIf c = 1 Then
                c = criteriaColumns
            Else
                c = 1
                r += 1
            End If
        Next
    End Sub
#End Region
    Public Function GetCostItemRowsSubReportData(ByVal letterCode As String, detailLevel As Short) As Array
        Dim result As Array
        Dim items As ReportCostItem() = Nothing
        Dim voRQ As New ReportQuery
        LoadProjectCostClassesIF()
        result = voRQ.GetCostItemRows(Me.App, Me.ReportInfo.CriteriaList, letterCode, detailLevel, ProjectCostClasses.ToList).ReturnValue.ToArray()
        Return result
    End Function
    Public Function GetCachedCostItemRowsSubReportData(ByVal letterCode As String, componentCode As String) As Array
        ' The first call loads the cost items of every letter and component for the whole
        ' criteria list in one query and groups them. Later calls only look up.
        If cachedSubReportDataLookup Is Nothing Then
            Dim voRQ As New ReportQuery
            LoadProjectCostClassesIF()
            Dim allRows = voRQ.GetCostItemRowsT115(Me.App, Me.ReportInfo.CriteriaList, ProjectCostClasses.ToList)
            If Not allRows.HasError Then
                cachedSubReportDataLookup = allRows.ReturnValue.GroupBy(Function(o) GetCostItemLookupKey(o.LetterCode, o.ComponentCode)).ToDictionary(Function(g) g.Key, Function(g) g.ToArray())
            Else
                ' On failure the cache stays unset, so a later call queries again.
                Throw New DataException($"{allRows.SBErr.AppName}: Failed to read cost items from the database.{vbNewLine}  The server returned: Error {allRows.SBErr.ErrorNumber}, {allRows.SBErr.ErrorText}{vbNewLine}  {allRows.SBErr.ErrorInfo}")
            End If
        End If

        Dim lookupKey = GetCostItemLookupKey(letterCode, componentCode)
        Dim getData As Func(Of ReportCostItem())
        If cachedSubReportDataLookup IsNot Nothing Then
            If cachedSubReportDataLookup.ContainsKey(lookupKey) Then
                getData = Function() cachedSubReportDataLookup(lookupKey)
            End If
        End If
        ' A key with no rows returns Nothing, not an empty array.
        If getData Is Nothing Then
            getData = Function() Nothing
        End If
        Return getData.Invoke()
    End Function
    Private Function GetCostItemLookupKey(letterCode As String, componentCode As String) As String
        ' Null codes count as empty, so Nothing and "" share a key. Example: ("A", "12") gives
        ' "A_12" and (Nothing, "12") gives "_12".
        Return $"{If(letterCode, String.Empty)}_{If(componentCode, String.Empty)}"
    End Function
    Public Function GetPrecursivePlanRowsSubReportData(ByVal letterId As Integer) As Array
        Dim items As PrecursivePlanBasic() = {}
        ' A letterId of 0 returns an empty array without querying.
        If letterId <> 0 Then
            Dim voRQ As New ReportQuery
            LoadProjectCostClassesIF()
            items = voRQ.GetPrecursivePlanRows(Me.App, Me.ReportInfo.CriteriaList, letterId).ReturnValue.ToArray()
        End If
        Return items
    End Function
    Public Sub ClearEmptyDate(ByVal rpt As SectionReport, ByVal section As String, ByVal control As String)
        ' A date equal to Date.MinValue is shown as blank text.
        If CDate(GetControlValue(section, control, rpt)) = Date.MinValue Then
            SetControlText(section, control, "", rpt)
        End If
    End Sub
    Public Sub UpdateReportPrintWidth(ByVal rpt As SectionReport)
        ' Custom paper makes the explicit paper sizes below apply.
        rpt.PageSettings.PaperKind = PaperKind.Custom
        ' Below 11.67 the page is portrait with height = width / 0.709, so a print width of 8
        ' gives 11.28. Otherwise the page is landscape, with the long side equal to the print
        ' width and the short side 0.709 of it, so 14 gives 9.93.
        If rpt.PrintWidth < 11.67 Then
            rpt.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
            rpt.PageSettings.PaperWidth = rpt.PrintWidth
            rpt.PageSettings.PaperHeight = rpt.PrintWidth / 0.709F
        Else
            rpt.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
            rpt.PageSettings.PaperHeight = rpt.PrintWidth
            rpt.PageSettings.PaperWidth = rpt.PrintWidth * 0.709F
        End If
    End Sub
End Class
