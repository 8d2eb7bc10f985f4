Imports System.Data.Objects

''' <summary>
''' The Yle entity sets of the production model, read by the admin site (029) through this context; set names match
''' Models/ProductionModel.csdl.
''' </summary>
Partial Public Class ProductionEntities

    Public ReadOnly Property YleLitteranimikkeisto As ObjectSet(Of YleLitteranimikkeisto)
        Get
            If _YleLitteranimikkeisto Is Nothing Then
                _YleLitteranimikkeisto = MyBase.CreateObjectSet(Of YleLitteranimikkeisto)("YleLitteranimikkeisto")
            End If
            Return _YleLitteranimikkeisto
        End Get
    End Property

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

End Class
