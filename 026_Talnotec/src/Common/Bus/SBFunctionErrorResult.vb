Namespace Common.Bus
''' <summary>
''' Common base class which can be inherited to create all functions where only error state is checked
''' </summary>
Public Class SBFunctionErrorResult
   Inherits SBErrorResultBase
End Class
End Namespace
