''' <summary>
''' A by-location writer offers read-only Enabled and IsOption flags and a writable Active flag.
''' </summary>
Public Interface IByLocationWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
