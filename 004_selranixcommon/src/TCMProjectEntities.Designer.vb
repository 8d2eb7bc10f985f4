Option Strict Off
Option Explicit On

Imports System
Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses

''' <summary>
''' No Metadata Documentation available.
''' </summary>
Partial Public Class TCMProjectEntities
    Inherits ObjectContext
    
    #Region "Constructors"
    
    '''<summary>
    '''Initializes a new TCMProjectEntities object using the connection string found in the 'TCMProjectEntities' section of the application configuration file.
    '''</summary>
    Public Sub New()
        MyBase.New("name=TCMProjectEntities", "TCMProjectEntities")
        Me.ContextOptions.LazyLoadingEnabled = true
        OnContextCreated()
    End Sub
    
    '''<summary>
    '''Initialize a new TCMProjectEntities object.
    '''</summary>
    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString, "TCMProjectEntities")
        Me.ContextOptions.LazyLoadingEnabled = true
        OnContextCreated()
    End Sub
    
    '''<summary>
    '''Initialize a new TCMProjectEntities object.
    '''</summary>
    Public Sub New(ByVal connection As EntityConnection)
        MyBase.New(connection, "TCMProjectEntities")
        Me.ContextOptions.LazyLoadingEnabled = true
        OnContextCreated()
    End Sub
    
    #End Region
    
    #Region "Partial Methods"
    
    Partial Private Sub OnContextCreated()
    End Sub
    
    #End Region
    
    #Region "ObjectSet Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    Public ReadOnly Property MaaraRivi() As ObjectSet(Of Component)
        Get
            If (Me._MaaraRivi Is Nothing) Then
                Me._MaaraRivi = MyBase.CreateObjectSet(Of Component)("MaaraRivi")
            End If
            Return Me._MaaraRivi
        End Get
    End Property
    Private _MaaraRivi As ObjectSet(Of Component)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    Public ReadOnly Property MRSijainti() As ObjectSet(Of ComponentQuantity)
        Get
            If (Me._MRSijainti Is Nothing) Then
                Me._MRSijainti = MyBase.CreateObjectSet(Of ComponentQuantity)("MRSijainti")
            End If
            Return Me._MRSijainti
        End Get
    End Property
    Private _MRSijainti As ObjectSet(Of ComponentQuantity)
    
    #End Region
    
    #Region "AddTo Methods"
    
    '''<summary>
    '''Deprecated Method for adding a new object to the MaaraRivi EntitySet. Consider using the .Add method of the associated ObjectSet property instead.
    '''</summary>
    Public Sub AddToMaaraRivi(ByVal component As Component)
        MyBase.AddObject("MaaraRivi", component)
    End Sub
    
    '''<summary>
    '''Deprecated Method for adding a new object to the MRSijainti EntitySet. Consider using the .Add method of the associated ObjectSet property instead.
    '''</summary>
    Public Sub AddToMRSijainti(ByVal componentQuantity As ComponentQuantity)
        MyBase.AddObject("MRSijainti", componentQuantity)
    End Sub
    
    #End Region
    
End Class
