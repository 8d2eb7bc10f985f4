''' <summary>
''' Values for creating a letter library: project name, library name and library type.
''' </summary>
Public Interface ICreateLetterLibrary
    Property ProjectName() As String
    Property LetterLibraryName() As String
    Property LetterLibraryType() As QuantityBrowser.Server.RIA.LetterLibraryType
End Interface
