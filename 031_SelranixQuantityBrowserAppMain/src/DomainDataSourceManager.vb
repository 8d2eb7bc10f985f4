' Keeps a registry of domain data sources keyed by string id, each with its own loaded and
' submitted callbacks. Loads and saves run through the view model's StartLoading and
' CompleteLoading busy gate. AddDomainDataSource creates a source and hooks its events, LoadDDS
' clears and reloads it, and SaveChanges submits pending changes under a lock. The shared event
' handlers find the registry entry by source reference, run its callback, report errors to the
' view model and release the gate. When a submit cannot get the gate, the source is parked in
' prSubmitAgain and retried after the next successful submit completes.
Imports Selranix.QuantityBrowser.Bus
Imports System.Windows.Controls
Imports System.ServiceModel.DomainServices
Imports System.Windows
Imports System.Collections.Generic
Imports Talnotec.Silverlight.Common
Imports Selranix.QuantityBrowser.AppMain.General.Errors

Public Class DomainDataSourceManager
    Protected Property ViewModel As vmBase
    Protected Property DomainDataSources As Dictionary(Of String, DomainDataSourceManager.DDSData)
    Private _BApp As QBAppBus(Of QBNavigator)

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator), ByVal vm As vmBase)
        _BApp = voBApp
        ViewModel = vm
        DomainDataSources = New Dictionary(Of String, DomainDataSourceManager.DDSData)
    End Sub

    ' Loads DDS
    Public Overridable Sub LoadDDS(ByVal id As String)
        LoadDDS(id, Nothing)
    End Sub

    ''' <summary>
    ''' The id must be registered, since the source is used without a Nothing check. A source that
    ''' cannot load is stopped and its pending changes are rejected first, so the reload starts
    ''' clean. vBeforeLoadAction runs just before Load, and Load only starts if the source can load
    ''' by then.
    ''' </summary>
    Public Overridable Sub LoadDDS(ByVal id As String, ByVal vBeforeLoadAction As System.Action)
        Dim dds As DomainDataSource = GetDomainDataSource(id)

        dds.Clear()

        If dds.CanLoad = False Then
            If dds.IsLoadingData Then
                dds.CancelLoad()
            ElseIf dds.IsSubmittingChanges Then
                dds.CancelSubmit()
            End If

            dds.RejectChanges()
        End If

        If vBeforeLoadAction IsNot Nothing Then vBeforeLoadAction()

        If dds.CanLoad Then dds.Load()
    End Sub

    ''' <summary>
    ''' Serializes SaveChanges callers so that submits from several places do not interleave.
    ''' </summary>
    Private prRIALock As New Object
    ' Saves changes over domain service in case changes are available
    Public Function SaveChanges(ByVal id As String) As Boolean
        Return SaveChanges(GetDomainDataSource(id))
    End Function


    Public Event RIAUpdating As CancellableDelegate
    ''' <summary>
    ''' A handler can set the cancel flag to stop the save, and SaveChanges then returns False.
    ''' </summary>
    Protected Overridable Sub OnRIAUpdating(ByRef vrCancel As Boolean)
        RaiseEvent RIAUpdating(vrCancel)
    End Sub


    ' The source whose save was deferred, or Nothing.
    Private prSubmitAgain As DomainDataSource = Nothing
    ''' <summary>
    ''' The first StartLoading is matched by the CompleteLoading at the end of the block. A second
    ''' StartLoading is taken just before submitting. When it is granted, its matching
    ''' CompleteLoading is the one in DDSSubmitChangesCallback. When it is refused, the source is
    ''' parked for retry. Returns False when there is nothing to save, when a handler cancels, or
    ''' when the submit is deferred.
    ''' </summary>
    Public Function SaveChanges(ByVal voDDS As DomainDataSource) As Boolean
        Dim voResult As Boolean = True

        ' There might be several calling sources for CallSave function. The lines below guarantees that commands will not mix each other
        SyncLock prRIALock
            If StartLoading() = True Then
                If voDDS.HasChanges Then
                    Dim vbCancel As Boolean = False
                    OnRIAUpdating(vbCancel)
                    If vbCancel = False Then
                        If voDDS.IsSubmittingChanges = False Then
                            If StartLoading() = False Then
                                ' If call was not accepted, then try to save again after completing the loading
                                voResult = False
                                prSubmitAgain = voDDS
                            Else
                                voDDS.SubmitChanges()
                            End If
                        End If
                    Else
                        voResult = False
                    End If
                Else
                    voResult = False
                End If

                Call CompleteLoading()
            End If
        End SyncLock

        Return voResult
    End Function

    Public Function GetDomainDataSource(ByVal id As String) As DomainDataSource
        Dim ds As DomainDataSource = Nothing
        If DomainDataSources.ContainsKey(id) Then ds = DomainDataSources.Item(id).DomainDataSource
        Return ds
    End Function

    ' Adds domain data source object
    Public Overridable Sub AddDomainDataSource(ByVal id As String,
                                               ByVal queryName As String,
                                               ByVal loadedCallback As System.Action(Of LoadedDataEventArgs),
                                               ByVal submittedCallback As System.Action(Of SubmittedChangesEventArgs),
                                               ByVal ParamArray params() As Parameter)

        ' A repeated id is ignored, so the first registration and its callbacks stay in place.
        If DomainDataSources.ContainsKey(id) = False Then
            Dim ddsData As New DDSData
            Dim dds As New DomainDataSource

            ' Each source gets its domain context from the application bus's budget connection.
            dds.DomainContext = _BApp.DataWS.CreateBudgetConnection
            dds.QueryName = queryName

            For Each prm As Parameter In params
                dds.QueryParameters.Add(prm)
            Next

            ' All sources share these three handlers, which find the right registry entry by
            ' comparing the sender with each stored source.
            AddHandler dds.LoadedData, AddressOf DDSLoadedData
            AddHandler dds.LoadingData, AddressOf DDSLoadingData
            AddHandler dds.SubmittedChanges, AddressOf DDSSubmitChangesCallback

            ddsData.DomainDataSource = dds
            ddsData.LoadedCallback = loadedCallback
            ddsData.SubmittedCallback = submittedCallback

            DomainDataSources.Add(id, ddsData)
        End If
    End Sub

    ''' <summary>
    ''' Unhooks the shared handlers so the source no longer calls back into this manager, then
    ''' forgets the id. An unknown id does nothing.
    ''' </summary>
    Public Overridable Sub TerminateDDSResponsibilityTitles(id As String)
        If DomainDataSources.ContainsKey(id) Then
            Dim ddsData = DomainDataSources.Item(id)
            Dim dds = ddsData.DomainDataSource

            RemoveHandler dds.LoadedData, AddressOf DDSLoadedData
            RemoveHandler dds.LoadingData, AddressOf DDSLoadingData
            RemoveHandler dds.SubmittedChanges, AddressOf DDSSubmitChangesCallback

            ddsData.LoadedCallback = Nothing

            DomainDataSources.Remove(id)
        End If
    End Sub

    Protected Sub DDSLoadedData(ByVal sender As Object, ByVal e As LoadedDataEventArgs)
        If e.HasError Then
            If ViewModel IsNot Nothing Then ViewModel.HandleError(e.Error, My.Resources.ProdStrings.Title)
            ' Marking the error as handled keeps the data source from throwing it after the view
            ' model has reported it.
            e.MarkErrorAsHandled()
        Else
            Dim dds As DomainDataSource = sender
            Dim ddsData As DDSData = GetDDSDataByDomainDataSource(dds)
            If ddsData IsNot Nothing AndAlso ddsData.LoadedCallback IsNot Nothing Then ddsData.LoadedCallback.Invoke(e)
        End If

        ' Complete loading in each case
        CompleteLoading()
    End Sub

    Private Sub CompleteLoading()
        If ViewModel IsNot Nothing Then ViewModel.CompleteLoading()
    End Sub

    Private Function StartLoading() As Boolean
        ' Without a view model the gate always grants.
        StartLoading = If(ViewModel Is Nothing, True, ViewModel.StartLoading())
    End Function

    ''' <summary>
    ''' Linear search by reference that returns Nothing for a source not in the registry.
    ''' </summary>
    Private Function GetDDSDataByDomainDataSource(ByVal dds As DomainDataSource) As DDSData
        Dim ddsData As DDSData = Nothing

        For Each kvp As KeyValuePair(Of String, DDSData) In DomainDataSources
            If kvp.Value.DomainDataSource Is dds Then
                ddsData = kvp.Value
                Exit For
            End If
        Next

        Return ddsData
    End Function

    Protected Sub DDSLoadingData(ByVal sender As Object, ByVal e As System.Windows.Controls.LoadingDataEventArgs)
        ' Cancels a load when the busy gate refuses it. The gate taken here is released in
        ' DDSLoadedData.
        e.Cancel = Not StartLoading()
    End Sub

    Protected Sub DDSSubmitChangesCallback(ByVal sender As Object, ByVal e As SubmittedChangesEventArgs)
        Dim dds As DomainDataSource
        Dim ddsData As DDSData

        If e.HasError = False Then
            ' A pending retry resubmits the deferred source. When that is the source that just
            ' completed, its callback runs once the retried submit succeeds; otherwise the
            ' completed source's callback runs as well.
            If prSubmitAgain Is sender Then
                prSubmitAgain = Nothing
                SaveChanges(CType(sender, DomainDataSource))
            Else
                If prSubmitAgain IsNot Nothing Then
                    dds = prSubmitAgain
                    prSubmitAgain = Nothing
                    SaveChanges(dds)
                End If
                dds = sender
                ddsData = GetDDSDataByDomainDataSource(dds)
                If ddsData IsNot Nothing AndAlso ddsData.SubmittedCallback IsNot Nothing Then ddsData.SubmittedCallback.Invoke(e)
            End If
        Else
            ' On error both the retry and the callback are skipped, so a parked source stays in
            ' prSubmitAgain.
            If ViewModel IsNot Nothing Then ViewModel.HandleError(e.Error, My.Resources.ProdStrings.Title)
            e.MarkErrorAsHandled()
        End If

        ' Complete loading in each case
        CompleteLoading()
    End Sub

    ''' <summary>
    ''' Does nothing for Nothing, and an item already in the view is not added again. The id must be
    ''' registered.
    ''' </summary>
    Public Sub AddItem(ByVal id As String, ByVal item As Object)
        If item Is Nothing = False Then
            Dim voDDS As DomainDataSource = GetDomainDataSource(id)
            If voDDS.DataView.Contains(item) = False Then voDDS.DataView.Add(item)
        End If
    End Sub

    Public Sub RemoveItem(ByVal id As String, ByVal item As Object)
        If item Is Nothing = False Then
            Dim voDDS As DomainDataSource = GetDomainDataSource(id)
            If voDDS.DataView.Contains(item) Then voDDS.DataView.Remove(item)
        End If
    End Sub

    ''' <summary>
    ''' parameterIndex counts the parameters in the order they were passed to AddDomainDataSource.
    ''' With parameters (p0, p1), index 1 sets p1.
    ''' </summary>
    Public Sub UpdateParameterValue(ByVal ddsId As String, ByVal parameterIndex As Integer, ByVal value As Object)
        Dim dds As DomainDataSource = GetDomainDataSource(ddsId)
        dds.QueryParameters.Item(parameterIndex).Value = value
    End Sub

#Region "Nested Types"

    ''' <summary>
    ''' One registry entry: the source plus the callbacks run after it loads and after it submits.
    ''' </summary>
    Public Class DDSData
        Public Property DomainDataSource As DomainDataSource
        Public Property LoadedCallback As System.Action(Of LoadedDataEventArgs)
        Public Property SubmittedCallback As System.Action(Of SubmittedChangesEventArgs)
    End Class
#End Region

End Class
