' View bar contract with a settable item list, a modify-views command and read-only busy text.
Imports System.Windows.Input
Imports System.Collections

Public Interface IViewBar
    ReadOnly Property ModifyViewsCommand() As ICommand
    Property ListItems() As IEnumerable
    ReadOnly Property BusyText() As String
End Interface
