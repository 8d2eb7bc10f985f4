''' <summary>
''' Callback signatures that let the callee cancel by setting the ByRef Boolean.
''' </summary>
Public Delegate Sub CancellableDelegate(ByRef vrCancel As Boolean)

''' <summary>
''' This generic form also passes an object of type T.
''' </summary>
Public Delegate Sub CancellableDelegate(Of T)(ByRef vrCancel As Boolean, vObject As T)
