' Contract for choosing a letter library for a named project: it exposes the available libraries,
' the selected one, that library's letters and the library type. It also provides commands to show
' or clear the letters, plus a settable project name header.
Imports System.Collections
Imports System.Windows.Input

Public Interface IChooseLetterLibrary

    Property ProjectName() As String
    ReadOnly Property LetterLibraries() As IEnumerable
    Property SelectedLetterLibrary() As Object
    ReadOnly Property ShowLettersCommand() As ICommand
    ReadOnly Property Letters() As System.Collections.IEnumerable
    Property LetterLibraryType() As QuantityBrowser.Server.RIA.LetterLibraryType
    ReadOnly Property ClearLettersCommand() As ICommand
    Property ProjectNameHeader() As String
End Interface
