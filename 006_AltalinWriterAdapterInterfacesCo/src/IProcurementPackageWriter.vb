''' <summary>
''' A procurement package writer has read-only Enabled and IsOption flags and a writable Active
''' flag.
''' </summary>
Public Interface IProcurementPackageWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface
