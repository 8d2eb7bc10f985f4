Imports System.Data.Objects

''' <summary>
''' Context for the production model, with one cached ObjectSet and one AddTo method per entity set.
''' Every set name given as a string here must match an entity set in the model, or the lookup fails
''' at run time.
''' </summary>
Partial Public Class ProductionEntities
    Inherits ObjectContext

    Public Sub New()
        ' The "name=" form makes the base class read the connection string of that name from the
        ' application config file. The second argument is the default container name, which must
        ' match the model's container for the set names below to resolve.
        MyBase.New("name=ProductionEntities", "ProductionEntities")
        ' Each constructor sets this, so every context lazy-loads related objects. Each first
        ' access runs its own query and needs this context still undisposed.
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Public Sub New(connectionString As String)
        ' Accepts either a full entity connection string or a "name=" reference to one in the
        ' config file.
        MyBase.New(connectionString, "ProductionEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Public Sub New(connection As System.Data.EntityClient.EntityConnection)
        ' Uses the same container name as the other constructors, so the same set names resolve.
        MyBase.New(connection, "ProductionEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Public ReadOnly Property ZalrorioLitteranimikkeisto As ObjectSet(Of ZalrorioLitteranimikkeisto)
        Get
            If _ZalrorioLitteranimikkeisto Is Nothing Then
                ' Created on first access and then reused for the life of this context. The other
                ' set properties follow the same pattern.
                _ZalrorioLitteranimikkeisto = MyBase.CreateObjectSet(Of ZalrorioLitteranimikkeisto)("ZalrorioLitteranimikkeisto")
            End If
            Return _ZalrorioLitteranimikkeisto
        End Get
    End Property

    Private _ZalrorioLitteranimikkeisto As ObjectSet(Of ZalrorioLitteranimikkeisto)

    Public ReadOnly Property ZalrorioLitterarivi As ObjectSet(Of ZalrorioLitterarivi)
        Get
            If _ZalrorioLitterarivi Is Nothing Then
                _ZalrorioLitterarivi = MyBase.CreateObjectSet(Of ZalrorioLitterarivi)("ZalrorioLitterarivi")
            End If
            Return _ZalrorioLitterarivi
        End Get
    End Property

    Private _ZalrorioLitterarivi As ObjectSet(Of ZalrorioLitterarivi)

    Public ReadOnly Property ZalrorioNimikkeisto As ObjectSet(Of ZalrorioNimikkeisto)
        Get
            If _ZalrorioNimikkeisto Is Nothing Then
                _ZalrorioNimikkeisto = MyBase.CreateObjectSet(Of ZalrorioNimikkeisto)("ZalrorioNimikkeisto")
            End If
            Return _ZalrorioNimikkeisto
        End Get
    End Property

    Private _ZalrorioNimikkeisto As ObjectSet(Of ZalrorioNimikkeisto)

    Public ReadOnly Property ZalrorioSaannosto As ObjectSet(Of ZalrorioSaannosto)
        Get
            If _ZalrorioSaannosto Is Nothing Then
                _ZalrorioSaannosto = MyBase.CreateObjectSet(Of ZalrorioSaannosto)("ZalrorioSaannosto")
            End If
            Return _ZalrorioSaannosto
        End Get
    End Property

    Private _ZalrorioSaannosto As ObjectSet(Of ZalrorioSaannosto)

    Public ReadOnly Property ZalrorioSaannostorivi As ObjectSet(Of ZalrorioSaannostorivi)
        Get
            If _ZalrorioSaannostorivi Is Nothing Then
                _ZalrorioSaannostorivi = MyBase.CreateObjectSet(Of ZalrorioSaannostorivi)("ZalrorioSaannostorivi")
            End If
            Return _ZalrorioSaannostorivi
        End Get
    End Property

    Private _ZalrorioSaannostorivi As ObjectSet(Of ZalrorioSaannostorivi)

    Public ReadOnly Property ZalrorioResourceTitle As ObjectSet(Of ZalrorioResourceTitle)
        Get
            If _ZalrorioResourceTitle Is Nothing Then
                _ZalrorioResourceTitle = MyBase.CreateObjectSet(Of ZalrorioResourceTitle)("ZalrorioResourceTitle")
            End If
            Return _ZalrorioResourceTitle
        End Get
    End Property

    Private _ZalrorioResourceTitle As ObjectSet(Of ZalrorioResourceTitle)

    Public ReadOnly Property ZalrorioResponsibilityTitle As ObjectSet(Of ZalrorioResponsibilityTitle)
        Get
            If _ZalrorioResponsibilityTitle Is Nothing Then
                _ZalrorioResponsibilityTitle = MyBase.CreateObjectSet(Of ZalrorioResponsibilityTitle)("ZalrorioResponsibilityTitle")
            End If
            Return _ZalrorioResponsibilityTitle
        End Get
    End Property

    Private _ZalrorioResponsibilityTitle As ObjectSet(Of ZalrorioResponsibilityTitle)

    Public ReadOnly Property ZalrorioProcurementType As ObjectSet(Of ZalrorioProcurementType)
        Get
            If _ZalrorioProcurementType Is Nothing Then
                _ZalrorioProcurementType = MyBase.CreateObjectSet(Of ZalrorioProcurementType)("ZalrorioProcurementType")
            End If
            Return _ZalrorioProcurementType
        End Get
    End Property

    Private _ZalrorioProcurementType As ObjectSet(Of ZalrorioProcurementType)

    Public ReadOnly Property ZalrorioWorkingGroup As ObjectSet(Of ZalrorioWorkingGroup)
        Get
            If _ZalrorioWorkingGroup Is Nothing Then
                _ZalrorioWorkingGroup = MyBase.CreateObjectSet(Of ZalrorioWorkingGroup)("ZalrorioWorkingGroup")
            End If
            Return _ZalrorioWorkingGroup
        End Get
    End Property

    Private _ZalrorioWorkingGroup As ObjectSet(Of ZalrorioWorkingGroup)

    Public Sub AddToZalrorioLitteranimikkeisto(ByVal zalrorioLitteranimikkeisto As ZalrorioLitteranimikkeisto)
        ' Puts the entity in the Added state under this set. Nothing reaches the database until
        ' SaveChanges is called on this context.
        MyBase.AddObject("ZalrorioLitteranimikkeisto", zalrorioLitteranimikkeisto)
    End Sub

    Public Sub AddToZalrorioLitterarivi(ByVal zalrorioLitterarivi As ZalrorioLitterarivi)
        MyBase.AddObject("ZalrorioLitterarivi", zalrorioLitterarivi)
    End Sub

    Public Sub AddToZalrorioNimikkeisto(ByVal zalrorioNimikkeisto As ZalrorioNimikkeisto)
        MyBase.AddObject("ZalrorioNimikkeisto", zalrorioNimikkeisto)
    End Sub

    Public Sub AddToZalrorioSaannosto(ByVal zalrorioSaannosto As ZalrorioSaannosto)
        MyBase.AddObject("ZalrorioSaannosto", zalrorioSaannosto)
    End Sub

    Public Sub AddToZalrorioSaannostorivi(ByVal zalrorioSaannostorivi As ZalrorioSaannostorivi)
        MyBase.AddObject("ZalrorioSaannostorivi", zalrorioSaannostorivi)
    End Sub

    Public Sub AddToZalrorioResourceTitle(ByVal zalrorioResourceTitle As ZalrorioResourceTitle)
        MyBase.AddObject("ZalrorioResourceTitle", zalrorioResourceTitle)
    End Sub

    Public Sub AddToZalrorioResponsibilityTitle(ByVal zalrorioResponsibilityTitle As ZalrorioResponsibilityTitle)
        MyBase.AddObject("ZalrorioResponsibilityTitle", zalrorioResponsibilityTitle)
    End Sub

    Public Sub AddToZalrorioProcurementType(ByVal zalrorioProcurementType As ZalrorioProcurementType)
        MyBase.AddObject("ZalrorioProcurementType", zalrorioProcurementType)
    End Sub

    Public Sub AddToZalrorioWorkingGroup(ByVal zalrorioWorkingGroup As ZalrorioWorkingGroup)
        MyBase.AddObject("ZalrorioWorkingGroup", zalrorioWorkingGroup)
    End Sub

End Class
