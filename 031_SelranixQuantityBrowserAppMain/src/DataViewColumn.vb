' Describes one column of a data view as a bindable object: its key, display name, whether it is
' shown, whether it is always shown, a numeric flag and a sort direction. Identity rests on
' ColumnKey alone, which drives equality, hashing and the change check against an original copy.
' Selected is forced on whenever AlwaysSelected is set. Clone produces the copy that HasChanges is
' later compared against.
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Common.Interfaces
Imports System.ComponentModel.DataAnnotations

Public Class DataViewColumn
    Inherits NotifyPropertyBase
    Implements IEquatable(Of DataViewColumn)
    Implements ISBCloneable(Of DataViewColumn)

    Public Enum SortEnum As Short
        None
        Asc
        Desc
    End Enum

    Public Enum ColumnTypeEnum As Short
        TextColumn = 0
        Numeric = 1
    End Enum
    Private _Selected As Boolean
    Private _ColumnKey As String
    Private _ColumnName As String
    Private _AlwaysSelected As Boolean
    Private _IsNumeric As Boolean
    Private _Sort As SortEnum

    Public Function Clone() As DataViewColumn Implements ISBCloneable(Of DataViewColumn).Clone
        Return New DataViewColumn With {.ColumnName = ColumnName,
                                        .ColumnKey = ColumnKey,
                                        .Selected = Selected,
                                        .AlwaysSelected = AlwaysSelected,
                                        .IsNumeric = IsNumeric,
                                        .Sort = Sort}
    End Function

    ''' <summary>
    ''' Reports a change only when Selected or ColumnKey differ from the original, so a new name,
    ''' numeric flag or sort on its own returns False. voOriginalValue must not be Nothing, and
    ''' ColumnKey must be set.
    ''' </summary>
    Public Function HasChanges(ByVal voOriginalValue As DataViewColumn) As Boolean
        If Selected.Equals(voOriginalValue.Selected) = False Then Return True
        If ColumnKey.Equals(voOriginalValue.ColumnKey) = False Then Return True
        Return False
    End Function

    Public Property ColumnKey() As String
        Get
            Return _ColumnKey
        End Get
        Set(ByVal Value As String)
            _ColumnKey = Value
        End Set
    End Property

    Public Property ColumnName As String
        Get
            Return _ColumnName
        End Get
        Set(value As String)
            SetValueAndNotify(_ColumnName, value)
        End Set
    End Property

    ''' <summary>
    ''' Reads as True while AlwaysSelected is set, whatever the stored flag holds. A request to
    ''' clear it is dropped in that state, so such a column cannot be hidden.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            If AlwaysSelected = True Then
                Return True
            Else
                Return _Selected
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value = False And AlwaysSelected = True Then Return
            SetValueAndNotify(_Selected, Value)
        End Set
    End Property

    Public Property AlwaysSelected As Boolean
        Get
            Return _AlwaysSelected
        End Get
        Set(value As Boolean)
            ' Selected's reported value depends on this flag, so a Selected notification is raised
            ' alongside it to refresh bindings.
            SetValueAndNotify(_AlwaysSelected, value, Sub()
                                                          NotifyPropertyChanged(Function() Selected)
                                                      End Sub)
        End Set
    End Property

    Public Property IsNumeric() As Boolean
        Get
            Return _IsNumeric
        End Get
        Set(ByVal Value As Boolean)
            SetValueAndNotify(_IsNumeric, Value)
        End Set
    End Property

    Public Property Sort() As SortEnum
        Get
            Return _Sort
        End Get
        Set(ByVal Value As SortEnum)
            _Sort = Value
        End Set
    End Property

    ''' <summary>
    ''' Two columns are equal when their keys match, so a clone equals its source. This method and
    ''' GetHashCode call into ColumnKey and need it to be non-Nothing.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As DataViewColumn) As Boolean Implements System.IEquatable(Of DataViewColumn).Equals
        If other Is Nothing Then Return False
        If Me Is other Then Return True
        Return ColumnKey.Equals(other.ColumnKey)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ColumnKey.GetHashCode
    End Function
End Class
