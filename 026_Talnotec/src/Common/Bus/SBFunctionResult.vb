Namespace Common.Bus
''' <summary>
''' Common base template which can be inherited to create functions which would return a value on top of the error handling
''' </summary>
''' <typeparam name="GenericType">The type of the return value</typeparam>
Public MustInherit Class SBGenericResultBase(Of GenericType)
   Inherits SBErrorResultBase

   ''' <summary>
   ''' Public field for the function's value; Dispose resets it to the type's default.
   ''' </summary>
   Public ReturnValue As GenericType

   Protected Sub New()
      MyBase.New()
   End Sub

   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      MyBase.Dispose(disposing)

      ' Cleared after the base class has disposed SBErr.
      ReturnValue = Nothing
   End Sub
End Class

Public Class SBFunctionResult(Of GenericType)
   Inherits SBGenericResultBase(Of GenericType)

   Public Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' Runs the parameterless constructor first, so SBErr exists before ReturnValue is set.
   ''' </summary>
   Public Sub New(ByVal voReturnValue As GenericType)
      Me.New()
      Me.ReturnValue = voReturnValue
   End Sub
End Class

End Namespace
