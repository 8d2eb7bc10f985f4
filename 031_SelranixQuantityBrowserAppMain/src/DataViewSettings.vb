' Extends a data view with editing state for a settings screen: a flag for newly added views, the
' column the user has picked, a set of selected columns, and up/down commands that reorder
' Columns. Clone builds a fresh instance with the same owner and price flag and fills it from the
' base class copy through SetValues. HasChanges later compares the edited copy against the
' original, field by field and column by column.
Imports Talnotec.Common.Interfaces
Imports Talnotec.Silverlight.MVVM
Imports System.ComponentModel.DataAnnotations
Public Class DataViewSettings
    Inherits DataView
    Implements ISBCloneable(Of DataViewSettings)

    Public Property IsAdded As Boolean

    Public Sub New(ByVal vViewOwner As DataViewHelper.ViewOwnerEnum, ByVal vShowPricesAndHours As Boolean)
        MyBase.New(vViewOwner, vShowPricesAndHours)
        WireCommands()
    End Sub

    Public Shadows Function Clone() As DataViewSettings Implements ISBCloneable(Of DataViewSettings).Clone
        Dim voView As DataViewSettings
        voView = New DataViewSettings(Me.ViewOwner, Me.ShowPricesAndHours)
        ' The base class produces the copied view and SetValues moves its settings across. Key and
        ' IsAdded are set separately because SetValues does not carry them.
        Dim vm As DataView = MyBase.Clone()
        voView.SetValues(vm)
        voView.Key = vm.Key
        voView.IsAdded = Me.IsAdded
        vm = Nothing

        Return voView
    End Function

    ''' <summary>
    ''' Column comparison is positional. With originals [A, B] and current [B, A], index 0 compares
    ''' key B against A and returns True, so reordering counts as a change, as does any difference
    ''' in column count. Name is called on, so it must be set.
    ''' </summary>
    Public Function HasChanges(ByVal voOriginalValue As DataView) As Boolean
        If Me.Name.Equals(voOriginalValue.Name) = False Then Return True
        If Me.Type.Equals(voOriginalValue.Type) = False Then Return True
        If Me.Grouping.Equals(voOriginalValue.Grouping) = False Then Return True
        If Me.ShowAllCostClasses.Equals(voOriginalValue.ShowAllCostClasses) = False Then Return True

        If Me.Columns.Count.Equals(voOriginalValue.Columns.Count) Then
            Dim colCurrent, colOriginal As DataViewColumn

            For cnt As Integer = 0 To Columns.Count - 1
                colCurrent = Columns.Item(cnt)
                colOriginal = voOriginalValue.Columns.Item(cnt)

                If colCurrent.HasChanges(colOriginal) = True Then Return True
            Next
        Else
            Return True
        End If

        Return False
    End Function

    Public Sub SetValues(ByVal voView As DataView)
        Name = voView.Name
        Type = voView.Type
        Grouping = voView.Grouping
        ShowAllCostClasses = voView.ShowAllCostClasses
        Columns = voView.Columns
        ViewOwner = voView.ViewOwner
    End Sub

#Region " Commands "
    Private Sub WireCommands()
        _MoveUpCommand = New RelayCommand(Sub() MoveColumn(True), Function() CanMoveColumn())
        _MoveDownCommand = New RelayCommand(Sub() MoveColumn(False), Function() CanMoveColumn())
    End Sub

    Private Sub Terminate()
        _MoveDownCommand = Nothing
        _MoveUpCommand = Nothing
        SelectedColumns = Nothing
        Columns = Nothing
    End Sub

#End Region

#Region " Properties "

    Private _ActiveColumn As DataViewColumn
    Public Property ActiveColumn As DataViewColumn
        Get
            Return _ActiveColumn
        End Get
        Set(value As DataViewColumn)
            SetValueAndNotify(_ActiveColumn, value)
        End Set
    End Property

    Private _SelectedColumns As New ObjectModel.ObservableCollection(Of DataViewColumn)
    Public Property SelectedColumns As ObjectModel.ObservableCollection(Of DataViewColumn)
        Get
            Return _SelectedColumns
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of DataViewColumn))
            SetValueAndNotify(_SelectedColumns, value)
        End Set
    End Property

    Friend Sub NotifyColumnsChanged()
        NotifyPropertyChanged("Columns")
    End Sub

    ''' <summary>
    ''' Always True, so both move commands stay enabled, and MoveColumn itself ignores moves past
    ''' either end.
    ''' </summary>
    Protected Function CanMoveColumn() As Boolean
        Return True
    End Function

    Private _MoveUpCommand As RelayCommand
    Public ReadOnly Property MoveUpCommand As RelayCommand
        Get
            Return _MoveUpCommand
        End Get
    End Property

    Private _MoveDownCommand As RelayCommand
    Public ReadOnly Property MoveDownCommand As RelayCommand
        Get
            Return _MoveDownCommand
        End Get
    End Property

    ''' <summary>
    ''' Shifts ActiveColumn one place. With three columns and the active one at index 0, moving up
    ''' gives -1 and nothing happens, while moving down removes it and reinserts it at 1. Nothing
    ''' happens without an ActiveColumn.
    ''' </summary>
    Protected Sub MoveColumn(ByVal vUp As Boolean)
        If IsNothing(ActiveColumn) = False Then
            Dim ndxCurr, ndxNew As Integer
            Dim Col As DataViewColumn

            Col = ActiveColumn
            ndxCurr = Me.Columns.IndexOf(Col)

            If vUp = True Then
                ndxNew = ndxCurr - 1
            Else
                ndxNew = ndxCurr + 1
            End If

            If ndxNew >= 0 AndAlso ndxNew <= Me.Columns.Count - 1 Then
                Me.Columns.Remove(Col)
                Me.Columns.Insert(ndxNew, Col)
                ActiveColumn = Col
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the key list backwards and moves each found column to the front, so the listed columns
    ''' end up first in list order and the rest keep their relative order after them. With [A, B, C,
    ''' D] and keys [C, A], A moves first, giving [A, B, C, D], then C, giving [C, A, B, D]. Keys
    ''' without a matching column are skipped, and a Nothing list leaves the order unchanged.
    ''' </summary>
    Friend Sub SortColumns(ByVal voOrderOfColumns As List(Of String))
        If IsNothing(voOrderOfColumns) = False Then
            Dim col As DataViewColumn
            Dim ndx As Integer
            For ndx = voOrderOfColumns.Count - 1 To 0 Step -1
                col = FindColumnByKey(voOrderOfColumns.Item(ndx))
                If col Is Nothing Then Continue For
                Me.Columns.Remove(col)
                Me.Columns.Insert(0, col)
            Next
        End If
    End Sub

#End Region

#Region " Destructor "

    ''' <summary>
    ''' The base class is disposed first, and only then does Terminate drop the commands and the
    ''' column collections.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        Terminate()
    End Sub
#End Region
End Class
