' Lets an implementer be handed an ILibraryModelReader, passed ByRef, through
' SetLibraryModelReader.
Imports Altalin.ReaderAdapter.Interfaces.Content

Public Interface IRequiresLibraryModelReaderReference

    Sub SetLibraryModelReader(ByRef TheReader As ILibraryModelReader)

End Interface
