''' <summary>
''' Callback that takes a T by reference, so it can replace the caller's value.
''' </summary>
Public Delegate Sub ReferenceDelegate(Of T)(ByRef vrT As T)
