Imports Talnotec.Common.Bus

Partial Public Class ErrorPage
    Inherits QBPage

#Region "Methods"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' No access check is made; a new default result is always returned.
    ''' </summary>
    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return New SBFunctionErrorResult()
    End Function

    Public Overrides Sub InitViewModel()
        _viewmodel = New vmError(clsApp.QBApp.QBAppBus)
    End Sub

#End Region

End Class
