Namespace Models.Library
    ''' <summary>
    ''' Model dictionary 
    ''' </summary>
    ''' <remarks></remarks>
  Public Class LibraryModelDictionary
    Inherits ModelDictionaryBase

#Region "Constructor"

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Context follows the project model: a StandAlone project gives Model, Managed stays Managed,
    ''' and anything else gives Unknown. A null parent leaves the context as the base constructor
    ''' set it.
    ''' </summary>
    Friend Sub New(ByRef Parent As Altalin.Models.Project.ProjectModel)
      MyBase.New()
      oParentProjectModel = Parent
      If Parent IsNot Nothing Then
        Select Case oParentProjectModel.Context
          Case Enumerations.ModelContext.StandAlone
            SetContext(Enumerations.ModelContext.Model)
          Case Enumerations.ModelContext.Managed
            SetContext(Enumerations.ModelContext.Managed)
          Case Else
            SetContext(Enumerations.ModelContext.Unknown)
        End Select
      End If
    End Sub

    ''' <summary>
    ''' A model manager owner always means Managed context. Library events are raised only when this
    ''' owner is set.
    ''' </summary>
    Friend Sub New(ByRef Parent As ModelManager)
      MyBase.New()
      oParentModelManager = Parent
      If Parent IsNot Nothing Then
        SetContext(Enumerations.ModelContext.Managed)
      End If
    End Sub

#End Region

#Region "State Properties"

#Region "ProjectModel Property"

    Private oParentProjectModel As Altalin.Models.Project.ProjectModel
    Friend Property ProjectModel() As Altalin.Models.Project.ProjectModel
      Get
        ProjectModel = oParentProjectModel
      End Get
      Set(ByVal Value As Altalin.Models.Project.ProjectModel)
        ' Ignored while read-only. After the new owner is stored, every library's ParentDictionary
        ' is assigned again so each one works out its own context from this dictionary.
        If Me.IsReadOnly = False Then
          oParentProjectModel = Value
          ' update context
          ResolveContext(oParentProjectModel)

          For Each oLibrary As DictionaryEntry In Dictionary
            CType(oLibrary.Value, LibraryModel).ParentDictionary = Me
          Next

        End If
      End Set
    End Property
#End Region

#Region "ModelManager Property"
    Private oParentModelManager As ModelManager
    Friend Property ModelManager() As ModelManager
      Get
        ModelManager = oParentModelManager
      End Get
      Set(ByVal Value As ModelManager)
        If Me.IsReadOnly = False Then
          oParentModelManager = Value
          ' model manager changes, we update context. if model manager is nothing, we are stand alone, if not, dictionary belongs to model manager 
          '(there is no case when dictionary belongs to both project model and model manager, when project model is part of model manager dictionary
          'is employed exclusively)
          If Value Is Nothing Then
            Me.SetContext(Enumerations.ModelContext.StandAlone)
          Else
            Me.SetContext(Enumerations.ModelContext.Managed)
          End If


          ' Assigning ParentDictionary again makes each library resolve its context against the
          ' new owner.
          For Each oLibrary As DictionaryEntry In Dictionary
            CType(oLibrary.Value, LibraryModel).ParentDictionary = Me
          Next
        End If
      End Set
    End Property
#End Region

#End Region


#Region "Clone"
    Protected Overrides Function GetClone() As Object
      ' The clone's libraries get fresh keys from Add, starting at "1" in enumeration order. The
      ' clone has no owner, and the first library added to it becomes its default.
      Dim o As New LibraryModelDictionary
      For Each oLibrary As DictionaryEntry In Dictionary
        o.Add(CType(CType(oLibrary.Value, LibraryModel).Clone, LibraryModel))
      Next
      Return o
    End Function
#End Region


#Region "Add | Remove"

    ''' <summary>
    ''' The counter only grows, so the key of a removed library is never reused. For example, after
    ''' adding "1", "2" and "3" and removing "2", the next Add gets "4".
    ''' </summary>
    Private iNextKey As Integer = 0

    ''' <summary>
    ''' Returns the new key, or "" when the model is null or the dictionary is read-only. Any key
    ''' the model already had is overwritten.
    ''' </summary>
    Public Function Add(ByRef Model As LibraryModel) As String
      If Model Is Nothing Then Return ""

      If Me.IsReadOnly Then Return ""

      ' create key
      iNextKey += 1
      ' The key is set before the insert because the dictionary is keyed on it.
      Model.SetKey(iNextKey.ToString)

      ' add to dictionary
      Dictionary.Add(Model.Key, Model)
      ' set parent dictionary
      Model.ParentDictionary = Me

      ' notify model manager
      If Me.oParentModelManager IsNot Nothing Then
        oParentModelManager.RaiseLibraryAdded(Model.Key)
      End If


      ' set as default if none already set
      If sDefaultLibraryKey = "" Then
        ' The first library added becomes the default. Listeners get LibraryAdded before
        ' DefaultLibraryChanged.
        sDefaultLibraryKey = Model.Key

        ' raise event 
        If Me.oParentModelManager IsNot Nothing Then
          oParentModelManager.RaiseDefaultLibraryChanged(Model.Key)
        End If

      End If

      Return Model.Key

    End Function

    Public Function Remove(ByVal ID As String) As Boolean
      If Me.IsReadOnly Then Return False
      If ID Is Nothing Then Return False
      If ID = "" Then Return False
      ' The default library can't be removed; another library has to be made default first.
      If ID = sDefaultLibraryKey Then Return False

      If Dictionary.Contains(ID) = False Then Return False


      ' remove
      Dictionary.Remove(ID)

      ' notify model manager
      If Me.oParentModelManager IsNot Nothing Then
        oParentModelManager.RaiseLibraryRemoved(ID)
      End If

      Return True

    End Function


#End Region

#Region "Collection Methods"

    ''' <summary>
    ''' Looks up the exact key, with no normalization. A null, empty or unknown key gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal ID As String) As LibraryModel
      Get
        If ID Is Nothing Then Return Nothing
        If ID = "" Then Return Nothing
        If Dictionary.Contains(ID) Then Return CType(Dictionary(ID), LibraryModel)

        Return Nothing
      End Get

    End Property

#End Region

#Region "Getters"

    ''' <summary>
    ''' Built fresh on every read, so later changes to the dictionary don't show in a collection
    ''' already returned.
    ''' </summary>
    Public ReadOnly Property Values() As LibraryModelCollection
      Get
        Dim oColl As New LibraryModelCollection
        For Each o As DictionaryEntry In Dictionary
          oColl.Add(CType(o.Value, LibraryModel))
        Next
        Return oColl
      End Get
    End Property

#End Region

#Region "Default"
    ''' <summary>
    ''' Empty means there is no default yet; the first Add fills it.
    ''' </summary>
    Private sDefaultLibraryKey As String = ""

    ''' <summary>
    ''' Only an existing key can become the default. The event is raised even when that key is
    ''' already the default.
    ''' </summary>
    Public Function SetDefaultLibrary(ByVal LibraryKey As String) As Boolean
      If Me.IsReadOnly Then Return False
      If LibraryKey Is Nothing Then Return False
      If LibraryKey = "" Then Return False

      If Dictionary.Contains(LibraryKey) = False Then Return False

      sDefaultLibraryKey = LibraryKey

      ' notify model manager
      If oParentModelManager IsNot Nothing Then
        oParentModelManager.RaiseDefaultLibraryChanged(LibraryKey)
      End If

      Return True
    End Function

    Public ReadOnly Property [DefaultLibrary]() As LibraryModel
      Get
        ' Nothing while no library has been added.
        Return Me(sDefaultLibraryKey)
      End Get
    End Property
