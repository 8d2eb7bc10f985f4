''' <summary>
''' Handles an exception shown under a given title and returns a Boolean result.
''' </summary>
Public Interface IErrorHandler
    Function HandleError(ByVal ex As Exception, ByVal title As String) As Boolean
End Interface
