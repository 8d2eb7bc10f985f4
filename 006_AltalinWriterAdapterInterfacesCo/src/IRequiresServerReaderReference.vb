''' <summary>
''' Lets an implementer be handed an IServerReaderReference, passed ByRef, via
''' SetServerReaderReference.
''' </summary>
Public Interface IRequiresServerReaderReference

    Sub SetServerReaderReference(ByRef TheReader As Global.Altalin.Interfaces.IServerReaderReference)

End Interface