#End Region

#Region "Template Array Generator"

    ''' <summary>
    ''' A library key limits the lookup to that one library. Without one, libraries are searched in
    ''' dictionary order and the first match wins. A reference that is neither a code nor an ID
    ''' reference gives Nothing.
    ''' </summary>
    Public Function GetBuildingElementTemplate(ByRef TemplateReference As TemplateReference) As BuildingElementTemplate

      If TemplateReference Is Nothing Then Return Nothing
      If TemplateReference.IsValid = False Then Return Nothing

      ' Accepts only building element references; component references go through
      ' GetComponentTemplate.
      If TemplateReference.Type <> Enumerations.TemplateType.BuildingElement Then Return Nothing

      ' select reference type
      If TemplateReference.IsCodeReference Then
        Dim sCode As String = TemplateReference.TemplateCode

        ' first, we check the library
        If TemplateReference.IsLibraryReference Then

          ' referenced library key
          Dim sLibKey As String = TemplateReference.LibraryKey

          ' check if library exists
          If Dictionary.Contains(sLibKey) = False Then Return Nothing

          ' library found, check if it contains the template
          Dim oLibrary As LibraryModel = CType(Dictionary(sLibKey), LibraryModel)
          If oLibrary.BuildingElementTemplateDictionary.ContainsKey(sCode) = False Then Return Nothing

          ' found!
          Return oLibrary.BuildingElementTemplateDictionary(sCode)

        Else

          ' We sweep all libraries to find a template with reference code set.
          Dim oLibrary As LibraryModel
          ' When several libraries hold the same code, the library enumerated first wins.
          For Each oLibraryEntry As DictionaryEntry In Dictionary
            oLibrary = CType(oLibraryEntry.Value, LibraryModel)
            If oLibrary.BuildingElementTemplateDictionary.ContainsKey(sCode) = True Then Return oLibrary.BuildingElementTemplateDictionary(sCode)

          Next

          Return Nothing

        End If

      ElseIf TemplateReference.IsIDReference Then

        Dim sID As String = TemplateReference.TemplateID
        'Try to find the template in the selected library

        If TemplateReference.IsLibraryReference Then

          ' referenced library key
          Dim sLibKey As String = TemplateReference.LibraryKey

          ' check if library exists
          If Dictionary.Contains(sLibKey) = False Then Return Nothing

          ' library found, look up the template
          Dim oLibrary As LibraryModel = CType(Dictionary(sLibKey), LibraryModel)

          ' found!
          Return oLibrary.BuildingElementTemplateDictionary.GetBuildingElementTemplateByID(sID)

        Else
          Dim oLibrary As LibraryModel
          ' We sweep all libraries to find a template with reference ID set.

          For Each oLibraryEntry As DictionaryEntry In Dictionary
            oLibrary = CType(oLibraryEntry.Value, LibraryModel)

            Dim o As BuildingElementTemplate = oLibrary.BuildingElementTemplateDictionary.GetBuildingElementTemplateByID(sID)
            If o IsNot Nothing Then Return o

          Next

          Return Nothing

        End If


      Else
        Return Nothing

      End If

    End Function

    ''' <summary>
    ''' Keeps one template for each normalized code across all libraries. For example, if libraries
    ''' 1 and 2 both hold code "W-1", only the first one enumerated is kept.
    ''' </summary>
    Public Function GetBuildingElementTemplateCollection() As BuildingElementTemplateCollection

      ' temp dictionary
      Dim oDict As New System.Collections.Specialized.StringDictionary

      ' new collection
      Dim oColl As New BuildingElementTemplateCollection

      ' temp key
      Dim sTemp As String

      For Each oLibEntry As DictionaryEntry In Dictionary

        ' loop through the templates in the library
        For Each oTEEntry As DictionaryEntry In CType(oLibEntry.Value, LibraryModel).BuildingElementTemplateDictionary

          Dim oTE As BuildingElementTemplate = CType(oTEEntry.Value, BuildingElementTemplate)

          ' normalized key
          sTemp = Utilities.Tools.GetNormalizedKey(oTE.Code)
          ' check if code already added
          If oDict.ContainsKey(sTemp) = False Then
            ' The StringDictionary serves only as a set of codes already seen; only its keys are
            ' read.
            oDict.Add(sTemp, True)
            ' add to collection
            oColl.Add(oTE)
          End If

        Next

      Next


      Return oColl

    End Function


    ''' <summary>
    ''' Follows the same lookup rules as GetBuildingElementTemplate, for component references.
    ''' </summary>
    Public Function GetComponentTemplate(ByRef TemplateReference As TemplateReference) As ComponentTemplate

      If TemplateReference Is Nothing Then Return Nothing
      If TemplateReference.IsValid = False Then Return Nothing

      ' Both Component and ChildComponent references are accepted.
      If TemplateReference.Type <> Enumerations.TemplateType.Component And TemplateReference.Type <> Enumerations.TemplateType.ChildComponent Then Return Nothing

      ' select reference type
      If TemplateReference.IsCodeReference Then
        Dim sCode As String = TemplateReference.TemplateCode

        ' first, we check the library
        If TemplateReference.IsLibraryReference Then

          ' referenced library key
          Dim sLibKey As String = TemplateReference.LibraryKey

          ' check if library exists
          If Dictionary.Contains(sLibKey) = False Then Return Nothing

          ' library found, check if it contains the template
          Dim oLibrary As LibraryModel = CType(Dictionary(sLibKey), LibraryModel)
          If oLibrary.ComponentTemplateDictionary.ContainsKey(sCode) = False Then Return Nothing

          ' found!
          Return oLibrary.ComponentTemplateDictionary(sCode)

        Else

          ' We sweep all libraries to find a template with reference code set.
          Dim oLibrary As LibraryModel
          For Each oLibraryEntry As DictionaryEntry In Dictionary
            oLibrary = CType(oLibraryEntry.Value, LibraryModel)
            If oLibrary.ComponentTemplateDictionary.ContainsKey(sCode) = True Then Return oLibrary.ComponentTemplateDictionary(sCode)

          Next

          Return Nothing

        End If

      ElseIf TemplateReference.IsIDReference Then

        Dim sID As String = TemplateReference.TemplateID
        'Try to find the template in the selected library

        If TemplateReference.IsLibraryReference Then

          ' referenced library key
          Dim sLibKey As String = TemplateReference.LibraryKey

          ' check if library exists
          If Dictionary.Contains(sLibKey) = False Then Return Nothing

          ' library found, look up the template
          Dim oLibrary As LibraryModel = CType(Dictionary(sLibKey), LibraryModel)

          ' found!
          Return oLibrary.ComponentTemplateDictionary.GetComponentTemplateByID(sID)

        Else
          Dim oLibrary As LibraryModel
          ' We sweep all libraries to find a template with reference ID set.

          For Each oLibraryEntry As DictionaryEntry In Dictionary
            oLibrary = CType(oLibraryEntry.Value, LibraryModel)

            Dim o As ComponentTemplate = oLibrary.ComponentTemplateDictionary.GetComponentTemplateByID(sID)
            If o IsNot Nothing Then Return o

          Next

          Return Nothing

        End If


      Else
        Return Nothing

      End If

    End Function

    ''' <summary>
    ''' Removes duplicate codes the same way as GetBuildingElementTemplateCollection: the first
    ''' library enumerated wins.
    ''' </summary>
    Public Function GetComponentTemplateCollection() As ComponentTemplateCollection

      ' temp dictionary
      Dim oDict As New System.Collections.Specialized.StringDictionary

      ' new collection
      Dim oColl As New ComponentTemplateCollection

      ' temp key
      Dim sTemp As String

      For Each oLibEntry As DictionaryEntry In Dictionary

        ' loop through the templates in the library
        For Each oTEEntry As DictionaryEntry In CType(oLibEntry.Value, LibraryModel).ComponentTemplateDictionary

          Dim oTE As ComponentTemplate = CType(oTEEntry.Value, ComponentTemplate)

          ' normalized key
          sTemp = Utilities.Tools.GetNormalizedKey(oTE.Code)
          ' check if code already added
          If oDict.ContainsKey(sTemp) = False Then
            oDict.Add(sTemp, True)
            ' add to collection
            oColl.Add(oTE)
          End If

        Next

      Next


      Return oColl

    End Function
#End Region

  End Class
End Namespace
