Namespace Models.Library

  ''' <summary>
  ''' Budget task template whose child component templates are held in ChildComponentTemplates.
  ''' </summary>
  Public Class BudgetTaskTemplate
    Inherits AssemblyTemplate

#Region "Constructors"

    ''' <summary>
    ''' New budget task template
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.oChildComponentTemplates = New ChildComponentTemplateDictionary With {.ParentItem = Me}
    End Sub

    ''' <summary>
    ''' New budget task template
    ''' </summary>
    ''' <param name="ID">ID of the new budget task template object</param>
    Public Sub New(ID As String)
      MyBase.New()
      Me.oChildComponentTemplates = New ChildComponentTemplateDictionary With {.ParentItem = Me}
      Me.ID = ID
    End Sub

    ''' <summary>
    ''' Cloning support
    ''' </summary>
    ''' <returns>A cloned BudgetTaskTemplate object</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetClone() As Object
      ' The base assembly parts are cloned first. The child dictionary clone is then assigned
      ' through the property, so the clone becomes its parent.
      Dim TheClone As New BudgetTaskTemplate
      Me.CloneAssemblyTemplate(TheClone)
      With TheClone
        .ChildComponentTemplates = Me.ChildComponentTemplates.Clone
      End With
      Return TheClone
    End Function

#End Region

#Region "Lock/unlock propagation to child objects"


    ''' <summary>
    ''' Both the template-level propagation and the child dictionary lock are always attempted. The
    ''' result is False if either one fails.
    ''' </summary>
    Friend Overrides Function PropagateModelLock(Key As String) As Boolean
      Dim bResult As Boolean = PropagateTemplateModelLock(Key)

      If Not Me.oChildComponentTemplates.Lock(Key) Then bResult = False

      Return bResult
    End Function


    ''' <summary>
    ''' Same as locking: both unlocks are attempted, and one failure makes the result False.
    ''' </summary>
    Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
      Dim bResult As Boolean = PropagateTemplateModelUnlock(Key)

      If Not Me.oChildComponentTemplates.Unlock(Key) Then bResult = False

      Return bResult
    End Function


#End Region

#Region "Parent definition propagation to child objects"

    Friend Overrides Sub PropagateParent()

      ' The base parts are propagated first, then the child component dictionary is re-pointed at this template.
      MyBase.PropagateParent()
      Me.oChildComponentTemplates.ParentItem = Me

    End Sub


#End Region

#Region "Identification Properties"


#End Region

#Region "Context Properties"

    Private bHasChildAssemblies As Boolean
    ''' <summary>
    ''' Devuelve o establece un indicador de pertenencia de la plantilla de activo al modelo
    ''' </summary>
    ''' <remarks>Debe establecerse cuando se crea la plantilla en el maneger y se añade al modelo</remarks>
    Public Property HasChildAssemblies() As Boolean
      Get
        Return Me.bHasChildAssemblies
      End Get
      Set(Value As Boolean)
        If IsReadOnly Then Exit Property
        Me.bHasChildAssemblies = Value
      End Set
    End Property

    ''' <summary>
    ''' Devuelve un indicador de pertenencia del activo a la libreria, es decir que son elementos constructivos que componen el activo de construccion
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ContainsChildComponentTemplates() As Boolean
      Get
        ' True when at least one child component template is present.
        Return (Me.oChildComponentTemplates.Count <> 0)
      End Get
    End Property
    Private oChildComponentTemplates As ChildComponentTemplateDictionary

    ''' <summary>
    ''' Device o establece el Diccionario de plantillas de elementos constructivos que componen el activo de construccion
    ''' </summary>
    Public Property ChildComponentTemplates() As ChildComponentTemplateDictionary
      Get
        Return Me.oChildComponentTemplates
      End Get
      Set(Value As ChildComponentTemplateDictionary)
        ' Locked or Nothing assignments are ignored. An accepted dictionary takes this template as
        ' its parent.
        If IsReadOnly Then Exit Property
        If Value Is Nothing Then Exit Property
        Me.oChildComponentTemplates = Value
        Me.oChildComponentTemplates.ParentItem = Me
      End Set
    End Property

    ''' <summary>
    ''' Obtiene una plantilla de elemento de componente a partir de unidad constructiva que esté vinculada al activo de construcción por su referencia (Codigo y tipo)
    ''' </summary>
    ''' <param name="TheTemplateReference"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChildComponentTemplate(TheTemplateReference As TemplateReference) As ChildComponentTemplate
      ' Returns Nothing for a null reference or one whose type is neither Component nor
      ' ChildComponent.
      If TheTemplateReference Is Nothing Then Return Nothing
      If (TheTemplateReference.Type <> Enumerations.TemplateType.Component) And (TheTemplateReference.Type <> Enumerations.TemplateType.ChildComponent) Then Return Nothing
      ' A code reference looks the child up by code key. Any other reference searches by ID.
      If TheTemplateReference.IsCodeReference Then
        Return Me.ChildComponentTemplates.Item(TheTemplateReference.TemplateCode)
      Else
        Return Me.ChildComponentTemplates.GetChildComponentTemplateByID(TheTemplateReference.TemplateID)
      End If
    End Function

#End Region

    ''' <summary>
    ''' Devuelve la Referencia de la partida para identificarla dentro de su libreria
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TemplateReference() As TemplateReference
      Get
        ' A new reference object is built on every call.
        Return New TemplateReference(Me)
      End Get
    End Property

  End Class

End Namespace
