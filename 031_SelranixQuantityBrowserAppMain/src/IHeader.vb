' Page header contract: header text, two breadcrumb labels each paired with its own command, help
' and users commands, and a read-only logo string.
Imports System.Windows.Input

Public Interface IHeader
    Property HeaderText() As String
    Property BreadCrumb1Text() As String
    Property BreadCrumb2Text() As String
    ReadOnly Property BreadCrumb1Command() As ICommand
    ReadOnly Property BreadCrumb2Command() As ICommand
    ReadOnly Property HelpCommand() As ICommand
    ReadOnly Property UsersCommand() As ICommand
    ReadOnly Property Logo() As String
End Interface
