' Helpers for ASP.NET Web Forms pages: a browser alert, setting a date control, selecting and
' adding drop-down list items, and looking up a grid column by key. The drop-down helpers work
' together: TaytaInputComboon selects an item by text or by value and calls LisaaTietueComboon to
' insert a missing item at the top, and PalautaValittuValueCombosta reads the selection back with
' "-1" meaning nothing chosen. SBWebUIMain only holds instances of other UI helper objects.
Imports System.Web.UI.WebControls
Imports System.Web

Namespace Admin
Public Class SBWEBUIYle

    Public Shared Sub YLENv(ByVal voSender As Object, ByVal vTeksti As String)
        ' voSender is an Object, so Response is resolved by late binding and the sender must
        ' expose a Response member. The text is JavaScript-encoded before it goes into the alert
        ' call.
        voSender.Response.Write("<script> alert('" & HttpUtility.JavaScriptStringEncode(vTeksti) & "') </script>")
    End Sub

End Class

Public Class SBWebUIKalenteri


    Public Sub KalenteriAlusta(ByVal vKalenteri As ctlDateSelect, Optional ByVal vBackGround As String = "White", _
      Optional ByVal vTitleBackground As String = "DarkSeaGreen", Optional ByVal vWeekendDayBackground As String = "Beige", _
      Optional ByVal vOtherMonthDayBackground As String = "Gainsboro", Optional ByVal vDate As Object = Nothing)

        ' With no date, CalDate is set to an empty string. Otherwise it gets the date's string
        ' form. The colour arguments are not read.
        If IsNothing(vDate) Then
            vKalenteri.CalDate = ""
            Return
        End If
        vKalenteri.CalDate = vDate.ToString
    End Sub
End Class

Public Class SBWEBUICombo

    ''' <summary>
    ''' Compares values case-insensitively and returns the index of the first match, or -1. For
    ''' example, values "a","B" searched for "b" give 1.
    ''' </summary>
    Public Shared Function EtsiComboValue(ByVal voCombo As DropDownList, ByVal vValue As String) As Integer
        Dim vRivi As Integer = -1

        For vLoop As Integer = 0 To voCombo.Items.Count - 1
            If UCase(voCombo.Items(vLoop).Value) = UCase(vValue) Then
                vRivi = vLoop
                Exit For
            End If
        Next

        Return vRivi
    End Function

    ''' <summary>
    ''' Selects the item matched by text when vArvoHaetaanTekstilla is set, otherwise by value. A
    ''' missing item is inserted at index 0 and selected, or, when adding is disabled, the first
    ''' item is selected instead.
    ''' </summary>
    Public Shared Sub TaytaInputComboon(ByRef vocombo As DropDownList, Optional ByVal vTeksti As String = "", Optional ByVal vValue As String = "", Optional ByVal vArvoHaetaanTekstilla As Boolean = False, Optional ByVal vLisaaArvoJosPuuttuuCombosta As Boolean = True)
        If vocombo.Items.Count > 0 Then

            ' Clears the current selection so that only the item chosen below is left selected.
            vocombo.SelectedItem.Selected = False

            If vArvoHaetaanTekstilla = True Then
                If Not IsNothing(vocombo.Items.FindByText(vTeksti)) Then
                    vocombo.Items.FindByText(vTeksti).Selected = True
                Else
                    If vLisaaArvoJosPuuttuuCombosta = True Then
                        LisaaTietueComboon(vocombo, vTeksti, vValue, 0)
                        vocombo.Items.FindByText(vTeksti).Selected = True
                    Else
                        vocombo.SelectedIndex = 0
                    End If
                End If
            Else
                If Not IsNothing(vocombo.Items.FindByValue(vValue)) Then
                    vocombo.Items.FindByValue(vValue).Selected = True
                Else
                    If vLisaaArvoJosPuuttuuCombosta = True Then
                        LisaaTietueComboon(vocombo, vTeksti, vValue, 0)
                        vocombo.Items.FindByValue(vValue).Selected = True
                    Else
                        vocombo.SelectedIndex = 0
                    End If
                End If
            End If
        Else
            If vLisaaArvoJosPuuttuuCombosta = True Then

                If vArvoHaetaanTekstilla = True Then
                    LisaaTietueComboon(vocombo, vTeksti, vValue, 0)
                    vocombo.Items.FindByText(vTeksti).Selected = True
                Else
                    ' On an empty list the value is replaced by the item count, so the first added
                    ' item gets value "0".
                    vValue = CStr(vocombo.Items.Count)
                    LisaaTietueComboon(vocombo, vTeksti, vValue, 0)
                    vocombo.Items.FindByValue(vValue).Selected = True
                End If
            End If
        End If
    End Sub

    Public Shared Sub LisaaTietueComboon(ByVal vocombo As DropDownList, ByVal vTeksti As String, _
                                         Optional ByVal vValue As String = "", Optional ByVal vIndex As Integer = -1)

        ' An index of -1 or one past the end appends the item. Any other index inserts it there,
        ' shifting later items down.
        If vIndex >= vocombo.Items.Count Or vIndex = -1 Then
            vocombo.Items.Add(vTeksti)
            vocombo.Items(vocombo.Items.Count() - 1).Value = vValue
        Else
            vocombo.Items.Insert(vIndex, vTeksti)
            vocombo.Items(vIndex).Value = vValue
        End If
    End Sub

    Public Shared Function PalautaValittuValueCombosta(ByVal voCombo As DropDownList) As String
        If Not IsNothing(voCombo.SelectedItem) Then
            ' A real value of "-1" is reported the same way as no selection.
            If voCombo.SelectedItem.Value <> "-1" Then
                Return voCombo.SelectedItem.Value
            End If
        End If

        Return "-1"
    End Function
End Class

Public Class SBWebDataGrid

    Public Shared Function GetGridBoundColumn(ByVal voGrid As Infragistics.Web.UI.GridControls.WebDataGrid, ByVal vColumnKey As String) As Infragistics.Web.UI.GridControls.BoundDataField

        ' Finds the field by its key and casts it to a bound column.
        Return CType(DirectCast(voGrid.Columns, Infragistics.Web.UI.GridControls.FieldCollection).FromKey(vColumnKey), Infragistics.Web.UI.GridControls.BoundDataField)

    End Function

End Class
Public Class SBWebUIMain

    Public puMainForm As SUBForm
    Public puCTFParameters As New clsUIParameters
    ''' <summary>
    ''' Constructed with a reference to this holder during field initialisation.
    ''' </summary>
    Public puLoadPage As New clsUILoadPage(Me)
    Public puImagePath As New clsUIImagePath
    Public puSBUIYle As New SBWEBUIYle


End Class
End Namespace
