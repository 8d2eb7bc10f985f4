''' <summary>
''' Event handler signature: the sender plus generic CancellableChancingEventArgs typed by T.
''' </summary>
Public Delegate Sub CancellableChangingDelegate(Of T)(ByVal sender As Object, ByVal e As CancellableChancingEventArgs(Of T))
