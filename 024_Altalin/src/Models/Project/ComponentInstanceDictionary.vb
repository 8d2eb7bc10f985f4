Imports Altalin.Models.Library
Namespace Models.Project
''' <summary>
''' Contains the result of an instance query
''' </summary>
Public Class ComponentInstanceDictionary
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
        ' The key is the template code trimmed and upper-cased, so " ab1 " and "AB1" share one
        ' entry. The last instance added for a code replaces the earlier one.
        Dim NormalizedKey As String
        If Instance Is Nothing Then Return False
        ' In VB a Nothing string compares equal to "", so an instance whose code is Nothing is
        ' also rejected.
        If Instance.TemplateReference.TemplateCode = "" Then Return False
        ' Create a normalized version of the template code to be used as the key
        NormalizedKey = Instance.TemplateReference.TemplateCode.Trim.ToUpper
        ' Replace the entry if the key is already present
        If Dictionary.Contains(NormalizedKey) Then
            Dictionary(NormalizedKey) = Instance
        Else
            Dictionary.Add(NormalizedKey, Instance)
        End If
        ' The parent is copied when the instance is added. An instance added before ParentInstance
        ' is set gets Nothing and keeps it.
        Instance.ParentInstance = ParentInstance
        Return True
    End Function
    ''' <summary>
    ''' Removes an entry
    ''' </summary>
    Public Function Remove(ByVal TemplateCode As String) As Boolean
        ' Nothing also passes this test, so Trim is never called on Nothing.
        If TemplateCode = "" Then Return False
        
        ' Make sure that is a valid key
        If Not Dictionary.Contains(TemplateCode.Trim.ToUpper) Then Return False

        ' Remove the member
        Dictionary.Remove(TemplateCode.Trim.ToUpper)

        Return True
    End Function
    ''' <summary>
    ''' Returns an instance given a template code
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal TemplateCode As String) As ComponentInstance
        Get
            ' Returns Nothing for Nothing, for an empty code or for a missing key, instead of
            ' throwing.
            If TemplateCode = "" Then Return Nothing

            If Dictionary.Contains(TemplateCode.Trim.ToUpper) Then
                Item = CType(Dictionary(TemplateCode.Trim.ToUpper), ComponentInstance)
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
            Return MyBase.ContainsKey(Instance.TemplateReference.TemplateCode)
        End Get

    End Property
    ''' <summary>
    ''' Returns the interface collection of items
    ''' </summary>
    Public ReadOnly Property Values() As ComponentInstanceCollection
        Get
            Dim Result As New ComponentInstanceCollection
            Dim Element As DictionaryEntry
            ' A new snapshot on each call. Later changes are not reflected in a collection already
            ' returned.
            For Each Element In CType(Me, IDictionary)
                Result.Add(CType(Element.Value, ComponentInstance))
            Next
            Return Result
        End Get
    End Property

End Class
End Namespace
