Imports System.ComponentModel.DataAnnotations
Namespace TCMBudgetModel
    Partial Public Class ProcurementType

    End Class

End Namespace
