' Builds a one-line title for a schedule or procurement letter in the form "code name, quantity
' unit". A null value or any other type yields an empty string.
Imports System.Windows.Data
Imports System.Globalization
Imports Selranix.QuantityBrowser.Server.Model

Public Class LetterTitleConverter : Implements IValueConverter


    Public Function Convert(ByVal value As Object, _
                            ByVal targetType As System.Type, _
                            ByVal parameter As Object, _
                            ByVal culture As System.Globalization.CultureInfo) As Object _
                            Implements System.Windows.Data.IValueConverter.Convert

        Dim vResult As String = ""
        ' The placeholders take the code, the name, the formatted quantity and the unit in that
        ' order, so code "B2", name "Doors" and unit "pcs" produce "B2 Doors, <quantity> pcs".
        Dim vFormat As String = "{0} {1}, {2} {3}"


        If value IsNot Nothing Then
            ' Both checks are exact type matches, so a subclass of either letter type falls
            ' through to the empty result. Both branches share one format, so the two kinds of
            ' title have the same shape.
            If value.GetType Is GetType(ScheduleLetter) Then
                Dim oLetter As ScheduleLetter = CType(value, ScheduleLetter)
                vResult = String.Format(vFormat, oLetter.Code, oLetter.Name, Talnotec.Common.Bus.SBFormat.BusToUi_Dbl(oLetter.Quantity, 0), oLetter.Unit)
            ElseIf value.GetType Is GetType(ProcurementLetter) Then
                Dim oLetter As ProcurementLetter = CType(value, ProcurementLetter)
                vResult = String.Format(vFormat, oLetter.Code, oLetter.Name, Talnotec.Common.Bus.SBFormat.BusToUi_Dbl(oLetter.Quantity, 0), oLetter.Unit)
            End If
        End If

        Return vResult

    End Function


    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function

End Class
