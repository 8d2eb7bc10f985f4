''' <summary>
''' Print event handler signature: the sender plus IGPrintEventArgs.
''' </summary>
Public Delegate Sub PrintEventHandler(ByVal sender As Object, ByVal e As IGPrintEventArgs)
