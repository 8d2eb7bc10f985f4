' Loads and exposes one building element of a project for its page. InitializeWithParams first has
' CheckParams read the "id" and "elementid" navigation parameters as integers and store them. Only
' when both parse does Initialize start a single asynchronous load of BuildingElementAndChildData
' through a new QBContext. The load callback either sets ElementData, which notifies bindings, or
' reports an empty result or a service error through the Navigator.
Imports System.ComponentModel.Composition

Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.Infragistics.Controls.Grid
Imports Talnotec.AppFramework.Silverlight
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server
Imports System.Collections.Generic
Public Class vmProjectElement
    Inherits vmPageBase

    ''' <summary>
    ''' The project and element ids are set only by CheckParams and are read by the query in
    ''' Initialize.
    ''' </summary>
    Dim prProjectID As Integer
    Dim prElementID As Integer

    Sub New(voBApp As QuantityBrowser.Bus.QBAppBus(Of QBNavigator))
        MyBase.New("Building Element", voBApp)
    End Sub

    ''' <summary>
    ''' This guard is set as soon as the load is issued, not when it completes. A later
    ''' InitializeWithParams call therefore never starts a second load, even if the first one
    ''' returned nothing or failed.
    ''' </summary>
    Dim prInitialized As Boolean

    Private Sub Initialize()
        If Not prInitialized Then
            Dim voQBContext As QBContext
            voQBContext = _BApp.DataWS.CreateConnection
            ' The query is filtered by the stored project and element ids. The lambda runs when
            ' the load finishes, and the trailing Nothing is the load's user state, which is not
            ' used.
            voQBContext.Load(Of BuildingElementAndChildData)(voQBContext.GetBuildingElementInfoQuery(prProjectID, prElementID), Sub(voResult)
                                                                                                                                    If Not voResult.HasError Then
                                                                                                                                        If voResult.Entities.Count > 0 Then
                                                                                                                                            ' If the query returns several entities, only the
                                                                                                                                            ' first is shown.
                                                                                                                                            ElementData = voResult.Entities.FirstOrDefault
                                                                                                                                        Else
                                                                                                                                            Navigator.OnShowMessage("Ei löydy!!", "getbuildingelementinfo")
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        Me.Navigator.OnShowError(voResult.Error, "GetBuildingElementInfo")
                                                                                                                                        ' Marking the error as handled stops WCF RIA
                                                                                                                                        ' Services from rethrowing it as an unhandled
                                                                                                                                        ' exception after the callback returns.
                                                                                                                                        voResult.MarkErrorAsHandled()
                                                                                                                                    End If

                                                                                                                                End Sub, Nothing)
            prInitialized = True
        End If

    End Sub

    Public Overrides Sub InitializeWithParams(voParams As Global.System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        If Me.CheckParams(voParams, voSessionCache) Then
            Initialize()

        End If


    End Sub

    ''' <summary>
    ''' Both parameters must be present and parse as Int32 before either field changes. For example,
    ''' id "12" with elementid "7" stores 12 and 7. However, id "12" with elementid "x", or a
    ''' missing key, returns False, leaves the fields as they were, and skips loading.
    ''' </summary>
    Protected Overrides Function CheckParams(ByVal voParams As Global.System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim rv As Boolean
        Dim lProjId As Integer
        Dim lElementId As Integer
        ' The same string variable receives both parameter values in turn, because each value is
        ' parsed before the next lookup overwrites it.
        Dim lStrID As String = String.Empty

        If voParams.TryGetValue("id", lStrID) AndAlso Int32.TryParse(lStrID, lProjId) Then
            If voParams.TryGetValue("elementid", lStrID) AndAlso Int32.TryParse(lStrID, lElementId) Then
                prProjectID = lProjId
                prElementID = lElementId
                rv = True
            Else
                rv = False
            End If

        Else
            rv = False
        End If

        Return rv
    End Function

    Private _ElementData As BuildingElementAndChildData
    Public Property ElementData() As BuildingElementAndChildData
        Get
            Return _ElementData
        End Get
        Set(ByVal value As BuildingElementAndChildData)
            ' Reference comparison means that assigning the same object again raises no change
            ' notification.
            If Not _ElementData Is value Then
                _ElementData = value

                NotifyPropertyChanged("ElementData")

            End If

        End Set
    End Property


End Class
