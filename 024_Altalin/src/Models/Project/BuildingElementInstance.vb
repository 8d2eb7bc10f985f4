Imports Altalin.Models.Library
Imports Altalin.Enumerations
Namespace Models.Project
''' <summary>
''' Represents an instance of a building element
''' </summary>
Public Class BuildingElementInstance
    Inherits Instance
    ''' <summary>
    ''' Used to cache the reference to a shared template
    ''' </summary>
    Private oBuildingElementTemplate As BuildingElementTemplate
    ''' <summary>
    ''' The field initializer has already created the child dictionary when this body runs. Setting
    ''' the parent here makes every child added later point back to this element.
    ''' </summary>
    Public Sub New()
        oChildComponentInstances.ParentInstance = Me
    End Sub
    ''' <summary>
    ''' BuildingElementTemplate must not be Nothing. Only its ID and Code are copied into
    ''' TemplateReference; the template itself is not cached.
    ''' </summary>
    Public Sub New(ByRef BuildingElementTemplate As BuildingElementTemplate)
        oChildComponentInstances.ParentInstance = Me
        Me.TemplateReference.Type = TemplateType.BuildingElement
        Me.TemplateReference.TemplateID = BuildingElementTemplate.ID
        Me.TemplateReference.TemplateCode = BuildingElementTemplate.Code
    End Sub
    Protected Overrides Sub PropagateReadOnly(ByVal Value As Boolean)
        ' Decides from IsReadOnly rather than from Value. The children are locked and unlocked
        ' with this instance's own sLockKey, so their state follows the parent's.
        If Me.IsReadOnly Then
            ' Propagate the lock
            Me.oChildComponentInstances.Lock(Me.sLockKey)
        Else
            ' Progate the unlock
            oChildComponentInstances.Unlock(Me.sLockKey)
        End If
    End Sub

    Public ReadOnly Property ContainsChildComponentInstances As Boolean
        Get
            Return oChildComponentInstances.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' A dictionary of non local instances associated with this instance. The Model is responsible to set them according
    ''' to business rules.
    ''' </summary>
    Private oChildComponentInstances As ComponentInstanceDictionary = New ComponentInstanceDictionary
    ''' <summary>
    ''' Gets or sets a reference to a list of non local instances associated with this instance
    ''' </summary>
    Public Property ChildComponentInstances() As ComponentInstanceDictionary
        Get
            Return oChildComponentInstances
        End Get
        Set(ByVal Value As ComponentInstanceDictionary)
            If Value Is Nothing Then Return
            ' Nothing is ignored. A replacement dictionary gets this instance's project model, so
            ' its instances resolve templates against the same model.
            oChildComponentInstances = Value

            ' Kick in the propagations
            oChildComponentInstances.ProjectModel = Me.ProjectModel
        End Set
    End Property

    ''' <summary>
    ''' Returns the template that the instance depends on
    ''' </summary>
    ''' <remarks>
    ''' The implementaiton resolves the context of the instance and returns the template associated with it.
    ''' </remarks>
    Public Property Template() As BuildingElementTemplate
        Get
            Dim Result As BuildingElementTemplate = Nothing
            ' In Model or Managed context the template comes from the project model. It falls back
            ' to the cached field when there is no model or the lookup returns Nothing.
            If Context = ModelContext.Model Or Context = ModelContext.Managed Then
                ' Depending on context, lets try to resolve the component templates
                If ProjectModel IsNot Nothing Then Result = ProjectModel.GetBuildingElementTemplate(Me.TemplateReference)
            End If
            If Result Is Nothing Then
                Return Me.oBuildingElementTemplate
            Else
                Return Result
            End If
        End Get
        Set(ByVal Value As BuildingElementTemplate)
            ' In Model or Managed context the assignment is silently ignored, because the getter
            ' resolves the template from the project model.
            If Context <> ModelContext.Model And Context <> ModelContext.Managed Then
                oBuildingElementTemplate = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Called to trigger the propagation of a shared project model across aggregated objects
    ''' </summary>
    Friend Overrides Sub PropagateProjectModel()
        ' Children receive the model whenever this instance's model is propagated, keeping the
        ' whole tree on one model.
        oChildComponentInstances.ProjectModel = Me.ProjectModel
    End Sub
End Class
End Namespace
