Namespace Models.Library

  ''' <summary>
  ''' Links a building element template to a component template by storing their codes and IDs. The
  ''' objects themselves are looked up through the library model when requested.
  ''' </summary>
  Public Class ChildComponentTemplate
    Inherits LibraryModelChildItemBase

#Region "Constructors"

    ''' <summary>
    ''' New instances default to a Fixed quantity type.
    ''' </summary>
    Private Const DEFAULT_QUANTITY_TYPE As Enumerations.QuantityType = Enumerations.QuantityType.Fixed

    ''' <summary>
    ''' New child component template
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.eQuantityType = DEFAULT_QUANTITY_TYPE
    End Sub

    ''' <summary>
    ''' New child component template
    ''' </summary>
    ''' <param name="BuildingElementTemplateCode">Building element template code the child component is being created inside of</param>
    ''' <param name="BuildingElementTemplateID">Building element template ID the child component is being created inside of</param>
    ''' <param name="ChildComponentTemplateCode">Code of the new child component template</param>
    ''' <param name="ChildComponentTemplateID">ID of the new child component template</param>
    ''' <remarks>This specific constructor is thought to be used by the managers</remarks>
    Public Sub New(BuildingElementTemplateCode As String, BuildingElementTemplateID As String, ChildComponentTemplateCode As String, ChildComponentTemplateID As String)
      ' Stores the given codes and IDs without any checks.
      MyBase.New()
      Me.sBuildingElementTemplateCode = BuildingElementTemplateCode
      Me.sBuildingElementTemplateID = BuildingElementTemplateID
      Me.sComponentTemplateCode = ChildComponentTemplateCode
      Me.sComponentTemplateID = ChildComponentTemplateID
      Me.eQuantityType = DEFAULT_QUANTITY_TYPE
    End Sub

    ''' <summary>
    ''' New child component template
    ''' </summary>
    ''' <param name="BuildingElementTemplate">Building element template the child component is being added in</param>
    ''' <param name="ComponentTemplate">Component template the child component corresponds to</param>
    Public Sub New(ByRef BuildingElementTemplate As BuildingElementTemplate, ByRef ComponentTemplate As ComponentTemplate)
      MyBase.New()
      ' If either argument is Nothing, construction stops here. The codes and IDs stay Nothing,
      ' and QuantityType keeps the enum's default value instead of DEFAULT_QUANTITY_TYPE.
      If (BuildingElementTemplate Is Nothing) Or (ComponentTemplate Is Nothing) Then Exit Sub
      Me.sBuildingElementTemplateCode = BuildingElementTemplate.Code
      Me.sBuildingElementTemplateID = BuildingElementTemplate.ID
      Me.sComponentTemplateCode = ComponentTemplate.Code
      Me.sComponentTemplateID = ComponentTemplate.ID
      Me.eQuantityType = DEFAULT_QUANTITY_TYPE
    End Sub

#End Region

#Region "Cloning suport"

    ''' <summary>
    ''' Cloning support
    ''' </summary>
    ''' <returns>A cloned ChildComponentTemplate object</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetClone() As Object
      ' Copies the four identifiers, the factor and the quantity type through the property
      ' setters.
      Return New ChildComponentTemplate With {.BuildingElementTemplateCode = Me.BuildingElementTemplateCode,
       .BuildingElementTemplateID = Me.BuildingElementTemplateID,
       .ComponentTemplateCode = Me.ComponentTemplateCode,
       .ComponentTemplateID = Me.ComponentTemplateID,
       .Factor = Me.Factor,
       .QuantityType = Me.QuantityType
      }
    End Function

#End Region

#Region "Lock/unlock propagation to child objects"


    ''' <summary>
    ''' There are no children to propagate to, so locking and unlocking always report success.
    ''' </summary>
    Friend Overrides Function PropagateModelLock(Key As String) As Boolean
      Return True
    End Function


    Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
      Return True
    End Function


#End Region

#Region "Parent definition propagation to child objects"

    ''' <summary>
    ''' Intentionally empty, since this item holds no child items.
    ''' </summary>
    Friend Overrides Sub PropagateParentItem()

    End Sub

#End Region

