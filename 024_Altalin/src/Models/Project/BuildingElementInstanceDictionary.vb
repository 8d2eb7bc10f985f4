Imports Altalin.Models.Library
Imports Altalin.Enumerations
Imports Altalin.Utilities
Namespace Models.Project
''' <summary>
''' Contains the result of an instance query
''' </summary>
Public Class BuildingElementInstanceDictionary
    Inherits ModelDictionaryBase
    ''' <summary>
    ''' Holds a reference to the project model
    ''' </summary>
    Private oProjectModel As ProjectModel
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Friend Sub New(ByRef ProjectModel As ProjectModel)
        ' Only stores the model. Unlike the property setter, it neither resolves the context nor
        ' pushes the model to the instances.
        oProjectModel = ProjectModel
    End Sub
    ''' <summary>
    ''' Returns or sets the project model instance
    ''' </summary>
    Friend Property ProjectModel() As ProjectModel
        Get
            ProjectModel = oProjectModel
        End Get
        Set(ByVal Value As ProjectModel)
            oProjectModel = Value
            ' The context is resolved first. Then every instance already held gets the same model,
            ' so later template lookups use it.
            ResolveContext(oProjectModel)
            Dim Instance As BuildingElementInstance
            For Each Instance In Me.Values
                Instance.ProjectModel = oProjectModel
            Next
        End Set
    End Property
    ''' <summary>
    ''' Cloning is not supported; returns Nothing
    ''' </summary>
    Protected Overrides Function GetClone() As Object

    End Function
    ''' <summary>
    ''' Adds an instance to the list
    ''' </summary>
    Public Function Add(ByRef Instance As BuildingElementInstance) As Boolean
        If Instance Is Nothing Then Return False
        ' The template code is the key, so an instance without one is rejected. There is at most
        ' one instance per normalized code; adding another with the same code replaces the earlier
        ' one.
        If Instance.TemplateReference.TemplateCode = "" Then Return False
        ' Create a normalized version of the template code to be used as the key
        Dim NormalizedKey As String = Tools.GetNormalizedKey(Instance.TemplateReference.TemplateCode)
        ' Set the project model
        Instance.ProjectModel = Me.ProjectModel
        ' Replace the entry if the key is already present
        If Dictionary.Contains(NormalizedKey) Then
            Dictionary(NormalizedKey) = Instance
        Else
            Dictionary.Add(NormalizedKey, Instance)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing if Template is Nothing or the new instance cannot be added, for example when
    ''' the template has an empty Code. Child component instances are created only when a project
    ''' model is set; otherwise the instance is returned without children.
    ''' </summary>
    Public Function Add(ByRef Template As BuildingElementTemplate) As BuildingElementInstance
        ' Validate argument
        If Template Is Nothing Then Return Nothing

        ' Create the instance
        Dim Result As New BuildingElementInstance(Template)
        If Not Me.Add(Result) Then
            ' This represents an error
            Return Nothing
        End If

        ' Create non-local instances as defined in the template
        If (ProjectModel IsNot Nothing) Then
            If Template.ContainsChildComponentTemplates Then
                Dim ChildTemplate As ChildComponentTemplate
                Dim ComponentTemplate As ComponentTemplate
                Dim ComponentInstance As ComponentInstance
                For Each ChildTemplate In Template.ChildComponentTemplates.Values
                    ' The child template is resolved through the project model by its component
                    ' code and ID. Children whose template cannot be resolved are skipped without
                    ' an error.
                    ComponentTemplate = ProjectModel.GetComponentTemplate(New TemplateReference(TemplateType.Component, ChildTemplate.ComponentTemplateCode, ChildTemplate.ComponentTemplateID))
                    If ComponentTemplate IsNot Nothing Then
                        ComponentInstance = New ComponentInstance(ComponentTemplate)
                        ' The child dictionary is keyed by template code. If two child templates
                        ' share a component code, only the last one added stays.
                        Result.ChildComponentInstances.Add(ComponentInstance)
                    End If
                Next
            End If
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Removes an entry
    ''' </summary>
    Public Function Remove(ByVal TemplateCode As String) As Boolean
        ' Returns False for Nothing, for an empty code, or for a key that is not present; none of
        ' these throw.
        If TemplateCode Is Nothing Then Return False
        If TemplateCode = "" Then Return False
        
        ' Create a normalized version of the template code to be used as the key
        Dim NormalizedKey As String = Tools.GetNormalizedKey(TemplateCode)
        If Not Dictionary.Contains(NormalizedKey) Then Return False

        ' Remove the member
        Dictionary.Remove(NormalizedKey)

        Return True
    End Function
    ''' <summary>
    ''' Returns an instance given a template code
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal TemplateCode As String) As BuildingElementInstance
        Get
            ' Returns Nothing for Nothing, for an empty code or for a missing key, instead of
            ' throwing.
            If TemplateCode Is Nothing Then Return Nothing
            If TemplateCode = "" Then Return Nothing

            ' Create a normalized version of the template code to be used as the key
            Dim NormalizedKey As String = Tools.GetNormalizedKey(TemplateCode)
            If Dictionary.Contains(NormalizedKey) Then
                Item = CType(Dictionary(NormalizedKey), BuildingElementInstance)
            Else
                Item = Nothing
            End If
        End Get

    End Property
    ''' <summary>
    ''' Returns the interface collection of items
    ''' </summary>
    Public ReadOnly Property Values() As BuildingElementInstanceCollection
        Get
            ' A new snapshot on each call. Later changes to the dictionary are not reflected in a
            ' collection already returned.
            Dim Result As New BuildingElementInstanceCollection
            Dim Element As DictionaryEntry
            For Each Element In CType(Me, IDictionary)
                Result.Add(CType(Element.Value, BuildingElementInstance))
            Next
            Return Result
        End Get
    End Property

End Class
End Namespace
