' Code-behind for a budget connect page: it sets the title, points the embedded connect control
' back to this page and gives it a budget label for letters, and creates vmBudgetConnect as the
' view model.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports Infragistics.Controls.Grids

Partial Public Class pgBudgetConnect
    Inherits QBPage
	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()

		Me.Title = ProdStrings.Connect_Title

		Me.ctlConnectCostItems1.OwnerQBPage = Me
		Me.ctlConnectCostItems1.LettersLabelText = ProdStrings.BudgetConnect_lblLetters

	End Sub

	Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
		Return MyBase.CheckUserAccess()
	End Function

	Public Overrides Sub InitViewModel()
		_viewmodel = New vmBudgetConnect(clsApp.QBApp.QBAppBus)
	End Sub

	Protected Overrides Sub Terminate()

		MyBase.Terminate()
	End Sub

End Class
