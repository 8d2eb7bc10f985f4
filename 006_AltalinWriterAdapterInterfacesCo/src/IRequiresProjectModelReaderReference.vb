' Lets an implementer be handed an IProjectModelReader, passed ByRef, through
' SetProjectModelReader.
Imports Altalin.ReaderAdapter.Interfaces.Content

Public Interface IRequiresProjectModelReaderReference

    Sub SetProjectModelReader(ByRef TheReader As IProjectModelReader)

End Interface
