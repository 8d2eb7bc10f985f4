' Subclasses DatePicker with only a constructor that calls the base.
Imports System.Windows.Controls

Public Class SBDatePicker
    Inherits DatePicker

    Public Sub New()
        MyBase.New()

    End Sub
End Class
