Namespace Configuration.Settings
' The stored values of the single-value settings items (declared by neither copy of the item classes).
Partial Public Class StringItem
    Protected sValue As String
End Class

Partial Public Class BooleanItem
    Private bValue As Boolean
End Class

Partial Public Class IntegerItem
    Private iValue As Integer
End Class

Partial Public Class DoubleItem
    Private dValue As Double
End Class

Partial Public Class RGBItem
    Private iRed As Integer
    Private iGreen As Integer
    Private iBlue As Integer
End Class
End Namespace
