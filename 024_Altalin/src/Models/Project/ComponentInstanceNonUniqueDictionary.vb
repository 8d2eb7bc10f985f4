Imports Altalin.Models.Library
Namespace Models.Project
''' <summary>
''' I'm ashemed. At the initial design phase of the datamodel I decided to set unique keys to the
''' component instances. The original notion was that if a component instance is mentioned more than once
''' in a list of comonent template references, it is not needed to be mentioned more than once.
''' However, in the same list there is also the set-quantity option that generates a unique component
''' instance. Then realist situations have shown that it is necessary to keep double component instances i.e.
''' if a kit comes in two different packages then it cannot be mentioned as a single component instance. The
''' current database definition supports multiple occurences of the same component template in the same
''' building element.
''' </summary>
''' <remarks>
''' The decision was made to give up the notion and replace the old unique feature with a new one: If there are
''' two references in the list, then the second one will override the first one. However TemplateCode is a
''' poor discriminator because it is not unique among templates. The new design for the dictionary indexes
''' the instances in the dictionary by templateId which is the mandatory unique identifier.
''' </remarks>
Public Class ComponentInstanceNonUniqueDictionary
    Inherits ModelDictionaryBase
    ''' <summary>
    ''' Holds a reference to the parent instance.
    ''' </summary>
    ''' <remarks>
    ''' It is not obvious how to use the IsReadOnly at this level. The isolated Model CAN contain instances without
    ''' parent instances
    ''' </remarks>
    Private oParentInstance As Instance
    ''' <summary>
    ''' Holds a reference to the project model
    ''' </summary>
    Private oParentProjectModel As ProjectModel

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
        oParentProjectModel = ProjectModel
    End Sub
    ''' <summary>
    ''' Returns or sets the project model instance
    ''' </summary>
    Friend Property ProjectModel() As ProjectModel
        Get
            ProjectModel = oParentProjectModel
        End Get
        Set(ByVal Value As ProjectModel)
            oParentProjectModel = Value
            ' The context is resolved first. Then each held instance gets the same model.
            ResolveContext(oParentProjectModel)
            Dim ComponentInstance As ComponentInstance
            For Each ComponentInstance In Me.Values
                ComponentInstance.ProjectModel = oParentProjectModel
            Next
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets the parent instance for the dictionary
    ''' </summary>
    Friend Property ParentInstance() As Instance
        Get
            Return oParentInstance
        End Get
        Set(ByVal Value As Instance)
            ' Once the dictionary is read-only, assignments are silently ignored and the current
            ' parent stays.
            If IsReadOnly = True Then Return
            oParentInstance = Value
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
    Public Function Add(ByRef Instance As ComponentInstance) As Boolean
        If Instance Is Nothing Then Return False
        ' The key comes from the resolved Template, not from TemplateReference. In Model or
        ' Managed context it depends on the instance's project model; otherwise it depends on the
        ' cached template. Two instances with the same template code but different template IDs
        ' are kept as separate entries.
        If Instance.Template.ID = "" Then Return False
        ' Use the template ID as the key
        Dim normalizedKey As String = Instance.Template.ID.Trim.ToUpper
        ' Replace the entry if the key is already present
        If Dictionary.Contains(normalizedKey) Then
            ' Adding a second instance with the same template ID replaces the first, so the last
            ' one wins.
            Dictionary(normalizedKey) = Instance
        Else
            Dictionary.Add(normalizedKey, Instance)
        End If
        ' The parent is copied when the instance is added. An instance added before ParentInstance
        ' is set gets Nothing.
        Instance.ParentInstance = ParentInstance
        Return True
    End Function
    ''' <summary>
    ''' Removes an entry
    ''' </summary>
    Public Function Remove(ByVal TemplateId As String) As Boolean
        ' Nothing also passes this test, so Trim is never called on Nothing.
        If TemplateId = "" Then Return False

        ' Make sure that is a valid key
        If Not Dictionary.Contains(TemplateId.Trim.ToUpper) Then Return False

        ' Remove the member
        Dictionary.Remove(TemplateId.Trim.ToUpper)

        Return True
    End Function
    ''' <summary>
    ''' Returns an instance given a template ID
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal TemplateId As String) As ComponentInstance
        Get
            ' Returns Nothing for Nothing, for an empty ID or for a missing key, instead of
            ' throwing.
            If TemplateId = "" Then Return Nothing

            If Dictionary.Contains(TemplateId.Trim.ToUpper) Then
                Item = CType(Dictionary(TemplateId.Trim.ToUpper), ComponentInstance)
            Else
                Item = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns a value indicating that a given instance is referenced by the dictionary
    ''' </summary>
    Public ReadOnly Property Contains(ByVal Instance As ComponentInstance) As Boolean
        Get
            If Instance Is Nothing Then Return False
            Return MyBase.ContainsKey(Instance.Template.ID)
        End Get

    End Property
    ''' <summary>
    ''' Returns the interface collection of items
    ''' </summary>
    Public ReadOnly Property Values() As ComponentInstanceCollection
        Get
            ' A new snapshot on each call. Later changes are not reflected in a collection already
            ' returned.
            Dim Result As New ComponentInstanceCollection
            Dim Element As DictionaryEntry
            For Each Element In CType(Me, IDictionary)
                Result.Add(CType(Element.Value, ComponentInstance))
            Next
            Return Result
        End Get
    End Property

End Class
End Namespace
