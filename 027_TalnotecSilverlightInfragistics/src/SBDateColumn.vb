' A grid date column whose cells show their dates through a .NET composite format string, which
' defaults to the short-date pattern "{0:d}".
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Grids.Primitives
Imports System.Windows
Imports System.Windows.Controls
Public Class SBDateColumn
    Inherits Global.Infragistics.Controls.Grids.DateColumn


    Protected Overrides Function GenerateContentProvider() As ColumnContentProviderBase
        ' Each new provider gets a copy of the current format, so providers created earlier keep
        ' the old value if StringFormat changes later.
        Dim p As New SBDateColumnContentProvider()
        p.StringFormat = Me.StringFormat
        Return p
    End Function

    Public Shared ReadOnly StringFormatProperty As _
        DependencyProperty = DependencyProperty.Register("StringFormat", _
        GetType(String), GetType(SBDateColumn), _
        New PropertyMetadata("{0:d}"))

    Public Property StringFormat() As String
        Get
            Return CType(GetValue(StringFormatProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(StringFormatProperty, value)
        End Set
    End Property

End Class
