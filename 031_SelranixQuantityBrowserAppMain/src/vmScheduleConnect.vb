' Links schedule cost item locations to letter codes from a scheduling letter library by
' specializing the generic connect view model for ScheduleCostItemLocationBasic entities. The
' overrides supply the schedule-specific pieces: the lock flag, the selectable cost item types,
' RIA queries that load component locations and cost items together with their schedule
' connections, and the server call that changes one location's letter code. Component locations
' are keyed by UniqueID, both for recording previous codes and for identifying entities.
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Bus

Public Class vmScheduleConnect
    Inherits vmConnectBase(Of ScheduleCostItemLocationBasic)

#Region "Construction"

    Public Sub New(ByVal voAppBus As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.String24, voAppBus)
    End Sub

    ''' <summary>
    ''' Nothing is released here, but Dispose still calls it before the base disposal.
    ''' </summary>
    Public Overrides Sub Terminate()

    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property LetterLibraryType() As LetterLibraryType
        Get
            Return LetterLibraryType.Scheduling
        End Get
    End Property


    ''' <summary>
    ''' The lock state follows only the project's schedule lock.
    ''' </summary>
    Protected Overrides Sub SetIsLocked(ByVal voProjectInfo As BudgetProjectInfo)
        IsLocked = voProjectInfo.ScheduleLocked
    End Sub

    ''' <summary>
    ''' Appends to the collection it is given without clearing it first, in the order
    ''' BuildingElement, Component, ComponentQuantity.
    ''' </summary>
    Protected Overrides Sub FillCostItemTypeOptions(ByVal voCostItemTypeOptions As System.Collections.ObjectModel.ObservableCollection(Of Server.RIA.CostItemType))
        voCostItemTypeOptions.Add(CostItemType.BuildingElement)
        voCostItemTypeOptions.Add(CostItemType.Component)
        voCostItemTypeOptions.Add(CostItemType.ComponentQuantity)
    End Sub

    Protected Overrides Function GetBreadCrumb2Text() As String
        Return My.Resources.ProdStrings.String3
    End Function

    Protected Overrides Sub NavigateToManagement(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer)
        Navigator.OnShowScheduleManagement(vProjectID, vProjectLetterLibraryID)
    End Sub

    ''' <summary>
    ''' Stamps the current user and the UTC time on the entity before changing the code. Clearing
    ''' LetterCode first means the final assignment differs from the current value whenever that
    ''' value is non-empty, even if vCode equals the old code.
    ''' </summary>
    Protected Overrides Sub SetLetterCodeForComponentLocation(ByVal voComponentLocation As Server.Model.ScheduleCostItemLocationBasic, ByVal vCode As String)
        voComponentLocation.User = UserID
        voComponentLocation.ChangeDate = System.DateTime.UtcNow
        voComponentLocation.LetterCode = ""
        voComponentLocation.LetterCode = vCode
    End Sub

    Protected Overrides Function GetGetComponentLocationsQuery(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Server.Model.ScheduleCostItemLocationBasic)
        Return RIA.GetComponentLocationsAndScheduleConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems)
    End Function

    Protected Overrides Function GetGetComponentsQuery(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean, ByVal vType As CostItemType) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Server.Model.CostItemBasic)
        Return RIA.GetCostItemsAndScheduleConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, vType)
    End Function

    ''' <summary>
    ''' Scheduling has no resource side, so both resource query hooks return Nothing.
    ''' </summary>
    Protected Overrides Function GetGetResourceLocationsQuery(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Server.Model.ResourceCostItemLocationBasic)
        Return Nothing
    End Function

    Protected Overrides Function GetGetResourcesQuery(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Server.Model.ResourceCostItemBasic)
        Return Nothing
    End Function

    Public Overrides ReadOnly Property ComponentLocations() As System.ServiceModel.DomainServices.Client.EntitySet(Of Server.Model.ScheduleCostItemLocationBasic)
        Get
            Return RIA.ScheduleCostItemLocationBasics
        End Get
    End Property

    ''' <summary>
    ''' Records each location's current code under its UniqueID, the same key
    ''' GetComponentLocationUniqueID returns, so the code from before an edit stays available.
    ''' </summary>
    Public Overrides Sub FillPreviousLetterCodes(ByVal voComponentLocations As System.Collections.Generic.IEnumerable(Of Server.Model.ScheduleCostItemLocationBasic))
        For Each lComponentLocation In voComponentLocations
            AddPreviousLetterCode(lComponentLocation.UniqueID, lComponentLocation.LetterCode)
        Next
    End Sub

    Protected Overrides Function GetComponentLocationUniqueID(ByVal voComponentLocation As Server.Model.ScheduleCostItemLocationBasic) As System.Guid
        Return voComponentLocation.UniqueID
    End Function

    Protected Overrides Sub UpdateComponentLocationLetterConnection(ByVal voComponentLocation As Server.Model.ScheduleCostItemLocationBasic, ByVal vPreviousCode As String, ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal voResult As System.Action(Of System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)), ByVal vUserState As Object)
        ' Always sends a ComponentQuantity connection, identified by the location's building
        ' element, component, calculation code, space and location. The old and new codes and the
        ' library id go to the server, and voResult receives the Boolean invoke operation, which
        ' carries vUserState.
        RIA.UpdateCostItemLetterConnection(CostItemType.ComponentQuantity, voComponentLocation.BuildingElementID, voComponentLocation.ComponentID, "", "", "", "", "", True, voComponentLocation.CalculationCode, voComponentLocation.SpaceID, voComponentLocation.Location, vPreviousCode, vCode, vProjectLetterLibraryID, voResult, vUserState)
    End Sub
#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Terminate runs before the base Dispose, so this class's cleanup happens while the base
    ''' object is still intact.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Terminate()
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