#Region "Identification Properties"

    Private sBuildingElementTemplateCode As String
    ''' <summary>
    ''' Device o establece el codigo del elemento constructivo al que pertenece el elemento de componente
    ''' </summary>
    Public Property BuildingElementTemplateCode() As String
      Get
        Return Me.sBuildingElementTemplateCode
      End Get
      Set(Value As String)
        If IsReadOnly Then Exit Property
        Me.sBuildingElementTemplateCode = Value
      End Set
    End Property

    Private sBuildingElementTemplateID As String
    ''' <summary>
    ''' Device o establece el identificador unico del elemento constructivo al que pertenece el elemento de componente
    ''' </summary>
    Public Property BuildingElementTemplateID() As String
      Get
        Return Me.sBuildingElementTemplateID
      End Get
      Set(Value As String)
        If IsReadOnly Then Exit Property
        Me.sBuildingElementTemplateID = Value
      End Set
    End Property

    Private sComponentTemplateCode As String
    ''' <summary>
    ''' Device o establece el codigo de la unidad constructiva que se refleja en el elemento de componente
    ''' </summary>
    Public Property ComponentTemplateCode() As String
      Get
        Return Me.sComponentTemplateCode
      End Get
      Set(Value As String)
        If IsReadOnly Then Exit Property
        Me.sComponentTemplateCode = Value
      End Set
    End Property

    Private sComponentTemplateID As String
    ''' <summary>
    ''' Device o establece el identificador unico de la unidad constructiva que se refleja en el elemento de componente
    ''' </summary>
    Public Property ComponentTemplateID() As String
      Get
        Return Me.sComponentTemplateID
      End Get
      Set(Value As String)
        If IsReadOnly Then Exit Property
        Me.sComponentTemplateID = Value
      End Set
    End Property

#End Region

#Region "Context Properties"

    Private dFactor As Double

    Public Property Factor() As Double
      Get
        Return Me.dFactor
      End Get
      Set(Value As Double)
        ' Any Double is accepted, including zero and negative values. New instances start at 0.
        If IsReadOnly Then Exit Property
        Me.dFactor = Value
      End Set
    End Property


    Private eQuantityType As Enumerations.QuantityType
    ''' <summary>
    ''' Devuelve o establece la propiedad "Si" o "No" para si la cantidad de componentes se verá afectada por la cantidad de materiales constructivos o M2 del activo
    ''' </summary>
    ''' <remarks></remarks>
    Public Property QuantityType() As Enumerations.QuantityType
      Get
        Return Me.eQuantityType
      End Get
      Set(Value As Enumerations.QuantityType)
        If IsReadOnly Then Exit Property
        Me.eQuantityType = Value
      End Set
    End Property

    ''' <summary>
    ''' Device o establece la referencia de la plantilla del elemento constructivo padre 
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property BuildingElementTemplate() As BuildingElementTemplate
      Get
        ' Resolves only in Model or Managed context and only with a library model; otherwise it
        ' returns Nothing. The lookup uses the code, not the ID.
        If Me.Context <> Enumerations.ModelContext.Model And Me.Context <> Enumerations.ModelContext.Managed Then
          Return Nothing
        ElseIf Me.LibraryModel Is Nothing Then
          Return Nothing
        Else
          Return Me.LibraryModel.GetBuildingElementTemplate(Me.BuildingElementTemplateCode)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Devuelve la referencia a la plantilla de unidad constructiva o de asiento que refleja el elemento de componente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ComponentTemplate() As ComponentTemplate
      Get
        ' Resolves only in Model or Managed context and only with a library model; otherwise it
        ' returns Nothing. The lookup uses ComponentTemplateCode.
        If Me.Context <> Enumerations.ModelContext.Model And Me.Context <> Enumerations.ModelContext.Managed Then
          Return Nothing
        ElseIf Me.LibraryModel Is Nothing Then
          Return Nothing
        Else
          Return Me.LibraryModel.GetComponentTemplate(Me.ComponentTemplateCode)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Devuelve la referencia de la plantilla del componente hijo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TemplateReference() As TemplateReference
      Get
        ' A new reference object is built on every call.
        Return New TemplateReference(Me)
      End Get
    End Property

#End Region

  End Class

#Region "Custom collections"

  ''' <summary>
  ''' Donde se pueden almacenar partidas cleccionadas dentro del modelo
  ''' </summary>
  ''' <remarks></remarks>
  Public Class ChildComponentTemplateCollection
    Inherits ReadOnlyCollectionBase

    Friend Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' A Nothing argument returns False, and an exception from the list also becomes False.
    ''' </summary>
    Friend Function Add(ByRef ChildComponentTemplate As ChildComponentTemplate) As Boolean
      Try
        If ChildComponentTemplate Is Nothing Then Return False

        InnerList.Add(ChildComponentTemplate)

        Return True
      Catch ex As Exception
        Return False
      End Try

    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ChildComponentTemplate
      Get
        Return InnerList.Item(Index)
      End Get
    End Property

    Public Function IndexOf(ByVal Value As ChildComponentTemplate) As Integer
      Return InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As ChildComponentTemplate) As Boolean
      Return InnerList.Contains(Value)
    End Function

    Public Sub CopyTo(ByRef array As ChildComponentTemplate(), ByVal index As Integer)
      InnerList.CopyTo(array, index)
    End Sub

  End Class

#End Region

End Namespace
