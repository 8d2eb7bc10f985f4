Imports Microsoft.VisualBasic
Namespace Admin
''' <summary>
''' Derived controls implement all six properties; the date and the four background settings are
''' plain strings, so their format is left to the implementation.
''' </summary>
Public MustInherit Class ctlDateSelect
    Inherits System.Web.UI.UserControl

    Public MustOverride Property CalDate() As String
    Public MustOverride Property CalBackground() As String
    Public MustOverride Property CalTitleBackground() As String
    Public MustOverride Property CalWeekendDayBackground() As String
    Public MustOverride Property CalOtherMonthDayBackground() As String
    Public MustOverride Property Enabled() As Boolean
End Class
End Namespace
