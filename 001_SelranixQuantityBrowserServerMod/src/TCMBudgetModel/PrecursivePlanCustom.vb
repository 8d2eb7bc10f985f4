Imports System.ComponentModel.DataAnnotations
Namespace TCMBudgetModel
    Partial Public Class PrecursivePlan

    End Class

End Namespace
