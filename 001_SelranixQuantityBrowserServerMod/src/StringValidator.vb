' Shared validation method that rejects blank strings and returns the
' ModelResources.VALIDATIONTEST message for them.
Imports System.ComponentModel.DataAnnotations

Public NotInheritable Class StringValidator

    Public Shared Function ValidateString(x As String, _
                                          context As System.ComponentModel.DataAnnotations.ValidationContext) As ValidationResult

        ' Trim and Len both treat Nothing as empty, so a null input also fails.
        If Len(Trim(x)) <> 0 Then
            Return ValidationResult.Success
        Else
            Return New ValidationResult(ModelResources.VALIDATIONTEST)
        End If

    End Function

End Class
