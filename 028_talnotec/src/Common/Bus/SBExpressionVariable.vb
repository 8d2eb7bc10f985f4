' Holds one named value with an optional type tag, set through whichever constructor fits; all
' three fields stay public and can change later.
Namespace Common.Bus
    Public Class SBExpressionVariable
        Public Name As String
        Public VarType As VariantType
        Public Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal vName As String)
            Name = vName
        End Sub

        ''' <summary>
        ''' VarType stays at VariantType.Empty here, because only the three-argument constructor
        ''' sets it.
        ''' </summary>
        Public Sub New(ByVal vName As String, ByVal vValue As Object)
            Name = vName
            Me.Value = vValue
        End Sub

        Public Sub New(ByVal vName As String, ByVal vValue As Object, ByVal vVarType As VariantType)
            Name = vName
            Me.Value = vValue
            VarType = vVarType
        End Sub
    End Class
End Namespace
