' Serves as an abstract page view model that owns one BudgetContext, created from the application
' bus's data service and exposed through the notifying RIA property. LetterCodes reads the
' context's LetterBasics set, so it and ClearProjectLetters depend on RIA still being set.
' Terminate, which Dispose also runs, clears those letters and then releases the context. Derived
' classes supply the letter library type and raise the cost item and project events through the
' protected On methods.
Imports Talnotec.Silverlight.Infragistics
Imports Talnotec.Silverlight.MVVM
Imports System.Windows.Controls
Imports System.ServiceModel.DomainServices.Client

Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Bus

Public MustInherit Class vmConnectBase
    Inherits vmPageBase

    Public Event CostItemsLoaded As Action(Of CostItemType)
    Protected Overloads Sub OnCostItemsLoaded(ByVal vCostItemTypeOptions As CostItemType)
        RaiseEvent CostItemsLoaded(vCostItemTypeOptions)
    End Sub
    Public Event BeginClearingCostItems As Action(Of CostItemType)
    Protected Overloads Sub OnBeginClearingCostItems(ByVal costItemTypeOptions As CostItemType)
        RaiseEvent BeginClearingCostItems(costItemTypeOptions)
    End Sub

    Protected Sub New(ByVal vTitle As String, ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(vTitle, voBApp)
        ' RIA's setter is private, so this and Terminate are the only places it is assigned; once
        ' Terminate runs, it stays Nothing.
        RIA = _BApp.DataWS.CreateBudgetConnection()
    End Sub

    Public MustOverride ReadOnly Property LetterLibraryType() As LetterLibraryType

    Public Overridable Sub Terminate()
        ' Letters are cleared before RIA is set to Nothing, because LetterCodes reads through RIA
        ' and returns Nothing once it is Nothing.
        ClearProjectLetters()
        RIA = Nothing
    End Sub

    Private _IsLocked As Boolean
    Public Property IsLocked() As Boolean
        Get
            Return _IsLocked
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_IsLocked, value, "IsLocked")
        End Set
    End Property

    Private _RIA As BudgetContext
    Public Property RIA() As BudgetContext
        Get
            Return _RIA
        End Get
        Private Set(ByVal value As BudgetContext)
            SetValueAndNotify(_RIA, value, "RIA")
        End Set
    End Property

    Public ReadOnly Property LetterCodes() As EntitySet(Of LetterBasic)
        Get
            ' Depends on RIA being set, so this returns Nothing once Terminate has run.
            If RIA Is Nothing Then Return Nothing
            Return RIA.LetterBasics
        End Get
    End Property

    Protected Overridable Sub ClearProjectLetters()
        ' Once RIA is Nothing, LetterCodes is Nothing too, so a repeated Terminate or Dispose
        ' skips clearing.
        If LetterCodes IsNot Nothing Then LetterCodes.Clear()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Terminate runs whether disposing is True or False, before the base class disposes.
        Me.Terminate()
        MyBase.Dispose(disposing)
    End Sub

    Protected Function GetEntitySet(Of T As {Entity})(ByVal voDDS As DomainDataSource) As EntitySet(Of T)
        Dim voEntitySet As EntitySet(Of T) = Nothing
        Try
            Dim eventSet As EntitySet = Nothing
            ' The typed GetEntitySet is only called after TryGetEntitySet finds T in the
            ' container; otherwise, or on any exception, the function returns Nothing.
            If voDDS.DomainContext.EntityContainer.TryGetEntitySet(GetType(T), eventSet) Then
                voEntitySet = voDDS.DomainContext.EntityContainer.GetEntitySet(Of T)()
            End If
        Catch ex As Exception
        End Try
        Return voEntitySet
    End Function

    Public Event ProjectLoaded As EventHandler(Of SBSingleValueEventArgs(Of BudgetProjectInfo))

    Protected Overridable Sub OnProjectLoaded(ByVal project As BudgetProjectInfo)
        RaiseEvent ProjectLoaded(Me, New SBSingleValueEventArgs(Of BudgetProjectInfo)(project))
    End Sub

End Class
