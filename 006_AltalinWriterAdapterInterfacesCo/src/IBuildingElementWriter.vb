''' <summary>
''' A building element writer has read-only Enabled and IsOption flags and a settable Active flag.
''' </summary>
Public Interface IBuildingElementWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
