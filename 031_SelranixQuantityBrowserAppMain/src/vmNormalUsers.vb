Imports System.Collections.Generic
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Windows.Controls

Public Class vmNormalUsers
    Inherits vmSimpleListingBase


    ''' <summary>
    ''' Passes the view title resource to the base listing class, then builds the breadcrumb command
    ''' so that it exists before any binding reads it.
    ''' </summary>
    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String33, voBApp)
        WireCommands()
    End Sub

    Private Sub WireCommands()
        ' The first breadcrumb always returns to the project list. Its can-execute delegate
        ' returns True unconditionally, unlike the add and edit views, which check whether the
        ' data service allows viewing projects.
        Me._BreadCrumb1Command = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.Navigator.OnShowProjects, _
                                                                            Function() True)
    End Sub

    Private prInitialized As Boolean

    Private Sub Initialize()

        ' Guards against starting a second load. The flag is set only after StartLoading returns
        ' True, so a refused start leaves a later call free to try again.
        If Not prInitialized Then
            Me.BreadCrumb1Text = My.Resources.QMStrings.String32
            If Me.StartLoading Then
                prInitialized = True
                Dim loARipContext As QBProgramAccessContext = Me._BApp.DataWS.CreateProgramAccessConnection()
                Me.DomainDataSource = New System.Windows.Controls.DomainDataSource
                Me.DomainDataSource.DomainContext = loARipContext
                Me.DomainDataSource.QueryName = "GetNormalUsersQuery"
                ' The handler is attached before Load is called. LoadedUsers detaches it again, so
                ' it acts as a one-shot callback for this data source.
                AddHandler Me.DomainDataSource.LoadedData, AddressOf LoadedUsers
                Me.DomainDataSource.Load()
            End If
        End If
    End Sub
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        Initialize()
    End Sub

    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Return True
    End Function
    
    Private Sub LoadedUsers(ByVal sender As Object, ByVal e As System.Windows.Controls.LoadedDataEventArgs)
        ' Detaching first and calling CompleteLoading on both success and error pairs each
        ' StartLoading in Initialize with exactly one completion.
        RemoveHandler Me.DomainDataSource.LoadedData, AddressOf LoadedUsers
        Me.CompleteLoading()
        If e.HasError Then
            Me.HandleError(e.Error, "Users")
            e.MarkErrorAsHandled()
        End If
    End Sub

    Private _DomainDataSource As System.Windows.Controls.DomainDataSource
    Public Overrides Property DomainDataSource() As System.Windows.Controls.DomainDataSource
        Get
            Return _DomainDataSource
        End Get
        Set(ByVal value As System.Windows.Controls.DomainDataSource)
            ' Notifies only when a different instance is assigned, so reassigning the same source
            ' raises no change event.
            If _DomainDataSource IsNot value Then
                _DomainDataSource = value
                Me.NotifyPropertyChanged("DomainDataSource")
            End If
        End Set
    End Property

    Public Overrides Sub SelectedItemChanged(ByVal voItem As Object)
        ' The bound item must be NormalUserData, or CType throws. Selecting a row goes straight to
        ' the delete view for that user's ID.
        Dim loUser As NormalUserData = CType(voItem, NormalUserData)
        Me.Navigator.OnShowNormalUserDelete(loUser.UserID)
    End Sub

End Class
