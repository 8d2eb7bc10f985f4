' Page for connecting schedule items: the constructor sets the Connect title and configures the
' embedded cost-item connect control, and InitViewModel attaches a vmScheduleConnect built on the
' shared application bus.
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.Common
Imports Talnotec.Common.Bus

Partial Public Class pgScheduleConnectPage
    Inherits QBPage

    Public Sub New()
        InitializeComponent()

        'Set the title
        Me.Title = My.Resources.ProdStrings.Connect_Title

        'Initialize the right strings on the table
        ctlConnectCostItems1.OwnerQBPage = Me
        ' The control is given this page as its owner and a schedule-specific label for its
        ' letters text.
        ctlConnectCostItems1.LettersLabelText = My.Resources.ProdStrings.ScheduleConnect_lblLetters


    End Sub

#Region "PAGE OVERRIDES"
    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    Public Overrides Sub InitViewModel()
        _viewmodel = New vmScheduleConnect(clsApp.QBApp.QBAppBus)
    End Sub

    Protected Overrides Sub Terminate()
        MyBase.Terminate()
    End Sub
#End Region


End Class
