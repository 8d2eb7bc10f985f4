' Project-specific user management page that sets its title from QMStrings and creates a
' vmProjectSpecificUsers view model over the shared application bus; access checks defer to
' QBPage.
Imports Talnotec.AppFramework.Silverlight.Command

Partial Public Class pgProjectSpecificUsers
    Inherits QBPage


    Public Sub New()
        InitializeComponent()
        Me.Title = QMStrings.ProjectSpecificUsers_Title
    End Sub

#Region "Page security"
    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function


    Protected Overrides Function IsNavigatingToUserManagement() As Boolean
        Return True ' This page is part of the User management...
    End Function

#End Region


    Public Overrides Sub InitViewModel()
        _viewmodel = New vmProjectSpecificUsers(clsApp.QBApp.QBAppBus)
    End Sub


End Class
