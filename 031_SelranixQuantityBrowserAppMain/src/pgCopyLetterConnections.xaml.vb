' QBPage code-behind that sets its title from resource strings and, in InitViewModel, stores a
' vmCopyLetterConnections built over the application bus in the base class field.
Imports Talnotec.AppFramework.Silverlight

Partial Public Class pgCopyLetterConnections
    Inherits QBPage

#Region "Constructors and Initializers"
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.Title = My.Resources.ProdStrings.CopyLetterConnections_Title
    End Sub

#End Region

#Region "QBPage Overridden Methods"

    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        ' Adds no checks of its own, so access follows the base QBPage result unchanged.
        Return MyBase.CheckUserAccess()
    End Function

    Public Overrides Sub InitViewModel()
        MyBase._viewmodel = New vmCopyLetterConnections(clsApp.QBApp.QBAppBus)
    End Sub

#End Region

End Class
