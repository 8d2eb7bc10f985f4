' Page that creates a vmProjectElement view model over the shared application bus, with access
' checking passed straight through to QBPage.
Partial Public Class pgProjectElement
    Inherits QBPage

    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Page security"
    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function


    Public Overrides Sub InitViewModel()
        _viewmodel = New AppVM.vmProjectElement(clsApp.QBApp.QBAppBus)
    End Sub
#End Region
End Class
