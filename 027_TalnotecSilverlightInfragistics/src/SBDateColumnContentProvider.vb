' Shows a date cell as a TextBlock bound to the cell's value, and applies the format string that
' the owning column supplies to that binding.
Imports Infragistics.Controls.Grids
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Public Class SBDateColumnContentProvider
    Inherits DateColumnContentProvider

    Private txt As New TextBlock
    Private _StringFormat As String
    Public Property StringFormat() As String
        Get
            Return _StringFormat
        End Get
        Set(ByVal value As String)
            _StringFormat = value
        End Set
    End Property

    ''' <summary>
    ''' The same TextBlock instance is rebound and returned on every call; when the binding is null,
    ''' it is returned unchanged.
    ''' </summary>
    Public Overrides Function ResolveDisplayElement(ByVal cell As Cell, ByVal cellBinding As System.Windows.Data.Binding) As System.Windows.FrameworkElement
        If cellBinding IsNot Nothing Then
            cellBinding.StringFormat = Me.StringFormat
            txt.SetBinding(TextBlock.TextProperty, cellBinding)
        End If

        Return txt
    End Function

End Class
