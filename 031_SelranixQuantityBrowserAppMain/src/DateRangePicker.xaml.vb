' Exposes the selected dates of the two child date pickers, start and end, as nullable StartDate
' and EndDate properties that read and write those pickers directly.
Imports System.Windows.Controls

Partial Public Class DateRangePicker
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property StartDate() As Date?
        Get
            Return start.SelectedDate
        End Get
        Set(value As Date?)
            start.SelectedDate = value
        End Set
    End Property

    Public Property EndDate() As Date?
        Get
            Return [end].SelectedDate
        End Get
        Set(value As Date?)
            [end].SelectedDate = value
        End Set
    End Property

End Class
