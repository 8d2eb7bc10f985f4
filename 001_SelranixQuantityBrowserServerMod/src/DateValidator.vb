' Shared validation method that accepts a date only when its year does not exceed the current
' local year.
Imports System.ComponentModel.DataAnnotations

Public NotInheritable Class DateValidator

    Public Shared Function ValidateDate(ByVal dt As Date, _
                                        ByVal context As System.ComponentModel.DataAnnotations.ValidationContext) As ValidationResult

        ' Only the years are compared, so any later date within the current year still passes.
        If dt.Year <= DateTime.Now.Year Then
            Return ValidationResult.Success
        Else
            Return New ValidationResult("The date must be less than or equal to the current year.")
        End If

    End Function

End Class
