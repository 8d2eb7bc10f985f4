' A procurement-specific view model that links cost item locations to letter codes in a
' procurement letter library. Its overrides supply the parts the inherited connect workflow needs:
' dropdown options, RIA queries for components, resources and their locations, the entity set of
' locations, and navigation to management. Before a save it records each location's current code
' by UniqueID. It then sends the old and new codes through the RIA context. ReturnTotalSums is
' read whenever a location query is built, so it must be set before loading.
Imports System.ServiceModel.DomainServices.Client
Imports System.Collections.ObjectModel

Imports Selranix.QuantityBrowser.Server

Imports Selranix.QuantityBrowser.Server.Model

Imports Selranix.QuantityBrowser.Server.RIA

Imports Selranix.QuantityBrowser.Server.RIA.QBaseRIADomainService

Imports Selranix.QuantityBrowser.Bus

Public Class vmProcurementConnect

    Inherits vmConnectBase(Of CostItemLocationBasic)

#Region "Private"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Only the component-location and resource-location queries receive this flag; the component
    ''' and resource queries never do.
    ''' </summary>
    Public Property ReturnTotalSums As Boolean = False


#End Region

#Region "Methods"

    Sub New(voBApp As Bus.QBAppBus(Of QBNavigator))

        ' Passes a resource string and the application bus to the base constructor.
        MyBase.New(My.Resources.ProdStrings.String24, voBApp)

    End Sub

    ''' <summary>
    ''' Empty, but Dispose still calls it before disposing the base.
    ''' </summary>
    Public Overrides Sub Terminate()

    End Sub

#End Region

#Region "Abstract implementations"

#Region "Common"

    Public Overrides ReadOnly Property LetterLibraryType As LetterLibraryType
        Get
            Return Server.RIA.LetterLibraryType.Procurement
        End Get
    End Property

    ''' <summary>
    ''' Appends exactly five types to the collection it is given and removes nothing already in it.
    ''' </summary>
    Protected Overrides Sub FillCostItemTypeOptions(voCostItemTypeOptions As System.Collections.ObjectModel.ObservableCollection(Of CostItemType))

        ' The order here dictates the order in the dropdown box!
        voCostItemTypeOptions.Add(CostItemType.BuildingElement)
        voCostItemTypeOptions.Add(CostItemType.Component)
        voCostItemTypeOptions.Add(CostItemType.ComponentQuantity)
        voCostItemTypeOptions.Add(CostItemType.Resource)
        voCostItemTypeOptions.Add(CostItemType.ResourceQuantity)

    End Sub

    Protected Overrides Function GetBreadCrumb2Text() As String

        Return My.Resources.ProdStrings.String43

    End Function

    Protected Overrides Sub NavigateToManagement(vProjectID As Integer, vProjectLetterLibraryID As Integer)

        ' Hands the current project and library IDs to the navigator to open procurement
        ' management.
        Navigator.OnShowProcurementManagement(vProjectID, vProjectLetterLibraryID)

    End Sub

    ''' <summary>
    ''' Changes the local entity only; the database is written through
    ''' UpdateComponentLocationLetterConnection.
    ''' </summary>
    Protected Overrides Sub SetLetterCodeForComponentLocation(voComponentLocation As CostItemLocationBasic, vCode As String)

        ' Clears the differs flag, then stamps the current user and a UTC change time on every
        ' call.
        voComponentLocation.LowerLevelQuantityLinkDifferent = False
        voComponentLocation.User = UserID
        voComponentLocation.ChangeDate = Date.UtcNow

        ' Nothing or "" marks the location unlinked; any other code, for example "A1", marks it
        ' linked.
        If String.IsNullOrEmpty(vCode) Then
            voComponentLocation.LowerLevelQuantityLinked = False
        Else
            voComponentLocation.LowerLevelQuantityLinked = True
        End If

        ' The property first takes an empty value, so it moves through a different value even when
        ' vCode equals the current code, unless both are empty.
        voComponentLocation.LetterCode = ""
        voComponentLocation.LetterCode = vCode

    End Sub

#End Region

#Region "Service"

    Protected Overrides Function GetGetComponentsQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean, vType As RIA.CostItemType) As System.ServiceModel.DomainServices.Client.EntityQuery(Of CostItemBasic)

        Return RIA.GetCostItemsAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, vType)

    End Function

    Protected Overrides Function GetGetResourceLocationsQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of ResourceCostItemLocationBasic)

        ' Unlike the resources query below, this one also passes ReturnTotalSums.
        Return RIA.GetResourceLocationsAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, ReturnTotalSums)

    End Function

    Protected Overrides Function GetGetResourcesQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of ResourceCostItemBasic)

        Return RIA.GetResourcesAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems)

    End Function

#End Region

#End Region

#Region "Implementations"

    Public Overrides Sub FillPreviousLetterCodes(voComponentLocations As System.Collections.Generic.IEnumerable(Of CostItemLocationBasic))

        For Each vLocation In voComponentLocations

            ' Keys each current code by the location's UniqueID, the same key
            ' GetComponentLocationUniqueID returns; an empty sequence records nothing.
            AddPreviousLetterCode(vLocation.UniqueID, vLocation.LetterCode)

        Next

    End Sub

    Protected Overrides Function GetComponentLocationUniqueID(voComponentLocation As CostItemLocationBasic) As System.Guid

        Return voComponentLocation.UniqueID

    End Function

    ''' <summary>
    ''' CostItemType.ComponentQuantity is always sent, whatever type is chosen in the dropdown. The location's
    ''' old code goes with the new one.
    ''' </summary>
    Protected Overrides Sub UpdateComponentLocationLetterConnection(voComponentLocation As CostItemLocationBasic, vPreviousCode As String, vCode As String, vProjectLetterLibraryID As Integer, voResult As Action(Of InvokeOperation(Of Boolean)), vUserState As Object)

        ' Update the database -> update the letter code (connection)!
        RIA.UpdateCostItemLetterConnection(CostItemType.ComponentQuantity, voComponentLocation.BuildingElementID, voComponentLocation.ComponentID, "", "", "", "", "", True, voComponentLocation.CalculationCode, voComponentLocation.SpaceID, voComponentLocation.Location, vPreviousCode, vCode, vProjectLetterLibraryID, voResult, vUserState)

    End Sub

    Public Overrides ReadOnly Property ComponentLocations As System.ServiceModel.DomainServices.Client.EntitySet(Of CostItemLocationBasic)
        Get
            ' Exposes the RIA context's entity set, so loaded location queries fill this set.
            Return RIA.CostItemLocationBasics
        End Get
    End Property

#End Region

#Region "Abstract implementations"

    Protected Overrides Function GetGetComponentLocationsQuery(vProjectID As Integer, vProjectLetterLibraryID As Integer, vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of CostItemLocationBasic)

        ' Like the resource-location query, this passes ReturnTotalSums along.
        Return RIA.GetComponentLocationsAndLetterConnectionsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, ReturnTotalSums)

    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)

        ' Terminate runs before the base class disposes its own state.
        Terminate()

        MyBase.Dispose(disposing)

    End Sub

#End Region

End Class
