' QBPage code-behind for choosing a letter library: the constructor loads the XAML controls and
' sets the resource title, while InitViewModel creates a vmLetterLibrarySelection over the
' application bus.
Imports Talnotec.AppFramework.Silverlight
Imports System.Windows.Controls

Partial Public Class pgLetterLibrarySelection
    Inherits QBPage

#Region "Constructors and Initializers"

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.Title = My.Resources.ProdStrings.SelectLibrary_Title
    End Sub

#End Region

#Region "QBPage Overridden Methods"

    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        ' Adds no checks of its own, so the base QBPage result is returned as is.
        Return MyBase.CheckUserAccess()
    End Function

    Public Overrides Sub InitViewModel()
        MyBase._viewmodel = New vmLetterLibrarySelection(clsApp.QBApp.QBAppBus)
    End Sub

#End Region

End Class
