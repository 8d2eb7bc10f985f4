' Builds the application's layers so that one entity server with a new navigator is shared by the
' bus and the UI app. The base class reaches the bus through the SBAppBus override, and
' TerminateBApp disposes the bus and the UI app and clears both fields.
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.Common
Imports Talnotec.AppFramework.Silverlight

Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server

Public Class QBApp
   Inherits SBApp

   Private _UIApp As QBUIApp
   Private _EServer As QBAppEServer(Of QBNavigator)
   Private _QBBApp As QBAppBus(Of QBNavigator)

   ''' <summary>
   ''' The server is created first because the bus and the UI app both receive it in their
   ''' constructors.
   ''' </summary>
   Public Sub New(voMain As Main)
      _EServer = New QBAppEServer(Of QBNavigator)(New QBNavigator)
      _QBBApp = New QBAppBus(Of QBNavigator)(_EServer)
      _UIApp = New QBUIApp(voMain, _EServer)
   End Sub


   Public ReadOnly Property QBAppBus As QBAppBus(Of QBNavigator)
      Get
         Return _QBBApp
      End Get
   End Property

   Public ReadOnly Property EServer As QBAppEServer(Of QBNavigator)
      Get
         Return _EServer
      End Get
   End Property

   Public ReadOnly Property UIApp As QBUIApp
      Get
         Return _UIApp
      End Get
   End Property

   Public Overrides ReadOnly Property SBAppBus As SBAppBus
      Get
         Return Me.QBAppBus
      End Get
   End Property

   Protected Overrides Sub TerminateBApp()
      ' Only the bus field is checked, yet it guards both disposals, so a second call does
      ' nothing.
      If Not IsNothing(_QBBApp) Then
         _QBBApp.Dispose()
         _QBBApp = Nothing
         _UIApp.Dispose()
         _UIApp = Nothing
      End If
   End Sub

End Class
