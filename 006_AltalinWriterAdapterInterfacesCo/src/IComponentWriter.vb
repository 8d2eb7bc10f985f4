''' <summary>
''' A component writer exposes read-only Enabled and IsOption flags and a writable Active flag.
''' </summary>
Public Interface IComponentWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
