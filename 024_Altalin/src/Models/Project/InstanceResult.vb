' Carries a single instance as the payload of a Result and reports its kind. Each setter ignores
' Nothing; otherwise it clears all five fields before storing its value, so only the most recently
' assigned instance remains. ComponentInstance and ChildComponentInstance share a type, as do
' ItemInstance and ChildItemInstance. Only the setter used tells InstanceType which kind to
' report.
Namespace Models.Project
Public Class InstanceResult
    Inherits Result
    Public Sub New()
        MyBase.New()
    End Sub
    Public ReadOnly Property InstanceType() As Altalin.Enumerations.TemplateType
        Get
            ' With at most one field set by the setters, this returns that field's kind, or
            ' Unknown when nothing was stored.
            If Not Me.oBuildingElementInstance Is Nothing Then
                Return Enumerations.TemplateType.BuildingElement
            ElseIf Not Me.oComponentInstance Is Nothing Then
                Return Enumerations.TemplateType.Component
            ElseIf Not Me.oItemInstance Is Nothing Then
                Return Enumerations.TemplateType.Item
            ElseIf Not Me.oChildComponentInstance Is Nothing Then
                Return Enumerations.TemplateType.ChildComponent
            ElseIf Not Me.oChildItemInstance Is Nothing Then
                Return Enumerations.TemplateType.ChildItem
            Else
                Return Enumerations.TemplateType.Unknown
            End If
        End Get
    End Property
#Region "Result Payload"
    Private oBuildingElementInstance As BuildingElementInstance
    Private oComponentInstance As ComponentInstance
    Private oItemInstance As ItemInstance
    Private oChildComponentInstance As ComponentInstance
    Private oChildItemInstance As ItemInstance

    Public Property BuildingElementInstance() As BuildingElementInstance
        Set(value As BuildingElementInstance)
            ' Nothing is ignored and does not clear the current payload.
            If Not value Is Nothing Then
                Me.ClearPayload()
                oBuildingElementInstance = value
            End If
        End Set
        Get
            Return oBuildingElementInstance
        End Get
    End Property
    Public Property ComponentInstance() As ComponentInstance
        Set(value As ComponentInstance)
            If Not value Is Nothing Then
                Me.ClearPayload()
                oComponentInstance = value
            End If
        End Set
        Get
            Return oComponentInstance
        End Get
    End Property
    Public Property ItemInstance() As ItemInstance
        Set(value As ItemInstance)
            If Not value Is Nothing Then
                Me.ClearPayload()
                oItemInstance = value
            End If
        End Set
        Get
            Return oItemInstance
        End Get
    End Property
    Public Property ChildComponentInstance() As ComponentInstance
        Set(value As ComponentInstance)
            If Not value Is Nothing Then
                Me.ClearPayload()
                oChildComponentInstance = value
            End If
        End Set
        Get
            Return oChildComponentInstance
        End Get
    End Property
    Public Property ChildItemInstance() As ItemInstance
        Set(value As ItemInstance)
            If Not value Is Nothing Then
                Me.ClearPayload()
                oChildItemInstance = value
            End If
        End Set
        Get
            Return oChildItemInstance
        End Get
    End Property
    ''' <summary>
    ''' Called by every setter before storing. For example, assigning an ItemInstance after a
    ''' BuildingElementInstance leaves only the item.
    ''' </summary>
    Private Sub ClearPayload()
        Me.oBuildingElementInstance = Nothing
        Me.oComponentInstance = Nothing
        Me.oItemInstance = Nothing
        Me.oChildComponentInstance = Nothing
        Me.oChildItemInstance = Nothing
    End Sub
#End Region
End Class
End Namespace
