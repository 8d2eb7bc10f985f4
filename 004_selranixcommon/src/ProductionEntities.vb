' Exposes a group of entity tables through an Entity Framework ObjectContext whose default entity
' container is "ProductionEntities". Each constructor picks a connection source and turns on lazy
' loading, so related entities load on first navigation while the context is still open. Each
' ObjectSet property creates its set on first read and caches it in a private field, so later
' reads on the same context return the same instance. The AddTo methods queue new entities under
' the matching entity set name, and nothing reaches the database until SaveChanges is called on
' the context.
Imports System.Data.Objects

Public Class ProductionEntities
    Inherits ObjectContext

    ''' <summary>
    ''' Resolves the connection string named ProductionEntities from the application configuration,
    ''' so that entry must exist for this constructor to work.
    ''' </summary>
    Public Sub New()
        MyBase.New("name=ProductionEntities", "ProductionEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    ''' <summary>
    ''' Accepts either a full entity connection string or a "name=" reference; the second argument
    ''' fixes the default container so bare set names such as "YleNimikkeisto" resolve without a
    ''' container prefix.
    ''' </summary>
    Public Sub New(connectionString As String)
        MyBase.New(connectionString, "ProductionEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    ''' <summary>
    ''' Builds on an EntityConnection supplied by the caller, which allows one connection to be
    ''' reused; lazy loading is set here too so all three constructors behave alike.
    ''' </summary>
    Public Sub New(connection As System.Data.EntityClient.EntityConnection)
        MyBase.New(connection, "ProductionEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Public ReadOnly Property YleLitteranimikkeisto As ObjectSet(Of YleLitteranimikkeisto)
        Get
            ' The Nothing check means the set is created once per context instance; the string
            ' given to CreateObjectSet must equal the entity set name in the model, or the call
            ' throws.
            If _YleLitteranimikkeisto Is Nothing Then
                _YleLitteranimikkeisto = MyBase.CreateObjectSet(Of YleLitteranimikkeisto)("YleLitteranimikkeisto")
            End If
            Return _YleLitteranimikkeisto
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until the property above is first read.
    ''' </summary>
    Private _YleLitteranimikkeisto As ObjectSet(Of YleLitteranimikkeisto)

    Public ReadOnly Property YleLitterarivi As ObjectSet(Of YleLitterarivi)
        Get
            If _YleLitterarivi Is Nothing Then
                _YleLitterarivi = MyBase.CreateObjectSet(Of YleLitterarivi)("YleLitterarivi")
            End If
            Return _YleLitterarivi
        End Get
    End Property

    Private _YleLitterarivi As ObjectSet(Of YleLitterarivi)

    Public ReadOnly Property YleNimikkeisto As ObjectSet(Of YleNimikkeisto)
        Get
            If _YleNimikkeisto Is Nothing Then
                _YleNimikkeisto = MyBase.CreateObjectSet(Of YleNimikkeisto)("YleNimikkeisto")
            End If
            Return _YleNimikkeisto
        End Get
    End Property

    Private _YleNimikkeisto As ObjectSet(Of YleNimikkeisto)

    Public ReadOnly Property YleSaannosto As ObjectSet(Of YleSaannosto)
        Get
            If _YleSaannosto Is Nothing Then
                _YleSaannosto = MyBase.CreateObjectSet(Of YleSaannosto)("YleSaannosto")
            End If
            Return _YleSaannosto
        End Get
    End Property

    Private _YleSaannosto As ObjectSet(Of YleSaannosto)

    Public ReadOnly Property YleSaannostorivi As ObjectSet(Of YleSaannostorivi)
        Get
            If _YleSaannostorivi Is Nothing Then
                _YleSaannostorivi = MyBase.CreateObjectSet(Of YleSaannostorivi)("YleSaannostorivi")
            End If
            Return _YleSaannostorivi
        End Get
    End Property

    Private _YleSaannostorivi As ObjectSet(Of YleSaannostorivi)

    ''' <summary>
    ''' Follows the same create-once pattern as the sets above; only the entity type and set name
    ''' differ.
    ''' </summary>
    Public ReadOnly Property YleResourceTitle As ObjectSet(Of YleResourceTitle)
        Get
            If _YleResourceTitle Is Nothing Then
                _YleResourceTitle = MyBase.CreateObjectSet(Of YleResourceTitle)("YleResourceTitle")
            End If
            Return _YleResourceTitle
        End Get
    End Property

    Private _YleResourceTitle As ObjectSet(Of YleResourceTitle)

    Public ReadOnly Property YleResponsibilityTitle As ObjectSet(Of YleResponsibilityTitle)
        Get
            If _YleResponsibilityTitle Is Nothing Then
                _YleResponsibilityTitle = MyBase.CreateObjectSet(Of YleResponsibilityTitle)("YleResponsibilityTitle")
            End If
            Return _YleResponsibilityTitle
        End Get
    End Property

    Private _YleResponsibilityTitle As ObjectSet(Of YleResponsibilityTitle)

    Public ReadOnly Property YleProcurementType As ObjectSet(Of YleProcurementType)
        Get
            If _YleProcurementType Is Nothing Then
                _YleProcurementType = MyBase.CreateObjectSet(Of YleProcurementType)("YleProcurementType")
            End If
            Return _YleProcurementType
        End Get
    End Property

    Private _YleProcurementType As ObjectSet(Of YleProcurementType)

    Public ReadOnly Property YleWorkingGroup As ObjectSet(Of YleWorkingGroup)
        Get
            If _YleWorkingGroup Is Nothing Then
                _YleWorkingGroup = MyBase.CreateObjectSet(Of YleWorkingGroup)("YleWorkingGroup")
            End If
            Return _YleWorkingGroup
        End Get
    End Property

    Private _YleWorkingGroup As ObjectSet(Of YleWorkingGroup)

    ''' <summary>
    ''' AddObject marks the entity as Added under this set name, and the row is inserted on the next
    ''' SaveChanges; the same result comes from calling AddObject on the YleLitteranimikkeisto
    ''' property's set.
    ''' </summary>
    Public Sub AddToYleLitteranimikkeisto(ByVal yleLitteranimikkeisto As YleLitteranimikkeisto)
        MyBase.AddObject("YleLitteranimikkeisto", yleLitteranimikkeisto)
    End Sub

    Public Sub AddToYleLitterarivi(ByVal yleLitterarivi As YleLitterarivi)
        MyBase.AddObject("YleLitterarivi", yleLitterarivi)
    End Sub

    Public Sub AddToYleNimikkeisto(ByVal yleNimikkeisto As YleNimikkeisto)
        MyBase.AddObject("YleNimikkeisto", yleNimikkeisto)
    End Sub

    Public Sub AddToYleSaannosto(ByVal yleSaannosto As YleSaannosto)
        MyBase.AddObject("YleSaannosto", yleSaannosto)
    End Sub

    Public Sub AddToYleSaannostorivi(ByVal yleSaannostorivi As YleSaannostorivi)
        MyBase.AddObject("YleSaannostorivi", yleSaannostorivi)
    End Sub

    Public Sub AddToYleResourceTitle(ByVal yleResourceTitle As YleResourceTitle)
        MyBase.AddObject("YleResourceTitle", yleResourceTitle)
    End Sub

    Public Sub AddToYleResponsibilityTitle(ByVal yleResponsibilityTitle As YleResponsibilityTitle)
        MyBase.AddObject("YleResponsibilityTitle", yleResponsibilityTitle)
    End Sub

    Public Sub AddToYleProcurementType(ByVal yleProcurementType As YleProcurementType)
        MyBase.AddObject("YleProcurementType", yleProcurementType)
    End Sub

    ''' <summary>
    ''' The set name string here must stay identical to the one used by the YleWorkingGroup
    ''' property, or the entity is tracked under a different set.
    ''' </summary>
    Public Sub AddToYleWorkingGroup(ByVal yleWorkingGroup As YleWorkingGroup)
        MyBase.AddObject("YleWorkingGroup", yleWorkingGroup)
    End Sub

End Class
