' Page for view settings that keeps the base access check unchanged and, when InitViewModel is
' called, builds a vmViewSettings from clsApp.QBApp.QBAppBus.
Partial Public Class pgViewSettings
    Inherits QBPage

    Public Sub New()
        InitializeComponent()
        Me.Title = My.Resources.QMStrings.ViewSettings_Title
    End Sub

    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    Public Overrides Sub InitViewModel()
        _viewmodel = New vmViewSettings(clsApp.QBApp.QBAppBus)
    End Sub

End Class
