' Displays one project's building elements in the selected data view and opens an element's detail
' page from a row. It builds on vmProjectItemBase, which supplies prProjectID, SelectedView,
' ListItems and the loading helpers. RunQuery picks the detailed or the basic server query
' according to the view, stores the returned entities in ListItems and then calls AfterLoadQuery.
' On error, HandleError decides whether to leave for the project list. ModifyViews writes the
' current view's name into the session cache under "ViewSettings"/"view" before navigating to the
' view-settings page for the same project.
Imports Talnotec.Silverlight
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Bus
Imports System.ServiceModel.DomainServices.Client

Public Class vmProjectItemElements
    Inherits vmProjectItemBase

    Public Sub New(voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(QMStrings.String35, voBApp)
    End Sub

    ''' <summary>
    ''' The element page opens within the same project because prProjectID is passed along with the
    ''' element ID.
    ''' </summary>
    Protected Overrides Sub NavigateToDetailsView(voItem As Object)
        ' Only a detailed row carries the element's ID; a basic row opens no page.
        If TypeOf voItem Is BuildingElementDetailed Then
            Navigator.OnShowElement(prProjectID, CType(voItem, BuildingElementDetailed).BuildingElementID)
        End If
    End Sub

    ''' <summary>
    ''' Parameter handling is left entirely to vmProjectItemBase; this override only forwards to it.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        MyBase.InitializeWithParams(voParams, voSessionCache)

    End Sub

    Protected Overrides Sub ModifyViews()
        ' The parameter is stored before navigation so that it is already in the session cache
        ' when the settings page is created.
        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("ViewSettings", "view", SelectedView.Name)

        Navigator.OnShowBuildingElementViewSettings(prProjectID)
    End Sub

    ''' <summary>
    ''' This value is fixed to BuildingElement for every instance of this page.
    ''' </summary>
    Protected Friend Overrides ReadOnly Property ViewOwner As DataViewHelper.ViewOwnerEnum
        Get
            Return DataViewHelper.ViewOwnerEnum.BuildingElement
        End Get
    End Property

    ''' <summary>
    ''' No statement assigns the function's result, so the returned Boolean is the default False in
    ''' every case. The outcome reaches the page only through ListItems or the error handling inside
    ''' the load callbacks.
    ''' </summary>
    Public Overrides Function RunQuery(voSelectedView As DataView) As Boolean
        ' When StartLoading returns False, no query is sent and ListItems keeps its previous
        ' contents.
        If StartLoading() Then
            Dim loContext = _BApp.DataWS.CreateConnection
            Dim loLoad As LoadOperation
            ' Detailed views also send the space-code and production-column flags, which the basic
            ' query does not take. The entity type also differs, which decides whether
            ' NavigateToDetailsView can open a row.
            If voSelectedView.IsDetailedView Then
                loLoad = loContext.Load(loContext.GetBuildingElementDetailedDataQuery(prProjectID, voSelectedView.HasLaborByCostClassSelected, voSelectedView.ShowAllCostClasses, voSelectedView.HasSpaceCodeSelected, voSelectedView.HasAnyProductionColumnSelected), Sub(voResult As LoadOperation(Of BuildingElementDetailed))
                                                                                                                                                                                                                                                                                    ' CompleteLoading is called before both the success
                                                                                                                                                                                                                                                                                    ' and the error handling, so the busy state ends
                                                                                                                                                                                                                                                                                    ' even when the error path navigates away.
                                                                                                                                                                                                                                                                                    CompleteLoading()
                                                                                                                                                                                                                                                                                    If Not voResult.HasError Then
                                                                                                                                                                                                                                                                                        ' The entities replace the list as loaded, and
                                                                                                                                                                                                                                                                                        ' AfterLoadQuery then runs with the same view that
                                                                                                                                                                                                                                                                                        ' produced them.
                                                                                                                                                                                                                                                                                        ListItems = voResult.Entities
                                                                                                                                                                                                                                                                                        AfterLoadQuery(voSelectedView)
                                                                                                                                                                                                                                                                                    Else
                                                                                                                                                                                                                                                                                        ' Note: Error handled here
                                                                                                                                                                                                                                                                                        Dim lbNavigate = MyBase.HandleError(voResult.Error, "GetElements")
                                                                                                                                                                                                                                                                                        ' HandleError's result only decides whether to leave
                                                                                                                                                                                                                                                                                        ' the page. The error is marked handled in either
                                                                                                                                                                                                                                                                                        ' case so that the operation does not raise it
                                                                                                                                                                                                                                                                                        ' again.
                                                                                                                                                                                                                                                                                        voResult.MarkErrorAsHandled()
                                                                                                                                                                                                                                                                                        If lbNavigate Then
                                                                                                                                                                                                                                                                                            Navigator.OnShowProjects() ' the error occured while trying to open this form => go to the form asking for project...
                                                                                                                                                                                                                                                                                        End If
                                                                                                                                                                                                                                                                                    End If
                                                                                                                                                                                                                                                                                End Sub, Nothing)
            Else
                ' This follows the same flow as the detailed branch, but sends only the project
                ' and the two cost-class flags and yields BuildingElementBasic rows.
                loLoad = loContext.Load(loContext.GetBuildingElementBasicDataQuery(prProjectID, voSelectedView.HasLaborByCostClassSelected, voSelectedView.ShowAllCostClasses), Sub(voResult As LoadOperation(Of BuildingElementBasic))
                                                                                                                                                                                    CompleteLoading()
                                                                                                                                                                                    If Not voResult.HasError Then
                                                                                                                                                                                        ListItems = voResult.Entities
                                                                                                                                                                                        AfterLoadQuery(voSelectedView)

                                                                                                                                                                                    Else
                                                                                                                                                                                        ' Note: Error handled here
                                                                                                                                                                                        Dim lbNavigate = MyBase.HandleError(voResult.Error, "GetElements")
                                                                                                                                                                                        voResult.MarkErrorAsHandled()
                                                                                                                                                                                        If lbNavigate Then
                                                                                                                                                                                            Navigator.OnShowProjects() ' the error occured while trying to open this form => go to the form asking for project...
                                                                                                                                                                                        End If
                                                                                                                                                                                    End If

                                                                                                                                                                                End Sub, Nothing)
            End If
        End If
    End Function

    ''' <summary>
    ''' This is the text shown while a query started by RunQuery is loading.
    ''' </summary>
    Public Overrides ReadOnly Property BusyText As String
        Get
            Return QMStrings.String43
        End Get
    End Property
End Class
