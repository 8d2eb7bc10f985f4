' Page for changed project locations, titled with the same Connect string as the schedule connect
' page; access checks and termination defer to QBPage.
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.Common
Imports Talnotec.Common.Bus

Partial Public Class pgProjectLocationSnapshotChanged
    Inherits QBPage

    Public Sub New()
        InitializeComponent()

        'Set the title
        Me.Title = My.Resources.ProdStrings.Connect_Title
    End Sub

#Region "PAGE OVERRIDES"
    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    Public Overrides Sub InitViewModel()
        ' The view model is built on the shared application bus.
        _viewmodel = New vmProjectLocationsChanged(clsApp.QBApp.QBAppBus)
    End Sub

    Protected Overrides Sub Terminate()
        MyBase.Terminate()
    End Sub
#End Region

End Class
