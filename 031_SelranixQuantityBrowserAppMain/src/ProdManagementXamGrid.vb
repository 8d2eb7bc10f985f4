' Extends the quantity browser grid with per-cell rules for schedule, procurement and budget
' letter rows. When a cell control is attached, a handler picks foreground and background brushes
' from the column key and the row's exact data type. When a cell is about to enter edit mode,
' matching rules cancel editing of locked or planner-derived values. Both paths use
' IsQuantityLocked to read the lock flag. A click on a procurement letter's State cell toggles its
' ready flag. The constructor watches the row collection so it can read the row count while the
' grid is bound to a DomainDataSourceView.
Imports System.Linq
Imports Infragistics.Controls.Grids
Imports Talnotec.Silverlight.Infragistics
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.AppTranslation.Common
Imports Talnotec.Common.QueryAndCompare
Imports CalculationFormulas.CommonFormulas
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class ProdManagementXamGrid
    Inherits QBXamGrid
    Public Sub New()
        MyBase.New()
        ' Every change of the row collection runs the handler below. It only acts while
        ' ItemsSource is exactly a DomainDataSourceView and vFirstTime is True.
        AddHandler Me.Rows.CollectionChanged, AddressOf DDS_PageSizeFixTemp
    End Sub


    Dim vFirstTime As Boolean = True
    Private Sub DDS_PageSizeFixTemp(s As Object, e As System.Collections.Specialized.NotifyCollectionChangedEventArgs)
        If Me.ItemsSource IsNot Nothing AndAlso Me.ItemsSource.GetType Is GetType(Controls.DomainDataSourceView) AndAlso vFirstTime Then

            ' Any exception thrown while reading the count is swallowed, so it does not escape the
            ' collection-changed event.
            Try
                ' force access to row count to force server call to get all DDS items at once
                Dim i As Integer = Me.Rows.Count
            Catch ex As Exception
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Only the State column reacts. A click on a row whose data is exactly a ProcurementLetter
    ''' flips IsReady, so two clicks restore the original value. Other columns and row types do
    ''' nothing here.
    ''' </summary>
    Protected Overrides Sub OnCellClicked(cell As Cell)
        Select Case cell.Column.Key
            Case "State"
                If cell.Row.Data.GetType Is GetType(ProcurementLetter) Then
                    Dim dr As ProcurementLetter = cell.Row.Data
                    dr.IsReady = Not dr.IsReady
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs for each cell control the grid attaches and colors it by column key. The type checks
    ''' use exact type equality, so subclasses of the letter types match none of the branches.
    ''' </summary>
    Private Sub ProdManagementXamGrid_CellControlAttached(sender As Object, e As Infragistics.Controls.Grids.CellControlAttachedEventArgs) Handles Me.CellControlAttached
        If e.Cell IsNot Nothing AndAlso e.Cell.Row.Data IsNot Nothing Then
            Select Case e.Cell.Column.Key
                Case "Quantity"
                    ' Change color to Locked if quantity is locked
                    Dim voData As Object = e.Cell.Row.Data
                    ' Locked quantities of schedule, procurement and budget rows get the locked
                    ' brush. Every other row, including unknown types, gets the normal brush.
                    If IsQuantityLocked(voData) = True Then
                        e.Cell.Control.Foreground = System.Windows.Application.Current.Resources("GridLockedForegroundBrush")
                    Else
                        e.Cell.Control.Foreground = System.Windows.Application.Current.Resources("GridNormalForegroundBrush")
                    End If
                    e.IsDirty = True
                Case "StartDate", "EndDate"
                    ' Change date color depending of comparison with plannerData
                    Dim rpl As ProcurementLetter
                    ' For schedule rows the date cells are colored by quantity, not by date. Any
                    ' nonzero result of CompareQuantities between Quantity and PlannerQuantity
                    ' marks both date cells with the error brush.
                    If e.Cell.Row.Data.GetType Is GetType(ScheduleLetter) Then

                        Dim rps As ScheduleLetter = e.Cell.Row.Data

                        ' Change font color if quantity is different from planner quantity
                        If CalculationFormulas.CommonFormulas.CompareQuantities(rps.Quantity, rps.PlannerQuantity) <> 0 Then
                            e.Cell.Control.Foreground = System.Windows.Application.Current.Resources("GridErrorBrush")
                        Else
                            ' ClearValue removes the local foreground, so the control falls back
                            ' to its style rather than a fixed brush.
                            e.Cell.Control.ClearValue(Control.ForegroundProperty)
                        End If

                        e.IsDirty = True

                    ElseIf e.Cell.Row.Data.GetType Is GetType(ProcurementLetter) Then
                        rpl = e.Cell.Row.Data

                        If e.Cell.Column.Key = "StartDate" Then
                            ' Both brushes are reset to normal first, so the branches below only
                            ' have to set the highlight. Without the reset, a highlight set
                            ' earlier on this control would stay.
                            e.Cell.Control.Background = System.Windows.Application.Current.Resources("GridNormalBackgroundBrush")
                            e.Cell.Control.Foreground = System.Windows.Application.Current.Resources("GridNormalForegroundBrush")
                            ' Nothing is highlighted without a planner start date. With one, a
                            ' missing StartDate paints the background and a StartDate on another
                            ' calendar day paints the text. Times are dropped by .Date, so 08:00
                            ' and 17:00 on the same day count as equal.
                            If rpl.PlannerStartDate.HasValue Then
                                If rpl.StartDate.HasValue = False Then
                                    e.Cell.Control.Background = New SolidColorBrush(Color.FromArgb(255, 230, 140, 83))
                                ElseIf rpl.StartDate.Value.Date <> rpl.PlannerStartDate.Value.Date Then
                                    e.Cell.Control.Foreground = New SolidColorBrush(Color.FromArgb(255, 230, 140, 83))
                                End If
                            End If
                        Else
                            e.Cell.Control.Background = System.Windows.Application.Current.Resources("GridNormalBackgroundBrush")
                            e.Cell.Control.Foreground = System.Windows.Application.Current.Resources("GridNormalForegroundBrush")

                            ' Same rule as for StartDate, applied to EndDate against
                            ' PlannerEndDate, with the same fixed opaque color.
                            If rpl.PlannerEndDate.HasValue Then
                                If rpl.EndDate.HasValue = False Then
                                    e.Cell.Control.Background = New SolidColorBrush(Color.FromArgb(255, 230, 140, 83))
                                ElseIf rpl.EndDate.Value.Date <> rpl.PlannerEndDate.Value.Date Then
                                    e.Cell.Control.Foreground = New SolidColorBrush(Color.FromArgb(255, 230, 140, 83))
                                End If
                            End If

                        End If
                    End If

                Case "DifferenceTotalSum"
                    If e.Cell.Row.Data.GetType Is GetType(ProcurementLetter) Then
                        Dim StartBalanceSum As Double = CType(e.Cell.Row.Data, ProcurementLetter).DifferenceTotalSum
                        ' Only strictly negative sums use the error brush. For example, -0.5 gets
                        ' the error brush, while 0 gets the normal one.
                        If StartBalanceSum < 0 Then
                            e.Cell.Control.Foreground = System.Windows.Application.Current.Resources("GridErrorBrush")
                        Else
                            e.Cell.Control.Foreground = System.Windows.Application.Current.Resources("GridNormalForegroundBrush")
                        End If

                        e.IsDirty = True
                    End If

                Case "State"
                    ' Ready Mark

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Stores the wanted enabled state in the check box Tag and applies it. The first call on a
    ''' check box is recognized by a Nothing Tag; it also attaches an IsEnabledChanged handler that
    ''' puts IsEnabled back to the Tag value whenever something else changes it, so later calls only
    ''' need to update Tag and IsEnabled. Controls whose content is not exactly a CheckBox are left
    ''' alone.
    ''' </summary>
    Private Sub SetCellControlEnabledIF(ByVal voControl As Primitives.CellControlBase, ByVal vEnabled As Boolean)
        If voControl.Content.GetType Is GetType(Controls.CheckBox) Then
            Dim ocbActionCheckBox As Controls.CheckBox = CType(voControl.Content, Controls.CheckBox)
            Dim vFirstEntry As Boolean = ocbActionCheckBox.Tag Is Nothing
            ocbActionCheckBox.Tag = vEnabled
            ocbActionCheckBox.IsEnabled = vEnabled
            If vFirstEntry Then
                AddHandler ocbActionCheckBox.IsEnabledChanged, Sub(sender, e)
                                                                   Dim ocbIsEnabledChanged As Controls.CheckBox = CType(sender, Controls.CheckBox)
                                                                   If ocbIsEnabledChanged.IsEnabled <> CType(ocbActionCheckBox.Tag, Boolean) Then
                                                                       ocbIsEnabledChanged.IsEnabled = CType(ocbActionCheckBox.Tag, Boolean)
                                                                   End If
                                                               End Sub
                AddHandler ocbActionCheckBox.Click, Sub(s, e)
                                                    End Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the QuantityLocked flag for the three letter types and False for any other type.
    ''' voData must not be Nothing because GetType is called on it, which is why both callers check
    ''' Row.Data first.
    ''' </summary>
    Private Function IsQuantityLocked(ByVal voData As Object) As Boolean
        Dim vbIsQuantityLocked = False
        If voData.GetType Is GetType(ScheduleLetter) Then
            Dim objScheduleLetter As ScheduleLetter = CType(voData, ScheduleLetter)
            vbIsQuantityLocked = objScheduleLetter.QuantityLocked
        ElseIf voData.GetType Is GetType(ProcurementLetter) Then
            Dim objProcurementLetter As ProcurementLetter = CType(voData, ProcurementLetter)
            vbIsQuantityLocked = objProcurementLetter.QuantityLocked
        ElseIf voData.GetType Is GetType(BudgetLetter) Then
            Dim objBudgetLetter As BudgetLetter = CType(voData, BudgetLetter)
            vbIsQuantityLocked = objBudgetLetter.QuantityLocked
        End If

        Return vbIsQuantityLocked

    End Function

    ''' <summary>
    ''' Cancels editing by setting e.Cancel. Each rule checks only its own column key, and columns
    ''' not listed here are never cancelled.
    ''' </summary>
    Private Sub ProdManagementXamGrid_CellEnteringEditMode(sender As Object, e As Infragistics.Controls.Grids.BeginEditingCellEventArgs) Handles Me.CellEnteringEditMode

        ' Do not allow editing Quanity when lock Quanity column is checked
        If e.Cell IsNot Nothing AndAlso e.Cell.Row.Data IsNot Nothing Then
            Select Case e.Cell.Column.Key
                Case "Quantity"
                    If IsQuantityLocked(e.Cell.Row.Data) Then
                        e.Cancel = True
                        Return
                    End If

                Case "Capacity" ' Prestation
                    If e.Cell.Row.Data.GetType Is GetType(ScheduleLetter) Then
                        Dim objRowScheduleLetter As ScheduleLetter = e.Cell.Row.Data
                        ' If intervall is locked then do not allow changes of prestation
                        If objRowScheduleLetter.Locked = True Then
                            e.Cancel = True
                            Return
                        End If
                    End If

                ' Total prestation follows the quantity lock rather than the interval Locked flag
                ' used for Capacity.
                Case "Duration" ' Prestation Total
                    If e.Cell.Row.Data.GetType Is GetType(ScheduleLetter) Then
                        Dim objRowScheduleLetter2 As ScheduleLetter = e.Cell.Row.Data
                        If IsQuantityLocked(objRowScheduleLetter2) = True Then
                            e.Cancel = True
                            Return
                        End If

                    End If


                Case "Unit"
                    ' Unit is also blocked when QuantityFromSumChecks is set, even for rows that
                    ' are not planner data.
                    If e.Cell.Row.Data.GetType Is GetType(ScheduleLetter) Then
                        Dim objRowScheduleLetter3 As ScheduleLetter = e.Cell.Row.Data
                        ' If intervall is PlannerData then Calculations could be made for them. These calculations not must be overwitten
                        If vmScheduleManagement.IsPlannerData(objRowScheduleLetter3) = True OrElse objRowScheduleLetter3.QuantityFromSumChecks Then
                            e.Cancel = True
                            Return
                        End If
                    End If

                ' Code and Name are blocked only for schedule rows that are planner data.
                Case "Code", "Name"

                    If e.Cell.Row.Data.GetType Is GetType(ScheduleLetter) Then
                        Dim objRowScheduleLetter As ScheduleLetter = e.Cell.Row.Data
                        If vmScheduleManagement.IsPlannerData(objRowScheduleLetter) = True Then
                            e.Cancel = True
                        End If

                    End If

            End Select

        End If

    End Sub

End Class
