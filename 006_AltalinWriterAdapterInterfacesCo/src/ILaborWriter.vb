''' <summary>
''' A labor writer exposes two read-only flags, Enabled and IsOption, plus a settable Active flag.
''' </summary>
Public Interface ILaborWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
