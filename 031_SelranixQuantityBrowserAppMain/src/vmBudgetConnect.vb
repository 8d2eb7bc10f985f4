' Connects budget cost item locations to letter codes from a budget letter library by overriding
' the hooks of vmConnectBase. It supplies the server queries for components, resources and their
' locations, the cost item types offered, navigation to budget management, and how a code is
' written onto a location and sent to the server. ReturnTotalSums is read each time a location
' query is built. When a project loads, a state controller is created for it; its loading events
' drive this view model's loading state, and a PublishedFromProduction state locks the view.
Imports SB.Infrastructure.SL.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports System.Windows.Controls
Imports Selranix.QuantityBrowser.Server.Model
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Server.RIA

Public Class vmBudgetConnect
    Inherits vmConnectBase(Of CostItemLocationBasic)

    ''' <summary>
    ''' ReturnTotalSums starts False, so location queries do not ask for total sums until a caller
    ''' sets it.
    ''' </summary>
    Sub New(voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.String24, voBApp)
        ReturnTotalSums = False
    End Sub

    Private _ReturnTotalSums As Boolean
    ''' <summary>
    ''' Read only when a component-location or resource-location query is built, so a change affects
    ''' the next query and not data already loaded; the component and resource queries ignore it.
    ''' </summary>
    Public Property ReturnTotalSums As Boolean
        Get
            Return _ReturnTotalSums
        End Get
        Set(value As Boolean)
            _ReturnTotalSums = value
        End Set
    End Property


    Public Overrides Sub Terminate()

    End Sub

    Public Overrides ReadOnly Property LetterLibraryType As LetterLibraryType
        Get
            Return Server.RIA.LetterLibraryType.Budget
        End Get
    End Property

    ''' <summary>
    ''' Appends five types in this order without clearing the collection, so any entries already
    ''' present stay ahead of them.
    ''' </summary>
    Protected Overrides Sub FillCostItemTypeOptions(voCostItemTypeOptions As System.Collections.ObjectModel.ObservableCollection(Of CostItemType))
        voCostItemTypeOptions.Add(CostItemType.BuildingElement)
        voCostItemTypeOptions.Add(CostItemType.Component)
        voCostItemTypeOptions.Add(CostItemType.ComponentQuantity)
        voCostItemTypeOptions.Add(CostItemType.Resource)
        voCostItemTypeOptions.Add(CostItemType.ResourceQuantity)
    End Sub

    Protected Overrides Function GetBreadCrumb2Text() As String
        Return My.Resources.ProdStrings.String71
    End Function

    Protected Overrides Sub NavigateToManagement(vProjectID As Integer, vProjectLetterLibraryID As Integer)
        Navigator.OnShowBudgetManagement(vProjectID, vProjectLetterLibraryID)
    End Sub

    ''' <summary>
    ''' Stamps the location with the current user and UTC time and clears
    ''' LowerLevelQuantityLinkDifferent before setting the code. A null or empty code unlinks the
    ''' lower-level quantity and any other code links it: "A1" gives LowerLevelQuantityLinked True,
    ''' "" gives False.
    ''' </summary>
    Protected Overrides Sub SetLetterCodeForComponentLocation(voComponentLocation As CostItemLocationBasic, vCode As String)
        voComponentLocation.LowerLevelQuantityLinkDifferent = False
        voComponentLocation.User = UserID
        voComponentLocation.ChangeDate = System.DateTime.UtcNow
        If String.IsNullOrEmpty(vCode) Then 'if letter code is deleted
            voComponentLocation.LowerLevelQuantityLinked = False
        Else 'new or updated letter code 
            voComponentLocation.LowerLevelQuantityLinked = True
        End If
        voComponentLocation.LetterCode = "" 'ensure that if the value is the same then event will be raised so control will be updated
        voComponentLocation.LetterCode = vCode
    End Sub


    Protected Overrides Function GetGetComponentsQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean, vType As CostItemType) As EntityQuery(Of CostItemBasic)
        Return RIA.GetCostItemsAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, vType)
    End Function

    Protected Overrides Function GetGetResourceLocationsQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of ResourceCostItemLocationBasic)
        ' Forwards ReturnTotalSums, unlike the components and resources queries.
        Return RIA.GetResourceLocationsAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, ReturnTotalSums)
    End Function


    Protected Overrides Function GetGetResourcesQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of ResourceCostItemBasic)
        Return RIA.GetResourcesAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems)
    End Function

    ''' <summary>
    ''' Records each location's current code under its UniqueID, so a later update can send the code
    ''' it is replacing.
    ''' </summary>
    Public Overrides Sub FillPreviousLetterCodes(voComponentLocations As IEnumerable(Of CostItemLocationBasic))
        For Each liDimension In voComponentLocations
            AddPreviousLetterCode(liDimension.UniqueID, liDimension.LetterCode)
        Next
    End Sub


    Protected Overrides Function GetComponentLocationUniqueID(voComponentLocation As CostItemLocationBasic) As Guid
        Return voComponentLocation.UniqueID
    End Function


    ''' <summary>
    ''' Sends a ComponentQuantity update that identifies the location by building element,
    ''' component, calculation code, space and location. The five empty strings and True fill the
    ''' remaining positional parameters. The previous and new codes both go to the server, and the
    ''' result callback and user state are passed through unchanged.
    ''' </summary>
    Protected Overrides Sub UpdateComponentLocationLetterConnection(voComponentLocation As CostItemLocationBasic, vPreviousCode As String, vCode As String, vProjectLetterLibraryID As Integer, voResult As System.Action(Of InvokeOperation(Of Boolean)), vUserState As Object)
        RIA.UpdateCostItemLetterConnection(CostItemType.ComponentQuantity, _
                                           voComponentLocation.BuildingElementID, _
                                           voComponentLocation.ComponentID, _
                                           "", "", "", "", "", _
                                           True, _
                                           voComponentLocation.CalculationCode, _
                                           voComponentLocation.SpaceID, _
                                           voComponentLocation.Location, _
                                           vPreviousCode, _
                                           vCode, _
                                           vProjectLetterLibraryID, _
                                           voResult, vUserState)
    End Sub

    Public Overrides ReadOnly Property ComponentLocations As System.ServiceModel.DomainServices.Client.EntitySet(Of CostItemLocationBasic)
        Get
            Return RIA.CostItemLocationBasics
        End Get
    End Property

    Protected Overrides Function GetGetComponentLocationsQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of CostItemLocationBasic)
        Return RIA.GetComponentLocationsAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, ReturnTotalSums)
    End Function

    ''' <summary>
    ''' Terminate runs before the base disposal, while base state is still available.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Terminate()
        MyBase.Dispose(disposing)
    End Sub


