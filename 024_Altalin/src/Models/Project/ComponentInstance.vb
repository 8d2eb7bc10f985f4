Imports Altalin.Models.Library
Imports Altalin.Enumerations
Namespace Models.Project
''' <summary>
''' Represents a component instance in the project
''' </summary>
Public Class ComponentInstance
    Inherits Instance
    ''' <summary>
    ''' Used to cache the reference to a shared component template
    ''' </summary>
    Private oComponentTemplate As ComponentTemplate
    ''' <summary>
    ''' Creates a new instance of a component
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Initializes a new instance of a component based on the template given
    ''' </summary>
    Public Sub New(ByRef ComponentTemplate As ComponentTemplate)
        ' ComponentTemplate must not be Nothing. Its ID and Code are copied into
        ' TemplateReference; the template itself is not cached.
        Me.TemplateReference.Type = TemplateType.Component
        Me.TemplateReference.TemplateID = ComponentTemplate.ID
        Me.TemplateReference.TemplateCode = ComponentTemplate.Code
    End Sub

    ''' <summary>
    ''' Builds the reference from the child template's component code and ID without resolving the
    ''' component template. Template stays Nothing until it is resolved through a project model or
    ''' set.
    ''' </summary>
    Public Sub New(ByRef ChildComponentTemplate As ChildComponentTemplate)
        Me.TemplateReference.Type = TemplateType.Component
        Me.TemplateReference.TemplateID = ChildComponentTemplate.ComponentTemplateID
        Me.TemplateReference.TemplateCode = ChildComponentTemplate.ComponentTemplateCode
    End Sub

    Protected Overrides Sub PropagateReadOnly(ByVal Value As Boolean)

    End Sub

    Public ReadOnly Property ContainsChildItemInstances As Boolean
        Get
            ' False for a new instance, because the field initializer creates an empty dictionary.
            Return oChildÏtemInstances.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Contains a list of item instances on which this instance depends
    ''' </summary>
    Private oChildÏtemInstances As ItemInstanceDictionary = New ItemInstanceDictionary
    ''' <summary>
    ''' Holds the list of child item instances
    ''' </summary>
    Public Property ChildItemInstances() As ItemInstanceDictionary
        Get
            Return Me.oChildÏtemInstances
        End Get
        Set(value As ItemInstanceDictionary)
            If value Is Nothing Then Return
            ' Nothing is ignored. A replacement dictionary gets this instance's project model.
            oChildÏtemInstances = value

            ' Kick in the propagations
            oChildÏtemInstances.ProjectModel = Me.ProjectModel
        End Set
    End Property
    ''' <summary>
    ''' Returns the template that the instance depends on
    ''' </summary>
    ''' <remarks>
    ''' The implementaiton resolves the context of the instance and returns the template associated with it.
    ''' </remarks>
    Public Property Template() As ComponentTemplate
        Get
            Dim Result As ComponentTemplate = Nothing
            ' In Model or Managed context the template comes from the project model. It falls back
            ' to the cached field when there is no model or the lookup returns Nothing.
            If Context = ModelContext.Model Or Context = ModelContext.Managed Then
                ' Depending on context, lets try to resolve the component templates
                If ProjectModel IsNot Nothing Then Result = ProjectModel.GetComponentTemplate(Me.TemplateReference)
            End If
            If Result Is Nothing Then
                Return Me.oComponentTemplate
            Else
                Return Result
            End If
        End Get
        Set(ByVal Value As ComponentTemplate)
            ' In Model or Managed context the assignment is silently ignored, because the getter
            ' resolves the template from the project model.
            If Context <> ModelContext.Model And Context <> ModelContext.Managed Then
                oComponentTemplate = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Called to trigger the propagation of a shared project model across aggregated objects
    ''' </summary>
    Friend Overrides Sub PropagateProjectModel()

    End Sub
End Class
End Namespace
