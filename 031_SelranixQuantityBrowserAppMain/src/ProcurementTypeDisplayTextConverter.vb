' Turns a procurement type into its code for display. A ProcurementTypeBasic shows its own Code. A
' Guid id is looked up in the ProcurementTypes list of the vmProcurementManagement that
' GetViewModel takes from a BindingHelper parameter. An empty Guid, whether bare or inside the
' object, shows the resource text String23 instead of a code. An unmatched id, a missing view
' model or any other value type gives an empty string.
Imports System.Windows.Data
Imports System.Globalization
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Windows.Markup


Public Class ProcurementTypeDisplayTextConverter : Implements IValueConverter


    Public Function Convert(ByVal value As Object, _
                            ByVal targetType As System.Type, _
                            ByVal parameter As Object, _
                            ByVal culture As System.Globalization.CultureInfo) As Object _
                            Implements System.Windows.Data.IValueConverter.Convert

        Dim txt As String = ""

        If value IsNot Nothing Then
            If value.[GetType]() Is GetType(ProcurementTypeBasic) Then
                Dim pt As ProcurementTypeBasic = DirectCast(value, ProcurementTypeBasic)
                If pt.ProcurementTypeID = Guid.Empty Then
                    txt = My.Resources.ProdStrings.String23
                Else
                    txt = pt.Code
                End If
            ElseIf value.[GetType]() Is GetType(Guid) Then ' Viewmodel
                Dim guidID As Guid = DirectCast(value, Guid)
                If guidID = Guid.Empty Then
                    txt = My.Resources.ProdStrings.String23
                Else
                    Dim oVM As vmProcurementManagement = Me.GetViewModel(parameter)
                    If oVM IsNot Nothing Then
                        ' The linear scan stops at the first matching id, so a duplicate id shows
                        ' the code of the earlier entry.
                        For Each pt As ProcurementTypeBasic In oVM.ProcurementTypes
                            If pt.ProcurementTypeID = guidID Then
                                txt = pt.Code
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If

        Return txt

    End Function

    Private Function GetViewModel(ByVal voParameter As Object) As vmProcurementManagement

        Dim oVM As vmProcurementManagement = Nothing

        If voParameter IsNot Nothing AndAlso voParameter.GetType() Is GetType(BindingHelper) Then
            Dim oBH As BindingHelper = CType(voParameter, BindingHelper)
            ' IsAssignableFrom also accepts view models derived from vmProcurementManagement. Any
            ' other Target, or a parameter that is not a BindingHelper, leaves oVM as Nothing.
            If GetType(vmProcurementManagement).IsAssignableFrom(oBH.Target.GetType()) Then
                oVM = CType(oBH.Target, vmProcurementManagement)
            End If
        End If

        Return oVM
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' The edited value passes through untouched, and no code is turned back into a Guid.
        Return value
    End Function

End Class
