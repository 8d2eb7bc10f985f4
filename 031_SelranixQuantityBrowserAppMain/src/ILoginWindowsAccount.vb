' Login contract with a Windows-account toggle, user name and password, and a login command.
Imports System.Windows.Input

Public Interface ILoginWindowsAccount
    Property UseWindowsAccount() As Boolean
    Property Password() As String
    Property UserName() As String
    ReadOnly Property LoginCommand() As ICommand
End Interface
