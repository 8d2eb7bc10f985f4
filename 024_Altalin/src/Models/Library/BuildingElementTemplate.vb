Namespace Models.Library

  ''' <summary>
  ''' Building element template whose child component dictionary is created in every constructor.
  ''' </summary>
  Public Class BuildingElementTemplate
    Inherits AssemblyTemplate

#Region "Constructors"

    ''' <summary>
    ''' New building element template
    ''' </summary>
    Public Sub New()
      MyBase.New()
      ' Created after the base constructor, with this template as its owner.
      Me.oChildComponentTemplates = New ChildComponentTemplateDictionary(Me)
    End Sub

    ''' <summary>
    ''' New building element template
    ''' </summary>
    ''' <param name="ID">ID of the new building element template object</param>
    Public Sub New(ID As String)
      MyBase.New()
      Me.ID = ID
      Me.oChildComponentTemplates = New ChildComponentTemplateDictionary(Me)
    End Sub

    ''' <summary>
    ''' Cloning support
    ''' </summary>
    ''' <returns>A cloned BuildingElementTemplate object</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetClone() As Object
      Dim TheClone As New BuildingElementTemplate
      ' The base assembly parts are cloned first. The cloned child dictionary is then assigned
      ' through the property, which makes the clone its parent.
      Me.CloneAssemblyTemplate(TheClone)
      With TheClone
        .ChildComponentTemplates = Me.ChildComponentTemplates.Clone
      End With
      Return TheClone
    End Function

#End Region

#Region "Lock/unlock propagation to child objects"


    Friend Overrides Function PropagateModelLock(Key As String) As Boolean
      ' Both the template-level lock and the child dictionary lock are attempted. Either failure
      ' makes the result False.
      Dim bResult As Boolean = PropagateTemplateModelLock(Key)

      If Not Me.oChildComponentTemplates.Lock(Key) Then bResult = False

      Return bResult
    End Function


    Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
      ' Both unlocks are attempted, and either failure makes the result False.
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
        Return (Me.oChildComponentTemplates.Count <> 0)
      End Get
    End Property
    Private oChildComponentTemplates As ChildComponentTemplateDictionary

    ''' <summary>
    ''' Devuelve o establece el Diccionario de plantillas de elementos constructivos que componen el activo de construccion
    ''' </summary>
    Public Property ChildComponentTemplates() As ChildComponentTemplateDictionary
      Get
        ' Created on demand, so this getter never returns Nothing.
        If Me.oChildComponentTemplates Is Nothing Then Me.oChildComponentTemplates = New ChildComponentTemplateDictionary(Me)
        Return Me.oChildComponentTemplates
      End Get
      Set(Value As ChildComponentTemplateDictionary)
        If IsReadOnly Then Exit Property
        ' Assigning Nothing resets the property to a new empty dictionary instead of being
        ' ignored. Any other dictionary takes this template as its parent.
        If Value Is Nothing Then
          Me.oChildComponentTemplates = New ChildComponentTemplateDictionary(Me)
          Exit Property
        End If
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
      If TheTemplateReference Is Nothing Then Return Nothing
      ' Returns Nothing for a null reference or one whose type is neither Component nor
      ' ChildComponent.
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
