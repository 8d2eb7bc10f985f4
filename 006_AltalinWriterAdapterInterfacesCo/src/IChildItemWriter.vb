''' <summary>
''' A child item writer has the read-only Enabled and IsOption flags and a settable Active flag.
''' </summary>
Public Interface IChildItemWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
