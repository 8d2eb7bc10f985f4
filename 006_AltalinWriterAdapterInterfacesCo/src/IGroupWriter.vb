''' <summary>
''' A group writer exposes read-only Enabled and IsOption flags plus a writable Active flag.
''' </summary>
Public Interface IGroupWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
