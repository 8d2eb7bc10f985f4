' Model objects that implement this expose a read-write flag that marks them as cancelled.
Namespace Server.Model

    Public Interface ICancellable
        Property IsCancelled As Boolean
    End Interface

End Namespace
