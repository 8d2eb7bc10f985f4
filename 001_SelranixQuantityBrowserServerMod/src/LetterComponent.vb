''' <summary>
''' Flat record that carries one letter-to-component row with its totals. It has no key or display
''' attributes. It holds four levels of classification group code and name pairs, then the letter's
''' code, name, quantity and unit. Next come the component's ID, code, name, quantity, unit and
''' total sum. Costs are split into thirteen numbered cost class sums plus an "other" sum, and five
''' numbered cost class hour totals plus an "other" hours total, with employer expenses as a
''' separate figure. All numeric values are Double, so sums may carry floating-point rounding.
''' </summary>
Public Class LetterComponent

    Public Property ClassificationSystemGroupCode() As String
    Public Property ClassificationSystemGroupName() As String
    Public Property ClassificationSystemGroupCode2() As String
    Public Property ClassificationSystemGroupName2() As String
    Public Property ClassificationSystemGroupCode3() As String
    Public Property ClassificationSystemGroupName3() As String
    Public Property ClassificationSystemGroupCode4() As String
    Public Property ClassificationSystemGroupName4() As String
    Public Property LetterCode() As String
    Public Property LetterName() As String
    Public Property LetterQuantity() As Double
    Public Property LetterUnit() As String
    Public Property ComponentID() As Integer
    Public Property ComponentCode() As String
    Public Property ComponentName() As String
    Public Property ComponentQuantity() As Double
    Public Property ComponentUnit() As String
    Public Property ComponentTotalSum() As Double
    Public Property CostClass1TotalSum() As Double
    Public Property CostClass2TotalSum() As Double
    Public Property CostClass3TotalSum() As Double
    Public Property CostClass4TotalSum() As Double
    Public Property CostClass5TotalSum() As Double
    Public Property CostClass6TotalSum() As Double
    Public Property CostClass7TotalSum() As Double
    Public Property CostClass8TotalSum() As Double
    Public Property CostClass9TotalSum() As Double
    Public Property CostClass10TotalSum() As Double
    Public Property CostClass11TotalSum() As Double
    Public Property CostClass12TotalSum() As Double
    Public Property CostClass13TotalSum() As Double
    Public Property CostClassOtherTotalSum() As Double
    Public Property CostClass1TotalHours() As Double
    Public Property CostClass2TotalHours() As Double
    Public Property CostClass3TotalHours() As Double
    Public Property CostClass4TotalHours() As Double
    Public Property CostClass5TotalHours() As Double
    Public Property CostClassOtherTotalHours() As Double
    Public Property EmployerExpenses() As Double

End Class
