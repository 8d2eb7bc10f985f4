''' <summary>
''' pgProjects is the projects page. InitViewModel creates a vmProjects and subscribes to its
''' RecentProjectsLoaded event. The first count reported selects the initial tab: the second tab
''' when there are no recent projects, otherwise the first. The handler removes itself after that
''' one call, and Terminate removes it again before the base cleanup. CheckUserAccess rejects
''' temporary users with error -999999 and otherwise defers to the base check.
''' IsNavigatingToUserManagement returns False exactly when clsApp.TEMPPI_TUOTANTO is set, which
''' Main sets whenever a "Program" startup parameter is present.
''' </summary>
Public Class pgProjects
    Inherits QBPage

    Public Sub New()

        InitializeComponent()

        Me.Title = My.Resources.UIStrings.Projects_Header
    End Sub

    Public Overrides Sub InitViewModel()
        _viewmodel = New vmProjects(clsApp.QBApp.QBAppBus)
        AddHandler CType(_viewmodel, vmProjects).RecentProjectsLoaded, AddressOf RecentProjectsLoaded
    End Sub

    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Dim errorResults As Talnotec.Common.Bus.SBFunctionErrorResult = Nothing

        If clsApp.QBApp.QBAppBus.DataWS.UserRole = Server.UserRoleEnum.TemporaryUser Then
            errorResults = New Talnotec.Common.Bus.SBFunctionErrorResult
            errorResults.SBErr.SetError(-999999, My.Resources.UIStrings.String13)
        Else
            errorResults = MyBase.CheckUserAccess
        End If
        Return errorResults
    End Function

    Protected Overrides Function IsNavigatingToUserManagement() As Boolean
        If clsApp.TEMPPI_TUOTANTO Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub RecentProjectsLoaded(ByVal vCount As Integer)
        RemoveHandler CType(_viewmodel, vmProjects).RecentProjectsLoaded, AddressOf RecentProjectsLoaded
        If vCount = 0 Then
            'Initial selected tab
            Me.tabProjects.SelectedIndex = 1
        Else
            'Initial selected tab
            Me.tabProjects.SelectedIndex = 0
        End If
    End Sub

    Protected Overrides Sub Terminate()
        If _viewmodel IsNot Nothing Then
            RemoveHandler CType(_viewmodel, vmProjects).RecentProjectsLoaded, AddressOf RecentProjectsLoaded
        End If
        MyBase.Terminate()
    End Sub

End Class
