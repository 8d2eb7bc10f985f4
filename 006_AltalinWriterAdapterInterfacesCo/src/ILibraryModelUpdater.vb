''' <summary>
''' Has the same read-only Enabled and IsOption flags and settable Active flag, plus a settable
''' CreateMissingAssemblies switch.
''' </summary>
Public Interface ILibraryModelUpdater

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean
    Property Active() As Boolean

    Property CreateMissingAssemblies() As Boolean

End Interface
