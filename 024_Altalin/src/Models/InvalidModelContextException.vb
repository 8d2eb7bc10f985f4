' Exception whose message names the rejected model context and the operation that refused it.
Namespace Models

  Public Class InvalidModelContextException
    Inherits Exception

    Friend Sub New(Context As Enumerations.ModelContext, Operation As String)
      MyBase.New("Context " + Context.ToString + " not allowed for " + Operation)
    End Sub

  End Class

End Namespace
