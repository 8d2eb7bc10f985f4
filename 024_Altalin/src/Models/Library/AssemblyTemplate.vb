' Abstract base for templates made of several parts. It adds an ID, a unit cost breakdown
' dictionary, unit labor and ten tag value slots to Template. The constructor creates the child
' objects and gives them this template as owner. A subclass creates its own clone and passes it to
' CloneAssemblyTemplate, which copies these parts and then lets CloneTemplate copy the base
' fields. PropagateParent runs the base propagation first and then re-points both children at this
' instance.
Namespace Models.Library

  Public MustInherit Class AssemblyTemplate
    Inherits Template

#Region "Constructors"

    ''' <summary>
    ''' Contructor de un AssemblyTemplate
    ''' </summary>
    Public Sub New()
      Dim i As Integer
      oUnitCostBreakdownDictionary = New UnitCostBreakdownDictionary(Me)
      oUnitLabor = New UnitLabor(Me)

      ' Ten empty slots are filled in up front, so SetTagValue can assign by index without growing
      ' the list.
      oTagValues = New List(Of String)(10)
      For i = 1 To 10
        oTagValues.Add(String.Empty)
      Next

    End Sub

    ''' <summary>
    ''' Cloning support
    ''' </summary>
    Friend Sub CloneAssemblyTemplate(ByRef TheClone As Object)

      With CType(TheClone, AssemblyTemplate)
        .ID = Me.ID
        ' The breakdown is set through SetUnitCostBreakdown because the UnitCostBreakdown property
        ' is read-only. The ID and UnitLabor setters are skipped if the clone is read-only.
        .SetUnitCostBreakdown(Me.UnitCostBreakdown.Clone)
        .UnitLabor = Me.UnitLabor.Clone
        Me.CloneTemplate(TheClone)
      End With

    End Sub

#End Region

#Region "Lock/unlock propagation to child objects"


    Friend Overrides Function PropagateModelLock(Key As String) As Boolean
      Return Nothing
    End Function


    Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
      Return Nothing
    End Function


#End Region

#Region "Parent definition propagation to child objects"

    Friend Overrides Sub PropagateParent()

      MyBase.PropagateParent()

      ' Children that were replaced, for example by cloning, are pointed back at this template.
      Me.oUnitCostBreakdownDictionary.ParentItem = Me
      Me.oUnitLabor.ParentItem = Me

    End Sub


#End Region

#Region "Identification Properties"

    Private sID As String
    ''' <summary>
    ''' Devuelve o establece el Identificador unico de la plantilla de activo de construccion del modelo
    ''' </summary>
    Public Property ID() As String
      Get
        ' A Nothing ID is turned into "" here, so readers never get Nothing.
        If sID Is Nothing Then sID = ""
        Return sID
      End Get
      Set(Value As String)
        If IsReadOnly Then Exit Property
        Me.sID = Value
      End Set
    End Property

#End Region

#Region "Context Properties"

    Private oUnitCostBreakdownDictionary As UnitCostBreakdownDictionary

    Public ReadOnly Property UnitCostBreakdown() As UnitCostBreakdownDictionary
      Get
        Return Me.oUnitCostBreakdownDictionary
      End Get
    End Property

    Friend Sub SetUnitCostBreakdown(ByRef TheUnitCostBreakdown As UnitCostBreakdownDictionary)
      Me.oUnitCostBreakdownDictionary = TheUnitCostBreakdown
    End Sub

    Private oUnitLabor As UnitLabor

    Public Property UnitLabor() As UnitLabor
      Get
        Return Me.oUnitLabor
      End Get
      Set(Value As UnitLabor)
        If IsReadOnly Then Exit Property
        ' Nothing is ignored, so UnitLabor keeps the object created in the constructor or set
        ' later.
        If Value Is Nothing Then Exit Property
        Me.oUnitLabor = Value
      End Set
    End Property


#End Region

#Region "Tag Values"

    Private oTagValues As List(Of String)
    Public ReadOnly Property TagValues As List(Of String)
      Get
        Return oTagValues
      End Get
    End Property

    Public Sub ClearTagValue(index As Integer)
      SetTagValue(index, String.Empty)
    End Sub

    Public Sub SetTagValue(index As Integer, value As String)
      ' Only indexes 0 to 9 are written; for example, SetTagValue(10, "x") changes nothing.
      If index >= 0 And index <= 9 Then
        oTagValues.Item(index) = value
      End If
    End Sub

#End Region

  End Class

End Namespace
