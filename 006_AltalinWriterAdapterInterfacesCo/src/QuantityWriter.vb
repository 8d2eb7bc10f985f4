''' <summary>
''' IQuantityWriter carries the Enabled, IsOption and Active flags, and IQuantityWriter2 inherits
''' them and adds two settable Boolean switches.
''' </summary>
Public Interface IQuantityWriter

    ReadOnly Property Enabled() As Boolean
    ReadOnly Property IsOption() As Boolean

    Property Active() As Boolean

End Interface

''' <summary>
''' Any IQuantityWriter2 also satisfies IQuantityWriter, so code that expects the base interface
''' accepts it.
''' </summary>
Public Interface IQuantityWriter2

    Inherits IQuantityWriter

    Property WriteDesignEntityIDs() As Boolean

    Property WriteDesignEntityQuantities() As Boolean


End Interface
