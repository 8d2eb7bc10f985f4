' Loads one project's publish-to-TCM-cost-control state from the budget service and exposes it as
' a notifying property. The load runs asynchronously. BeginLoading is raised before the request,
' and LoadingCompleted is raised from the callback. A successful result is written through the
' property setter. The setter raises the typed change event only when SetValueAndNotify reports a
' change. A failed result goes to the supplied error handler instead. The constructor must supply
' the bus, project ID and handler before loading starts.
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.RIA

Public Class TCMCostControlStateContoller
  Inherits NotifyPropertyBase

  Public Event BeginLoading As EventHandler

  Protected Overridable Sub OnBeginLoading()
    RaiseEvent BeginLoading(Me, EventArgs.Empty)
  End Sub

  Public Event LoadingCompleted As EventHandler

  Protected Overridable Sub OnLoadingCompleted()
    RaiseEvent LoadingCompleted(Me, EventArgs.Empty)
  End Sub

  Public Event PublishToTCMCostControlStateChanged As EventHandler(Of SBSingleValueEventArgs(Of ProjectPublishToTCMCostControlState))

  ''' <summary>
  ''' Sends the value already stored in the property, so handlers read the new state directly from
  ''' the event arguments.
  ''' </summary>
  Protected Overridable Sub OnPublishToTCMCostControlStateChanged()
    RaiseEvent PublishToTCMCostControlStateChanged(Me, New SBSingleValueEventArgs(Of ProjectPublishToTCMCostControlState)(PublishToTCMCostControlState))
  End Sub

#Region "Properties"

  Public Property Bapp As QBAppBus(Of QBNavigator)
  Public Property ProjectID As Integer
  Public Property ErrorHandler As IErrorHandler

  Public Sub New(ByVal appBus As QBAppBus(Of QBNavigator), ByVal projId As Integer, ByVal handler As IErrorHandler)
    Me.Bapp = appBus
    Me.ProjectID = projId
    Me.ErrorHandler = handler
  End Sub

#End Region

#Region "Loading"

  Public Sub LoadPublishToTCMCostControlState()
    OnBeginLoading()
    ' The callback decides the outcome, so the property may still hold its previous value while
    ' the request is pending.
    Bapp.DataWS.CreateBudgetConnection.GetPublishToTCMCostControlState(ProjectID, Sub(result)
                                                                                    If Not result.HasError Then
                                                                                      PublishToTCMCostControlState = result.Value
                                                                                    Else
                                                                                      ' The error is shown with the product title and then
                                                                                      ' marked handled, and the stored state stays
                                                                                      ' unchanged.
                                                                                      ErrorHandler.HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                                                      result.MarkErrorAsHandled()
                                                                                    End If
                                                                                    ' Raised on both the success and error paths, so
                                                                                    ' every BeginLoading is matched once the callback
                                                                                    ' runs.
                                                                                    OnLoadingCompleted()
                                                                                  End Sub, Nothing)

  End Sub

#End Region

#Region "Properties"

  Private _PublishToTCMCostControlState As ProjectPublishToTCMCostControlState
  Public Property PublishToTCMCostControlState As ProjectPublishToTCMCostControlState
    Get
      Return _PublishToTCMCostControlState
    End Get
    Set(ByVal value As ProjectPublishToTCMCostControlState)
      ' Setting the same state again raises neither the property notification nor
      ' PublishToTCMCostControlStateChanged.
      If SetValueAndNotify(_PublishToTCMCostControlState, value, "PublishToTCMCostControlState") Then
        OnPublishToTCMCostControlStateChanged()
      End If
    End Set
  End Property

#End Region

End Class
