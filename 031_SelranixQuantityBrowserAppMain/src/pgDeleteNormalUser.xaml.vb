' Supplies a page that builds a vmDeleteNormalUser view model from the application bus and answers
' True when asked whether it navigates to user management, leaving the access check to its base
' page.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.ui
Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.Infragistics.Extensions
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Editors
Imports System.Windows

Partial Public Class pgDeleteNormalUser
    Inherits QBPage

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    Protected Overrides Function IsNavigatingToUserManagement() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The view model is stored only in the inherited _viewmodel field, which the base page reads.
    ''' </summary>
    Public Overrides Sub InitViewModel()
        MyBase._viewmodel = New vmDeleteNormalUser(clsApp.QBApp.QBAppBus)
    End Sub

End Class
