Imports Altalin.Utilities

Namespace Models.Library

  ''' <summary>
  ''' Building element templates keyed by normalized code. Adding a template whose normalized code
  ''' already exists replaces the stored one.
  ''' </summary>
  Public Class BuildingElementTemplateDictionary
    Inherits LibraryModelDictionaryBase

#Region "Contructor"
    ''' <summary>
    ''' Constructor of a BuildingElementTemplateDictionary object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
      MyBase.New()
    End Sub

    Friend Sub New(ByRef LibraryModel As LibraryModel)
      MyBase.New(LibraryModel)
    End Sub

#End Region

#Region "Cloning support"

    ''' <summary>
    ''' Proveer la sobrecarga de la función Clonar
    ''' </summary>
    ''' <returns>El objeto clonado</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetClone() As Object
      ' The copy is built without a library model, and each template in it is cloned individually.
      Dim oClon As New BuildingElementTemplateDictionary

      For Each OtherItem As DictionaryEntry In Me.Dictionary
        oClon.Add(CType(OtherItem.Value, BuildingElementTemplate).Clone)
      Next

      Return oClon
    End Function

#End Region

#Region "Parent definition propagation to child objects"


    ''' <summary>
    ''' Sets each stored template's ParentDictionary to this dictionary.
    ''' </summary>
    Friend Overrides Sub PropagateLibraryModel()

      Dim OtherItem As DictionaryEntry

      For Each OtherItem In Me.Dictionary
        CType(OtherItem.Value, BuildingElementTemplate).ParentDictionary = Me
      Next

    End Sub


#End Region

#Region "Add/Remove"

    ''' <summary>
    ''' Returns False when the dictionary is locked, the item is Nothing or its code is empty.
    ''' Otherwise it returns True, whether the item was added or replaced an entry.
    ''' </summary>
    Public Function Add(ByRef Item As BuildingElementTemplate) As Boolean

      If Me.IsReadOnly Then Return False

      If Item Is Nothing Then Return False
      If Item.Code = "" Then Return False

      ' The parent is set before insertion, so a replacing template belongs to this dictionary as
      ' well.
      Item.ParentDictionary = Me

      ' Item and GetBuildingElementTemplateID use the same normalization, so every key must go
      ' through it.
      Dim sKey As String = Tools.GetNormalizedKey(Item.Code)

      If Me.Dictionary.Contains(sKey) Then
        ' An existing key is overwritten without error, and the added event still fires.
        Me.Dictionary.Item(sKey) = Item
      Else
        Me.Dictionary.Add(sKey, Item)
      End If

      If Me.LibraryModel IsNot Nothing Then
        ' Handlers receive a cloned reference rather than the template itself.
        Me.LibraryModel.RaiseBuildingElementTemplateAdded(Item.TemplateReference.Clone)
      End If

      Return True
    End Function

    Public Function Remove(ByRef Item As BuildingElementTemplate) As Boolean
      If Item Is Nothing Then Return False

      ' Removal goes by code. If nothing was removed, no instances are touched and no event is
      ' raised.
      If Not MyBase.Remove(Item.Code) Then Return False

      ' When removing a template from a model, remove also the corresponding instances
      If Me.LibraryModel IsNot Nothing Then
      Select Case Me.LibraryModel.Context
        ' Model context removes the instances from the project model. Managed context removes them
        ' through the model manager. Any other context removes no instances.
        Case Enumerations.ModelContext.Model
          CType(Me.LibraryModel.ParentDictionary, LibraryModelDictionary).ProjectModel.RemoveBuildingElementInstance(New TemplateReference(Item))

        Case Enumerations.ModelContext.Managed
          CType(Me.LibraryModel.ParentDictionary, LibraryModelDictionary).ModelManager.RemoveBuildingElementInstances(New TemplateReference(Item))

      End Select

        ' Raised only after the instances have been removed.
        Me.LibraryModel.RaiseBuildingElementTemplateRemoved(Item.TemplateReference.Clone)
      End If


      Return True
    End Function

#End Region

#Region "Access"

    Default Public ReadOnly Property Item(ByVal Code As String) As BuildingElementTemplate
      Get

        ' An empty code returns Nothing without normalizing or looking anything up.
        If Code = "" Then Return Nothing

        Dim sKey As String = Tools.GetNormalizedKey(Code)

        If Me.Dictionary.Contains(sKey) Then
          Return Me.Dictionary.Item(sKey)
        Else
          Return Nothing
        End If

      End Get
    End Property

    ''' <summary>
    ''' Device una coleccion de objetos BuildingElementTemplate que verifican determinadas condiciones
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Values() As BuildingElementTemplateCollection
      Get

        Dim FilteredTemplates As New BuildingElementTemplateCollection
        Dim TheOtherAssembly As DictionaryEntry

        ' Returns every entry unfiltered, in the enumeration order of the underlying dictionary.
        For Each TheOtherAssembly In Me.Dictionary
          FilteredTemplates.Add(CType(TheOtherAssembly.Value, BuildingElementTemplate))
        Next

        Return FilteredTemplates

      End Get
    End Property

    ''' <summary>
    ''' Devuelve una coleccion de objetos BuildingElementTemplate que verifican los patrones indicados
    ''' </summary>
    ''' <param name="ClassPattern">Pattern for the class name</param>
    ''' <param name="CodePattern">Pattern for the code</param>
    ''' <param name="NamePattern">Pattern for the name</param>
    ''' <param name="DescriptionPattern">Pattern for the description</param>
    ''' <param name="UnitCode">Unit code the templates must have</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FilteredValues(ClassPattern As String, CodePattern As String, NamePattern As String, DescriptionPattern As String, UnitCode As String) As BuildingElementTemplateCollection
      Get

        Dim FilteredTemplates As New BuildingElementTemplateCollection
        Dim TheTemplate As BuildingElementTemplate
        Dim bInclude As Boolean
        Dim TheOtherAssembly As DictionaryEntry

        For Each TheOtherAssembly In Me.Dictionary
          TheTemplate = CType(TheOtherAssembly.Value, BuildingElementTemplate)
          bInclude = True

          ' Each filter applies only when its argument is non-empty. The unit code is compared
          ' trimmed and case-insensitively. Class and code use MatchIdentity, while name and
          ' description use MatchDefinition. Pattern arguments must not be Nothing; pass "" to
          ' skip a filter.
          If bInclude And UnitCode <> "" AndAlso TheTemplate.UnitDefinition.UnitCode.Trim.ToUpper <> UnitCode.Trim.ToUpper Then bInclude = False
          If bInclude And ClassPattern.Trim <> "" Then bInclude = SelectionEngine.MatchIdentity(TheTemplate.ClassName, ClassPattern, False)
          If bInclude And CodePattern.Trim <> "" Then bInclude = SelectionEngine.MatchIdentity(TheTemplate.Code, CodePattern, False)
          If bInclude And NamePattern.Trim <> "" Then bInclude = SelectionEngine.MatchDefinition(TheTemplate.Name, NamePattern, False)
          If bInclude And DescriptionPattern.Trim <> "" Then bInclude = SelectionEngine.MatchDefinition(TheTemplate.Description, DescriptionPattern, False)

          If bInclude Then FilteredTemplates.Add(TheTemplate)
        Next

        Return FilteredTemplates

      End Get
    End Property

    ''' <summary>
    ''' Get identifyng values of a buildng element based on buildgn element code
    ''' </summary>
    ''' <param name="Code">Building element template code</param>
    ''' <returns>Idenitfiying values of the building element template or empty</returns>
    ''' <remarks>If the code does not exist in the dictionary it returns an empty string</remarks> 
    Public Function GetBuildingElementTemplateID(ByVal Code As String) As String
      ' Returns "" for an empty or unknown code. It also returns "" for a template with an unset
      ' ID, so "" does not prove the code is missing.
      If Code = "" Then Return ""
      Dim sKey As String = Tools.GetNormalizedKey(Code)
      If Not Me.Dictionary.Contains(sKey) Then Return ""

      Return CType(Me.Dictionary.Item(sKey), BuildingElementTemplate).ID
    End Function

    ''' <summary>
    ''' Get the Building element template by it's ID 
    ''' </summary>
    ''' <param name="ID">The id that is desired to be searched for</param>
    ''' <returns>The building element template with <paramref name="ID"/>, null if not found</returns>
    ''' <remarks></remarks>
    Public Function GetBuildingElementTemplateByID(ID As String) As BuildingElementTemplate

      ' Linear scan with exact, case-sensitive ID comparison. If IDs repeat, the first match found
      ' wins.
      If ID Is Nothing Then Return Nothing

      Dim oEntry As DictionaryEntry
      Dim oBET As BuildingElementTemplate

      For Each oEntry In Me.Dictionary
        oBET = CType(oEntry.Value, BuildingElementTemplate)
        If oBET.ID = ID Then Return oBET
      Next

      Return Nothing
    End Function

#End Region

  End Class

End Namespace
