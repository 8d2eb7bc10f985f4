''' <summary>
''' A generic task assignment writer has read-only Enabled and IsOption flags and a settable Active
''' flag.
''' </summary>
Public Interface IGenericTaskAssignmentWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
