''' <summary>
''' A cost breakdown writer offers read-only Enabled and IsOption flags plus a settable Active flag.
''' </summary>
Public Interface ICostBreakdownWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
