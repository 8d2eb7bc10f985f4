' Abstract base for page view models that act as ribbon bars, passing title and application bus
' through.
Imports Selranix.QuantityBrowser.Bus
Imports Talnotec.Silverlight.MVVM

Public MustInherit Class vmRibbonPageBase

  Inherits vmPageBase
  Implements IRibbonBar
  Public Sub New(ByVal vTitle As String, ByVal voBApp As QBAppBus(Of QBNavigator))
    MyBase.New(vTitle, voBApp)
  End Sub
End Class
