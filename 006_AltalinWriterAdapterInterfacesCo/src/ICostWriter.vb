''' <summary>
''' A cost writer exposes two read-only flags, Enabled and IsOption, and a settable Active flag.
''' </summary>
Public Interface ICostWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
