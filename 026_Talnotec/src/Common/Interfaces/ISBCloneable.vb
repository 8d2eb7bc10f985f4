' Declares a typed clone contract so that implementers return their own type rather than Object.
Namespace Common.Interfaces

Public Interface ISBCloneable(Of MyType)
   Function Clone() As MyType
End Interface

End Namespace
