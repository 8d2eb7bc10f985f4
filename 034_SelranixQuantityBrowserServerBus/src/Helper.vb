' Marks an operation's result object as failed and fills its error fields from either a classic VB
' Err object or a .NET exception. Callers catch a failure, pass the error and their result
' variable, and return that result instead of throwing. Each CopySystemExeption overload runs the
' same steps for one result type, and the compiler picks the overload from the declared type of
' the result argument. No state is kept between calls.
Imports Selranix.QuantityBrowser.Server.Model
Imports Altalin.Enumerations
Imports Altalin.Models
Imports Altalin.Models.Library

Public Class Helper


#Region "CopySystemError"

    ''' <summary>
    ''' The error number becomes text through CStr, so Err.Number 13 is stored as "13". ErrorDetails
    ''' is not touched here, and Err itself is not cleared.
    ''' </summary>
    Public Shared Sub CopySystemError(ByVal Err As ErrObject, ByRef Result As Altalin.Models.Result)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = Err.Source
        Result.ErrorNumber = CStr(Err.Number)
        Result.ErrorDescription = Err.Description
    End Sub
    ''' <summary>
    ''' ErrorNumber is set to an empty string because only the Err path has a numeric code to copy.
    ''' Only the first inner exception is read; deeper ones are dropped.
    ''' </summary>
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Result)
        ' ResultType is set before ex is read, so a null ex still leaves the result marked Failed
        ' when ex.Source throws.
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        ' With no inner exception, ErrorDetails keeps whatever value the result already held.
        If ex.InnerException IsNot Nothing Then
            ' An inner exception with Source "System.Data" and Message "Timeout" gives
            ' "System.Data : Timeout".
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    ''' <summary>
    ''' ByRef lets the field writes reach the caller's variable even if the result type is a value
    ''' type. None of these methods assigns a new object to Result.
    ''' </summary>
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Connection.ProjectListResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Library.GroupListResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Library.TemplateListResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Library.UnitDefinitionListResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Project.ProjectModelResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Connection.ProjectResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Library.CostGroupListResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub
    ''' <summary>
    ''' As in the other overloads, a null Result throws on the first assignment, before any error
    ''' text is copied.
    ''' </summary>
    Public Shared Sub CopySystemExeption(ByVal ex As Exception, ByRef Result As Altalin.Models.Library.LibraryModelResult)
        Result.ResultType = Altalin.Enumerations.ResultType.Failed
        Result.ErrorSource = ex.Source
        Result.ErrorNumber = ""
        Result.ErrorDescription = ex.Message
        If ex.InnerException IsNot Nothing Then
            Result.ErrorDetails = ex.InnerException.Source & " : " & ex.InnerException.Message
        End If
    End Sub

#End Region

End Class
