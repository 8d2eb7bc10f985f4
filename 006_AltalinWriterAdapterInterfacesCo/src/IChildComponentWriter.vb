''' <summary>
''' A child component writer exposes read-only Enabled and IsOption flags plus a settable Active
''' flag.
''' </summary>
Public Interface IChildComponentWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
