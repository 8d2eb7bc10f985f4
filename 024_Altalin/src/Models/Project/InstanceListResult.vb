' Carries one list of instances or tasks as the payload of a Result, and reports which kind it
' holds. Each setter ignores Nothing; otherwise it clears every payload field before storing its
' own value. At most one list is therefore set at a time, and assigning a new one drops the
' previous one. ComponentInstanceList and ChildComponentInstanceList share a type, as do
' ItemInstanceList and ChildItemInstanceList, so only the setter used decides whether the payload
' counts as a child list.
Namespace Models.Project
Public Class InstanceListResult
    Inherits Result
    Public Sub New()
        MyBase.New()
    End Sub
    Public ReadOnly Property InstanceType() As Altalin.Enumerations.TemplateType
        Get
            ' The setters keep at most one field set, so exactly one branch matches. Unknown is
            ' returned only when nothing has been stored.
            If Not Me.oBuildingElementInstanceList Is Nothing Then
                Return Enumerations.TemplateType.BuildingElement
            ElseIf Not Me.oComponentInstanceList Is Nothing Then
                Return Enumerations.TemplateType.Component
            ElseIf Not Me.oItemInstanceList Is Nothing Then
                Return Enumerations.TemplateType.Item
            ElseIf Not Me.oChildComponentInstanceList Is Nothing Then
                Return Enumerations.TemplateType.ChildComponent
            ElseIf Not Me.oChildItemInstanceList Is Nothing Then
                Return Enumerations.TemplateType.ChildItem
            ElseIf Not Me._BudgetTaskList Is Nothing Then
                Return Enumerations.TemplateType.BudgetTask
            ElseIf Not Me._ProcurementTaskList Is Nothing Then
                Return Enumerations.TemplateType.ProcurementTask
            ElseIf Not Me._GenericTaskAssignmentList Is Nothing Then
                Return Enumerations.TemplateType.GenericTaskAssignment
            Else
                Return Enumerations.TemplateType.Unknown
            End If
        End Get
    End Property
#Region "Result Payload"
    Private oBuildingElementInstanceList As BuildingElementInstanceDictionary
    Private oComponentInstanceList As ComponentInstanceDictionary
    Private oItemInstanceList As ItemInstanceDictionary
    Private oChildComponentInstanceList As ComponentInstanceDictionary
    Private oChildItemInstanceList As ItemInstanceDictionary
    Private _BudgetTaskList As BudgetTaskDictionary
    Private _ProcurementTaskList As ProcurementTaskDictionary
    Private _GenericTaskAssignmentList As GenericTaskAssignmentDictionary

    Public Property BuildingElementInstanceList() As BuildingElementInstanceDictionary
        Set(value As BuildingElementInstanceDictionary)
            ' Passing Nothing is ignored rather than clearing, so a setter cannot empty the
            ' payload. A non-Nothing value first wipes all the other lists.
            If Not value Is Nothing Then
                Me.ClearPayload()
                oBuildingElementInstanceList = value
            End If
        End Set
        Get
            Return oBuildingElementInstanceList
        End Get
    End Property
    Public Property ComponentInstanceList() As ComponentInstanceDictionary
        Set(value As ComponentInstanceDictionary)
            If Not value Is Nothing Then
                Me.ClearPayload()
                oComponentInstanceList = value
            End If
        End Set
        Get
            Return oComponentInstanceList
        End Get
    End Property
    Public Property ItemInstanceList() As ItemInstanceDictionary
        Set(value As ItemInstanceDictionary)
            If Not value Is Nothing Then
                Me.ClearPayload()
                oItemInstanceList = value
            End If
        End Set
        Get
            Return oItemInstanceList
        End Get
    End Property
    Public Property ChildComponentInstanceList() As ComponentInstanceDictionary
        Set(value As ComponentInstanceDictionary)
            If Not value Is Nothing Then
                ' Same dictionary type as ComponentInstanceList but kept in its own field, so
                ' InstanceType reports ChildComponent instead of Component.
                Me.ClearPayload()
                oChildComponentInstanceList = value
            End If
        End Set
        Get
            Return oChildComponentInstanceList
        End Get
    End Property
    Public Property ChildItemInstanceList() As ItemInstanceDictionary
        Set(value As ItemInstanceDictionary)
            ' Same dictionary type as ItemInstanceList but kept in its own field, so InstanceType
            ' reports ChildItem.
            If Not value Is Nothing Then
                Me.ClearPayload()
                oChildItemInstanceList = value
            End If
        End Set
        Get
            Return oChildItemInstanceList
        End Get
    End Property
    Public Property BudgetTaskList() As BudgetTaskDictionary
        Set(value As BudgetTaskDictionary)
            If Not value Is Nothing Then
                Me.ClearPayload()
                Me._BudgetTaskList = value
            End If
        End Set
        Get
            Return _BudgetTaskList
        End Get
    End Property
    Public Property ProcurementTaskList() As ProcurementTaskDictionary
        Set(value As ProcurementTaskDictionary)
            If Not value Is Nothing Then
                Me.ClearPayload()
                _ProcurementTaskList = value
            End If
        End Set
        Get
            Return Me._ProcurementTaskList
        End Get
    End Property
    Public Property GenericTaskAssignmentList() As GenericTaskAssignmentDictionary
        Set(value As GenericTaskAssignmentDictionary)
            If Not value Is Nothing Then
                Me.ClearPayload()
                Me._GenericTaskAssignmentList = value
            End If
        End Set
        Get
            Return Me._GenericTaskAssignmentList
        End Get
    End Property
    ''' <summary>
    ''' Resets all eight payload fields. Every setter runs it before storing, which keeps the
    ''' one-payload rule that InstanceType depends on.
    ''' </summary>
    Private Sub ClearPayload()
        Me.oBuildingElementInstanceList = Nothing
        Me.oComponentInstanceList = Nothing
        Me.oItemInstanceList = Nothing
        Me.oChildComponentInstanceList = Nothing
        Me.oChildItemInstanceList = Nothing
        Me._BudgetTaskList = Nothing
        Me._ProcurementTaskList = Nothing
        Me._GenericTaskAssignmentList = Nothing
    End Sub
#End Region
End Class
End Namespace
