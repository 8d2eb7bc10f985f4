' Lists the users tied to one project. The host calls InitializeWithParams, and CheckParams reads
' the project id from the "id" parameter. Only when that succeeds does Initialize run, doing its
' work once per instance. Initialize sets the breadcrumb header, reusing DataWS's current project
' or loading the project info first. It also binds a DomainDataSource to
' GetProjectSpecificUsersQuery for that id. Each StartLoading that returns True is paired with one
' CompleteLoading in its completion callback, and the commands read prProjectID when they run.
Imports Talnotec.Silverlight.MVVM
Imports System.Windows.Controls
Imports Talnotec.AppFramework.UI.Controls.Panels
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.ui
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Model

Public Class vmProjectSpecificUsers
    Inherits vmSimpleListingBase

    ''' <summary>
    ''' Stays -1 until CheckParams parses an id. The command lambdas read this field when they
    ''' execute, not when they are built.
    ''' </summary>
    Private prProjectID As Integer = -1
    ''' <summary>
    ''' Set once Initialize has started its loads, not when they finish. A later
    ''' InitializeWithParams with another id updates prProjectID but does not reload.
    ''' </summary>
    Private prInitialized As Boolean

#Region "Properties and Fields"


#Region "Commands"
    Private _AddCommand As RelayCommand

    Public ReadOnly Property AddCommand As System.Windows.Input.ICommand
        Get
            Return _AddCommand
        End Get
    End Property

#End Region

#Region "DomainDataSource"
    Private _DomainDataSource As DomainDataSource
    Public Overrides Property DomainDataSource As System.Windows.Controls.DomainDataSource
        Get
            Return _DomainDataSource
        End Get
        Set(value As System.Windows.Controls.DomainDataSource)
            If _DomainDataSource IsNot value Then
                _DomainDataSource = value
                NotifyPropertyChanged("DomainDataSource")
            End If
        End Set
    End Property
#End Region


#End Region

#Region "Construction and Destruction"

    Public Sub New(voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String39, voBApp)

        WireCommands()

    End Sub

    Private Sub WireCommands()
        _AddCommand = New RelayCommand(Sub() Navigator.OnShowProjectSpecificUsersAdd(prProjectID))
        ' The projects breadcrumb can execute only while DataWS.CanViewProjects is True.
        _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects(), Function() _BApp.DataWS.CanViewProjects)
        _BreadCrumb2Command = New RelayCommand(Sub() Navigator.OnShowProject(prProjectID))
    End Sub

    Private Sub Terminate()
        _AddCommand = Nothing
        _BreadCrumb1Command = Nothing
        _BreadCrumb2Command = Nothing
    End Sub

#End Region

    Private Sub Initialize()

        If Not prInitialized Then

            ' If DataWS already holds this project, the header is set at once without a server
            ' round trip.
            If Not _BApp.DataWS.IsCurrentProjectSame(prProjectID) Then

                If StartLoading() Then
                    Dim loContext = _BApp.DataWS.CreateConnection

                    loContext.Load(loContext.GetProjectInfoQuery(prProjectID),
                                   Sub(voResult)

                                       ' Loading ends before branching, so the found, empty and
                                       ' failed outcomes all release it.
                                       CompleteLoading()

                                       If Not voResult.HasError Then
                                           ' An empty result means no project came back for the
                                           ' id, so the user is told and sent to the projects
                                           ' list.
                                           If voResult.Entities.Count > 0 Then
                                               Dim loResult = voResult.Entities.ElementAtOrDefault(0)

                                               _BApp.DataWS.CurrentProject = ProjectHelper.ReturnProjectBasicDataFromQBProjectInfo(loResult)

                                               SetProjectHeader()
                                           Else
                                               Navigator.OnShowMessage(My.Resources.QMStrings.String18, My.Resources.QMStrings.String39)
                                               Navigator.OnShowProjects()
                                           End If
                                       Else
                                           ' Navigates away only when HandleError returns True.
                                           ' Marking the error handled keeps the RIA Services load
                                           ' operation from rethrowing it.
                                           If HandleError(voResult.Error, My.Resources.QMStrings.String39) Then Navigator.OnShowProjects()
                                           voResult.MarkErrorAsHandled()

                                       End If
                                   End Sub, Nothing)
                End If
            Else
                SetProjectHeader()
            End If

            ' The user list load starts without waiting for the project info callback and proceeds
            ' only if StartLoading returns True.
            If StartLoading() Then
                Dim loContext = _BApp.DataWS.CreateProgramAccessConnection
                DomainDataSource = New DomainDataSource
                DomainDataSource.DomainContext = loContext
                DomainDataSource.QueryName = "GetProjectSpecificUsersQuery"

                DomainDataSource.QueryParameters.Add(New Parameter With {.ParameterName = "ProjectID", .Value = prProjectID})
                ' Hooked before Load so the completion event is not missed.
                AddHandler DomainDataSource.LoadedData, AddressOf LoadedUsers
                DomainDataSource.Load()
            End If

            prInitialized = True

        End If

    End Sub

    Private Sub LoadedUsers(sender As Object, e As LoadedDataEventArgs)
        ' Unhooking means this handler completes only the load started in Initialize, keeping
        ' StartLoading and CompleteLoading paired.
        RemoveHandler DomainDataSource.LoadedData, AddressOf LoadedUsers

        CompleteLoading()

        If e.HasError Then
            HandleError(e.Error, My.Resources.QMStrings.String39)
            e.MarkErrorAsHandled()
        End If
    End Sub

    Private Sub SetProjectHeader()
        BreadCrumb1Text = My.Resources.QMStrings.String32
        BreadCrumb2Text = ProjectHelper.ReturnProjectNameForHeader(_BApp.DataWS.CurrentProject, 50)
    End Sub

    Public Overrides Sub InitializeWithParams(voParams As IDictionary(Of String, String), voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        End If
    End Sub

    Protected Overrides Function CheckParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean

        Dim lsID = String.Empty
        Dim liID As Integer
        If voParams.TryGetValue("id", lsID) AndAlso Integer.TryParse(lsID, liID) Then
            prProjectID = liID
            Return True
        Else
            Return False
        End If

    End Function

    Public Overrides Sub SelectedItemChanged(voItem As Object)
        ' DirectCast throws if the selected item is not a ProjectTemporaryUserData. The item's
        ' Email selects the user for the edit screen.
        Dim loItem = DirectCast(voItem, ProjectTemporaryUserData)
        Navigator.OnShowProjectSpecificUsersEdit(prProjectID, loItem.Email)
    End Sub

    ''' <summary>
    ''' The base is disposed first, then the commands are dropped.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        Terminate()
    End Sub

End Class
