' Builds a form of editors for a report's criteria and copies values between the criteria and
' those editors. Setting Report, ProjectCalculations or ResponsibilityTitles rebuilds the form.
' Each non-hidden criterion gets one row with a label and an editor, which is named after its
' ReportCriteriaID and has the criterion as its DataContext. After the next layout pass,
' FillUIValues copies each stored UserValue into its editor. Callers run
' FillReportCriteriasByUIValues to copy edited values back before they use the criteria.
Imports System.ServiceModel.DomainServices.Client
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Infragistics.Controls.Editors
Imports Infragistics.Controls.Editors.Primitives
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Report

Partial Public Class ctlReportParameterInput
  Inherits UserControl

  Public Sub New()
    InitializeComponent()
  End Sub


  Public Shared ReadOnly ReportProperty As DependencyProperty = DependencyProperty.Register _
      ("Report", GetType(ReportInfo), GetType(ctlReportParameterInput), New PropertyMetadata(DirectCast(Nothing, ReportInfo), AddressOf ReportChanged))

  Public Property Report() As ReportInfo
    Get
      Return GetValue(ReportProperty)
    End Get
    Set(ByVal value As ReportInfo)
      SetValue(ReportProperty, value)
    End Set
  End Property

  ''' <summary>
  ''' Any change, including a change to Nothing, rebuilds the whole form. Editor contents that have
  ''' not been copied back are lost and replaced from UserValue.
  ''' </summary>
  Private Shared Sub ReportChanged(ByVal d As System.Windows.DependencyObject, ByVal e As System.Windows.DependencyPropertyChangedEventArgs)
    Dim vControl As ctlReportParameterInput = d
    vControl.RecreateControls()
  End Sub


  Public Shared ReadOnly ProjectCalculationsProperty As DependencyProperty = DependencyProperty.Register _
      ("ProjectCalculations", GetType(IEnumerable(Of ProjectCalculation)), GetType(ctlReportParameterInput), New PropertyMetadata(DirectCast(Nothing, IEnumerable(Of ProjectCalculation)), AddressOf ProjectCalculationsChanged))

  Public Property ProjectCalculations() As IEnumerable(Of ProjectCalculation)
    Get
      Return GetValue(ProjectCalculationsProperty)
    End Get
    Set(ByVal value As IEnumerable(Of ProjectCalculation))
      SetValue(ProjectCalculationsProperty, value)
    End Set
  End Property

  Public Shared ReadOnly ResponsibilityTitlesProperty As DependencyProperty = DependencyProperty.Register _
      ("ResponsibilityTitles", GetType(IEnumerable(Of ResponsibilityTitleBasic)), GetType(ctlReportParameterInput), New PropertyMetadata(DirectCast(Nothing, IEnumerable(Of ResponsibilityTitleBasic)), AddressOf ResponsibilityTitlesChanged))

  Public Property ResponsibilityTitles() As IEnumerable(Of ResponsibilityTitleBasic)
    Get
      Return GetValue(ResponsibilityTitlesProperty)
    End Get
    Set(ByVal value As IEnumerable(Of ResponsibilityTitleBasic))
      SetValue(ResponsibilityTitlesProperty, value)
    End Set
  End Property


  ''' <summary>
  ''' The lookup lists feed only the MultiSelect drop-downs, but the whole form is rebuilt so those
  ''' combos pick up the new list. Setting Report and both lists one after another builds the form
  ''' three times.
  ''' </summary>
  Private Shared Sub ProjectCalculationsChanged(ByVal d As System.Windows.DependencyObject, ByVal e As System.Windows.DependencyPropertyChangedEventArgs)
    Dim vControl As ctlReportParameterInput = d
    vControl.RecreateControls()
  End Sub

  Private Shared Sub ResponsibilityTitlesChanged(ByVal d As System.Windows.DependencyObject, ByVal e As System.Windows.DependencyPropertyChangedEventArgs)
    Dim vControl As ctlReportParameterInput = d
    vControl.RecreateControls()
  End Sub

  ''' <summary>
  ''' Clears the rows and editors first, so a rebuild never keeps controls from the previous report.
  ''' With Report set to Nothing, the grid stays empty.
  ''' </summary>
  Public Sub RecreateControls()
    Me.LayoutRoot.Children.Clear()
    Me.LayoutRoot.RowDefinitions.Clear()

    If Me.Report IsNot Nothing Then
      Dim i As Integer = 0
      ' Hidden criteria get no row. FillUIValues applies the same filter, so both walk the
      ' same set.
      For Each vCriteria In Me.Report.CriteriaList.Where(Function(c) c.CriteriaType <> CriteriaType.Hidden).ToArray
        ' Each criterion gets a horizontal panel: a label 180 wide showing its Name, then the
        ' editor. A criteria type not handled below still gets a row, holding only the label.
        Dim vStack As New StackPanel
        vStack.Orientation = Orientation.Horizontal
        vStack.Margin = New Thickness(2)
        Dim vText As New TextBlock
        vText.Text = vCriteria.Name
        vText.Width = 180
        vStack.Children.Add(vText)

        Select Case CType(vCriteria.CriteriaType, CriteriaType)
          Case CriteriaType.CheckBox
            Dim vCheckBox As New CheckBox
            vCheckBox.IsThreeState = False
            ' The name must be the ReportCriteriaID because FillUIValues finds the editor by that
            ' name. DataContext lets FillReportCriteriasByUIValues reach the criterion without a
            ' lookup.
            vCheckBox.Name = vCriteria.ReportCriteriaID
            vCheckBox.DataContext = vCriteria
            vCheckBox.BorderThickness = New Thickness(1)
            vCheckBox.BorderBrush = New SolidColorBrush(Colors.DarkGray)

            vStack.Children.Add(vCheckBox)

          Case CriteriaType.MultiSelect
            Dim vCombo As New XamComboEditorEx
            '-------------
            vCombo.AllowMultipleSelection = True
            ' The comma matches the separator that FillUIValues adds after the stored list, so
            ' typed and restored values are split the same way.
            vCombo.MultiSelectValueDelimiter = ","c
            vCombo.IsEditable = True
            vCombo.AutoComplete = False
            vCombo.AllowFiltering = False
            vCombo.CheckBoxVisibility = Visibility.Visible
            ' Typed entries that match no item are added to the selection, so values can still be
            ' entered when no list is bound.
            vCombo.CustomValueEnteredAction = CustomValueEnteredActions.AddToSelectedItems
            '-------------
            vCombo.Width = 260
            vCombo.OpenDropDownOnTyping = False
            vCombo.Name = vCriteria.ReportCriteriaID
            vCombo.DataContext = vCriteria
            vCombo.BorderThickness = New Thickness(1)
            vCombo.BorderBrush = New SolidColorBrush(Colors.DarkGray)
            ' Only these two criterion IDs get a list, and only once the matching collection has
            ' been set. Items show their Code.
            If vCriteria.ReportCriteriaID = "cidCalculationCode" AndAlso Me.ProjectCalculations IsNot Nothing Then
              vCombo.DisplayMemberPath = "Code"
              vCombo.ItemsSource = Me.ProjectCalculations
            ElseIf vCriteria.ReportCriteriaID = "cidResponsibilityTitle" AndAlso Me.ResponsibilityTitles IsNot Nothing Then
              vCombo.DisplayMemberPath = "Code"
              vCombo.ItemsSource = Me.ResponsibilityTitles
            End If
            vStack.Children.Add(vCombo)


          Case CriteriaType.TextField
            Dim vTextBox As New TextBox
            vTextBox.Width = 260
            vTextBox.Name = vCriteria.ReportCriteriaID
            vTextBox.DataContext = vCriteria
            vTextBox.BorderThickness = New Thickness(1)
            vTextBox.BorderBrush = New SolidColorBrush(Colors.DarkGray)

            vStack.Children.Add(vTextBox)

          Case CriteriaType.DateCalendar
            Dim vDateRangePicker As New DateRangePicker

            vDateRangePicker.Width = 260
            vDateRangePicker.Name = vCriteria.ReportCriteriaID
            vDateRangePicker.DataContext = vCriteria

            vStack.Children.Add(vDateRangePicker)
        End Select

        ' Row i is Auto-sized and follows the panel's place among the shown criteria, so the third
        ' shown criterion goes to row 2.
        LayoutRoot.RowDefinitions.Add(New System.Windows.Controls.RowDefinition() With {.Height = GridLength.Auto})
        Grid.SetRow(vStack, i)
        i += 1
        LayoutRoot.Children.Add(vStack)
      Next

      ' A last star row takes the spare height, which keeps the Auto rows packed at the top.
      LayoutRoot.RowDefinitions.Add(New System.Windows.Controls.RowDefinition() With {.Height = New GridLength(1, GridUnitType.Star)})
    End If


    ' FillUIValues finds controls by searching the visual tree, so filling waits for the next
    ' layout pass. Only the latest rebuild keeps a pending fill.
    RemoveHandler LayoutRoot.LayoutUpdated, AddressOf LayoutRoot_LayoutUpdatedFill
    AddHandler LayoutRoot.LayoutUpdated, AddressOf LayoutRoot_LayoutUpdatedFill

  End Sub

  ''' <summary>
  ''' Runs only once: it unhooks itself before filling, so later layout passes, including those the
  ''' fill itself causes, do not overwrite what the user types.
  ''' </summary>
  Private Sub LayoutRoot_LayoutUpdatedFill(ByVal sender As Object, ByVal e As EventArgs)
    RemoveHandler LayoutRoot.LayoutUpdated, AddressOf LayoutRoot_LayoutUpdatedFill
    FillUIValues()
  End Sub

  ''' <summary>
  ''' Walks the same non-hidden criteria as RecreateControls and finds each editor by name under
  ''' LayoutRoot. A CheckBox or combo that cannot be found is skipped.
  ''' </summary>
  Private Sub FillUIValues()
    If Me.Report IsNot Nothing Then
      For Each vCriteria In Me.Report.CriteriaList.Where(Function(c) c.CriteriaType <> CriteriaType.Hidden).ToArray
        Select Case CType(vCriteria.CriteriaType, CriteriaType)
          Case CriteriaType.CheckBox
            Dim vUIControl As CheckBox = SBVisualTreeHelper.GetChildByName(Of CheckBox)(vCriteria.ReportCriteriaID, LayoutRoot)
            If vUIControl Is Nothing Then Continue For

            ' UserValue must be Boolean text. "True" (any case) checks the box, while Nothing, "",
            ' or "1" leave it unchecked.
            Dim vBoolTemp As Boolean = False
            If Boolean.TryParse(vCriteria.UserValue, vBoolTemp) = False Then
              vBoolTemp = False
            End If
            vUIControl.IsChecked = vBoolTemp

          Case CriteriaType.MultiSelect
            Dim vUIControl As XamComboEditorEx = SBVisualTreeHelper.GetChildByName(Of XamComboEditorEx)(vCriteria.ReportCriteriaID, LayoutRoot)
            If vUIControl Is Nothing Then Continue For

            ' The combo's text is written into its inner template part named TextBoxPresenter, not
            ' through the combo itself. If that part is not found, the text is left unchanged.
            Dim vTextBox As SpecializedTextBox = SBVisualTreeHelper.GetChildByName(Of SpecializedTextBox)("TextBoxPresenter", vUIControl)
            If vTextBox IsNot Nothing AndAlso vCriteria.UserValue IsNot Nothing Then
              ' Values are upper-cased and end with exactly one comma: "abc,def" becomes
              ' "ABC,DEF,", "X," stays "X,", and "" stays empty.
              If vCriteria.UserValue.Length > 0 AndAlso vCriteria.UserValue.EndsWith(",") = False Then
                vTextBox.Text = vCriteria.UserValue.ToUpper & ","
              Else
                vTextBox.Text = vCriteria.UserValue.ToUpper
              End If

            End If
            vUIControl.IsDropDownOpen = False

          Case CriteriaType.TextField
            Dim vUIControl As TextBox = SBVisualTreeHelper.GetChildByName(Of TextBox)(vCriteria.ReportCriteriaID, LayoutRoot)
            If vCriteria.UserValue Is Nothing Then
              vUIControl.Text = ""
            Else
              vUIControl.Text = vCriteria.UserValue
            End If

          Case CriteriaType.DateCalendar
            Dim vDateRangePicker As DateRangePicker = SBVisualTreeHelper.GetChildByName(Of DateRangePicker)(vCriteria.ReportCriteriaID, LayoutRoot)
            ' Start and end come from the criterion's own parsing of its stored value.
            vDateRangePicker.StartDate = vCriteria.ParseStartDate
            vDateRangePicker.EndDate = vCriteria.ParseEndDate
        End Select
      Next
    End If
  End Sub

  ''' <summary>
  ''' Does the reverse of FillUIValues. It scans each row panel's children by control type rather
  ''' than by name and writes into the criterion held in that control's DataContext. Labels match no
  ''' branch and are ignored.
  ''' </summary>
  Public Sub FillReportCriteriasByUIValues()
    For Each c In Me.LayoutRoot.Children
      If TypeOf c Is StackPanel Then
        Dim vStack As StackPanel = c
        For Each g In vStack.Children
          If TypeOf g Is CheckBox Then
            Dim vCheckBox As CheckBox = g
            Dim vCriteria As ReportCriteria = vCheckBox.DataContext
            ' An indeterminate state counts as False. The value is stored as the text "True" or
            ' "False", which FillUIValues parses back.
            Dim vChecked As Boolean = False
            If vCheckBox.IsChecked.HasValue Then
              vChecked = vCheckBox.IsChecked.Value
            End If
            vCriteria.UserValue = vChecked.ToString

          ElseIf TypeOf g Is XamComboEditorEx Then
            Dim vCombo As XamComboEditorEx = g
            ' Reads the same TextBoxPresenter text that FillUIValues wrote, trailing comma
            ' included, for example "ABC,DEF,". If that part is missing, the criterion keeps its
            ' old UserValue.
            Dim vTextBox As SpecializedTextBox = SBVisualTreeHelper.GetChildByName(Of SpecializedTextBox)("TextBoxPresenter", vCombo)

            Dim vCriteria As ReportCriteria = vCombo.DataContext
            If vTextBox IsNot Nothing Then
              vCriteria.UserValue = vTextBox.Text
            End If

          ElseIf TypeOf g Is TextBox Then
            Dim vTextBox As TextBox = g
            Dim vCriteria As ReportCriteria = vTextBox.DataContext
            vCriteria.UserValue = vTextBox.Text

          ElseIf TypeOf g Is DateRangePicker Then
            Dim vDateRangePicker As DateRangePicker = g
            Dim vCriteria As ReportCriteria = vDateRangePicker.DataContext
            ' Start and end are passed to the criterion together, and FillUIValues later reads
            ' them back through ParseStartDate and ParseEndDate.
            vCriteria.SetDateRangeUserValue(vDateRangePicker.StartDate, vDateRangePicker.EndDate)
          End If
        Next
      End If
    Next
  End Sub

End Class