#Region "Lock handling"
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whichever controller is stored
    ''' here.
    ''' </summary>
    Private WithEvents _TCMCostControlStateController As TCMCostControlStateContoller

    ''' <summary>
    ''' Each project load replaces the controller with one for the loaded project's ID and
    ''' immediately requests its publish state.
    ''' </summary>
    Private Sub vmBudgetConnect_ProjectLoaded(sender As Object, e As SBSingleValueEventArgs(Of BudgetProjectInfo)) Handles Me.ProjectLoaded
        TCMCostControlStateController = New TCMCostControlStateContoller(_BApp, e.Value.ProjectID, Me)
        TCMCostControlStateController.LoadPublishToTCMCostControlState()
    End Sub

    Public Property TCMCostControlStateController As TCMCostControlStateContoller
        Get
            Return _TCMCostControlStateController
        End Get
        Set(value As TCMCostControlStateContoller)
            ' Assigns through SetValueAndNotify so bindings on TCMCostControlStateController see
            ' the new controller.
            SetValueAndNotify(_TCMCostControlStateController, value, "TCMCostControlStateController")
        End Set
    End Property

    ''' <summary>
    ''' Shows the controller's server load as this view model's loading state.
    ''' </summary>
    Private Sub _TCMCostControlStateController_BeginLoading(sender As Object, e As System.EventArgs) Handles _TCMCostControlStateController.BeginLoading
        StartLoading()
    End Sub

    ''' <summary>
    ''' Ends the loading state started when the controller began loading.
    ''' </summary>
    Private Sub _TCMCostControlStateController_LoadingCompleted(sender As Object, e As System.EventArgs) Handles _TCMCostControlStateController.LoadingCompleted
        CompleteLoading()
    End Sub

    Private Sub _TCMCostControlStateController_PublishToTCMCostControlStateChanged(sender As Object, e As SBSingleValueEventArgs(Of Server.RIA.ProjectPublishToTCMCostControlState)) Handles _TCMCostControlStateController.PublishToTCMCostControlStateChanged

        ' Only PublishedFromProduction sets IsLocked; other states leave it unchanged, so this
        ' handler never unlocks the view.
        If e.Value = Server.RIA.ProjectPublishToTCMCostControlState.PublishedFromProduction Then
            IsLocked = True
        End If
    End Sub

#End Region


End Class
