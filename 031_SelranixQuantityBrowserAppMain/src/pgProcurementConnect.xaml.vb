Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common.Bus

Partial Public Class pgProcurementConnect
    Inherits QBPage

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()

        Me.Title = My.Resources.ProdStrings.Connect_Title

        ' ctlConnectCostItems1 exists only after InitializeComponent, so linking it to this page
        ' has to come after that call.
        ctlConnectCostItems1.OwnerQBPage = Me
        ' The cost item control is shared, so each page supplies its own letters label, and this
        ' one uses the procurement wording.
        ctlConnectCostItems1.LettersLabelText = My.Resources.ProdStrings.ProcurementConnect_lblLetters

    End Sub

#End Region

#Region "Fields"

#End Region

#Region "QBPage Override Methods"

    ''' <summary>
    ''' Overrides the base class method which checks user access for the current page and returns
    ''' whether the current user has the permission to access this page and perform operations on it.
    ''' </summary>
    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess
    End Function

    ''' <summary>
    ''' Overrides the base class method which initializes the View Model object for the current QBPage
    ''' derived Page object.
    ''' </summary>
    Public Overrides Sub InitViewModel()
        _viewmodel = New vmProcurementConnect(clsApp.QBApp.QBAppBus)
    End Sub

    ''' <summary>
    ''' Overridden base class method to clean up the page.
    ''' </summary>
    Protected Overrides Sub Terminate()
        MyBase.Terminate()
    End Sub

#End Region

End Class
