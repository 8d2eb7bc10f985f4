' Produces "code name" text for letter references. A LetterBasic is formatted directly. A
' CostItemBasic, a ScheduleCostItemLocationBasic or a plain String supplies only a letter code,
' and GetDisplayText resolves that code against the view model that GetViewModel takes from the
' converter parameter. When there is no view model or no matching letter, the raw code is shown,
' and any other value type yields an empty string.
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows.Markup
Imports Selranix.QuantityBrowser.Server.Model

Public Class CostItemConnectionDisplayTextConverter : Implements IValueConverter


    Public Function Convert(ByVal value As Object, _
                            ByVal targetType As System.Type, _
                            ByVal parameter As Object, _
                            ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert

        Dim txt As String = ""

        If value IsNot Nothing Then
            If value.[GetType]() Is GetType(LetterBasic) Then ' Only for binding paths with data type LetterBasic.
                Dim letter As LetterBasic = DirectCast(value, LetterBasic)
                txt = letter.Code + " " + letter.Name
            ElseIf value.[GetType]() Is GetType(CostItemBasic) Then ' Only for binding paths of data type CostItemBasic
                Dim costItem As CostItemBasic = DirectCast(value, CostItemBasic)
                Dim oVM As vmConnectBase = GetViewModel(parameter)
                txt = Me.GetDisplayText(costItem.LetterCode, oVM)
            ElseIf value.[GetType]() Is GetType(ScheduleCostItemLocationBasic) Then
                Dim scil As ScheduleCostItemLocationBasic = DirectCast(value, ScheduleCostItemLocationBasic)
                Dim oVM As vmConnectBase = GetViewModel(parameter)
                txt = Me.GetDisplayText(scil.LetterCode, oVM)
            ElseIf value.[GetType]() Is GetType(String) Then ' Only for binding paths of data type String
                Dim vLetterCode As String = CType(value, String)
                Dim oVM As vmConnectBase = GetViewModel(parameter)
                txt = Me.GetDisplayText(vLetterCode, oVM)
            End If
        End If

        Return txt

    End Function

    Private Function GetViewModel(ByVal voParameter As Object) As vmConnectBase

        Dim oVM As vmConnectBase = Nothing

        If voParameter IsNot Nothing AndAlso voParameter.GetType() Is GetType(BindingHelper) Then
            Dim oBH As BindingHelper = CType(voParameter, BindingHelper)
            ' IsAssignableFrom accepts vmConnectBase and any class derived from it, so a Target of
            ' a derived view model type also works. A parameter that is not a BindingHelper leaves
            ' oVM as Nothing.
            If GetType(vmConnectBase).IsAssignableFrom(oBH.Target.GetType()) Then
                oVM = CType(oBH.Target, vmConnectBase)
            End If
        End If

        Return oVM
    End Function

    Private Function GetDisplayText(ByVal vLetterCode As String, ByVal voVM As vmConnectBase) As String
        Dim vResult As String = vLetterCode

        ' The lookup is skipped for a null or empty code, so an empty code displays as empty and
        ' Nothing passes through as Nothing.
        If voVM IsNot Nothing AndAlso _
            Not String.IsNullOrEmpty(vLetterCode) AndAlso _
            voVM.RIA IsNot Nothing Then

            ' Code.Equals is an ordinal, case-sensitive comparison and FirstOrDefault takes the
            ' first match. With LetterCodes holding A1/"Walls", the code "A1" becomes "A1 Walls",
            ' while "a1" or an unknown code stays as given.
            Dim oLetter = (From letter In voVM.LetterCodes Where letter.Code.Equals(vLetterCode) Select letter).FirstOrDefault
            If oLetter IsNot Nothing Then
                vResult = oLetter.Code + " " + oLetter.Name
            End If

        End If

        Return vResult

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' The edited value is handed back unchanged, so the text is never mapped back to a letter
        ' object.
        Return value
    End Function

End Class
