' QBPage that only loads its XAML; it sets no title and keeps the inherited view model setup.
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common.Bus
Imports Selranix.QuantityBrowser.Bus.clientLayer

Partial Public Class pgOtherManagement
    Inherits QBPage

#Region "Constructor"

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#End Region

#Region "Fields"
#End Region

#Region "Overrides"

    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        ' The base QBPage access result is returned unchanged.
        Return MyBase.CheckUserAccess()
    End Function

#End Region

End Class
