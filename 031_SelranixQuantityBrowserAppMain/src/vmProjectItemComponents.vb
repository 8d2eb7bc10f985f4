' Provides the component page of a project: it fixes the view owner to Component and supplies
' RunQuery and ModifyViews. RunQuery picks the detailed or basic component query from the selected
' view's flags. It stores the returned rows in ListItems and then hands off to AfterLoadQuery, so
' the cost classes load after the rows. ModifyViews passes the current view name to the settings
' page through the session cache, then navigates there for this project.
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.Common
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.AppMain.QBNavigator
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA

Public Class vmProjectItemComponents
    Inherits vmProjectItemBase

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String34, voBApp)
    End Sub

    ''' <summary>
    ''' Empty, so selecting a component row navigates nowhere.
    ''' </summary>
    Protected Overrides Sub NavigateToDetailsView(voItem As Object)
    End Sub

    Public Overrides Sub InitializeWithParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        MyBase.InitializeWithParams(voParams, voSessionCache)
    End Sub

    Protected Overrides Sub ModifyViews()
        ' The view name is stored before navigation so that the settings page can open on it. This
        ' requires a selected view, so it needs at least one loaded view.
        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("ViewSettings", "view", SelectedView.Name)
        Navigator.OnShowComponentViewSettings(Me.prProjectID)
    End Sub

    Protected Friend Overrides ReadOnly Property ViewOwner As DataViewHelper.ViewOwnerEnum
        Get
            Return DataViewHelper.ViewOwnerEnum.Component
        End Get
    End Property

    ''' <summary>
    ''' Nothing is loaded unless StartLoading returns True. Each branch's callback calls
    ''' CompleteLoading, publishes the rows, and continues the chain through AfterLoadQuery with the
    ''' same view.
    ''' </summary>
    Public Overrides Function RunQuery(voSelectedView As DataView) As Boolean
        If StartLoading() Then
            Dim voCtx As QBContext = _BApp.DataWS.CreateConnection
            ' Detailed views also send the space-code and production-column flags. The basic query
            ' takes only the two cost-class flags, which AfterLoadQuery reads again afterward.
            If voSelectedView.IsDetailedView Then
                voCtx.Load(voCtx.GetComponentDetailedDataQuery(prProjectID, voSelectedView.HasLaborByCostClassSelected, voSelectedView.ShowAllCostClasses, voSelectedView.HasSpaceCodeSelected, voSelectedView.HasAnyProductionColumnSelected),
                           Sub(voResult As LoadOperation(Of ComponentDetailed))
                               CompleteLoading()
                               If Not voResult.HasError Then
                                   ListItems = voResult.Entities
                                   AfterLoadQuery(voSelectedView)
                               Else
                                   Dim viDismissed As Boolean = HandleError(voResult.Error, "GetComponentsDetailed")
                                   voResult.MarkErrorAsHandled()
                                   ' A dismissed error returns the user to the project list, in
                                   ' the same way as the base class's loads.
                                   If viDismissed Then
                                       Me.Navigator.OnShowProjects()
                                   End If
                               End If
                           End Sub, Nothing)
            Else
                voCtx.Load(voCtx.GetComponentBasicDataQuery(prProjectID, voSelectedView.HasLaborByCostClassSelected, voSelectedView.ShowAllCostClasses),
                                                        Sub(voResult As LoadOperation(Of ComponentBasic))
                                                            CompleteLoading()
                                                            If Not voResult.HasError Then
                                                                ListItems = voResult.Entities
                                                                AfterLoadQuery(voSelectedView)
                                                            Else
                                                                Dim viDismissed As Boolean = HandleError(voResult.Error, "GetComponentsBasic")
                                                                voResult.MarkErrorAsHandled()
                                                                If viDismissed Then
                                                                    Me.Navigator.OnShowProjects()
                                                                End If
                                                            End If
                                                        End Sub, Nothing)
            End If
        End If
    End Function

    Public Overrides ReadOnly Property BusyText As String
        Get
            Return My.Resources.QMStrings.String42
        End Get
    End Property

End Class
