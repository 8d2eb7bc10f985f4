Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Bus
Imports Talnotec.Silverlight.Common
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.Silverlight.MVVM

 
''' <summary>
''' Abstract base for listing pages that keeps the currently selected item, raises a change
''' notification when that reference changes, then calls the subclass's SelectedItemChanged hook,
''' and requires each subclass to supply the DomainDataSource behind its list.
''' </summary>
Public MustInherit Class vmSimpleListingBase
  Inherits vmPageBase

  Private _SelectedItem As Object
  Public Property SelectedItem() As Object
    Get
      Return _SelectedItem
    End Get
    Set(ByVal value As Object)
      ' Assigning the same object again is a no-op. Subclasses are notified only when the
      ' reference actually changes.
      If _SelectedItem IsNot value Then
        _SelectedItem = value
        NotifyPropertyChanged("SelectedItem")
        ' Runs after the field is stored and the notification is raised, so the hook and any bound
        ' views already see the new item.
        SelectedItemChanged(Me._SelectedItem)
      End If

    End Set
  End Property
  Public MustOverride Sub SelectedItemChanged(ByVal voItem As Object)

  Public Sub New(ByVal vTitle As String, ByVal voBApp As QBAppBus(Of QBNavigator))
    MyBase.New(vTitle, voBApp)
  End Sub

  Public MustOverride Property DomainDataSource() As System.Windows.Controls.DomainDataSource

End Class
