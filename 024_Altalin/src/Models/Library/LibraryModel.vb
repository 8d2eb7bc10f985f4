' LibraryModel keeps a library's reference data in eight keyed dictionaries: building element,
' component, non-unique component and item templates, units, cost groups, group categories and
' suppliers. It also keeps two fixed ten-slot lists of tag names. Each dictionary is created on
' first read with a back-reference to this model, and each setter re-points that back-reference.
' The ModelBase overrides clone, re-link, lock and unlock the dictionaries other than Suppliers,
' in one fixed order. Template events are raised locally and, for additions and changes, forwarded
' to a ModelManager when the parent dictionary is a LibraryModelDictionary. Setting
' ParentDictionary maps the parent's context onto this model and then re-links the dictionaries.
Imports Altalin.Enumerations
Imports Altalin.Models.Connection
Imports Altalin.Models.Library

Namespace Models.Library
Public Class LibraryModel
    Inherits ModelBase

#Region "Class controlled variables"
    ''' <summary>
    ''' Stays Nothing after the parameterless constructor; set by the other constructor or by the
    ''' ParentDictionary setter, and read by RaiseTemplateAdded and RaiseTemplateChanged to reach a
    ''' ModelManager.
    ''' </summary>
    Private oParentDictionary As ModelDictionaryBase
    ''' <summary>
    ''' The dictionary fields below start as Nothing and are filled lazily by their matching public
    ''' properties, which pass Me so each dictionary knows its owning library.
    ''' </summary>
    Private oBuildingElementTemplates As BuildingElementTemplateDictionary
    Private oComponentTemplates As ComponentTemplateDictionary
    Private _ComponentNonUniqueTemplates As ComponentTemplateNonUniqueDictionary
    Private oItemTemplates As ItemTemplateDictionary
    Private oUnitDefinitions As UnitDefinitionDictionary
    Private oCostGroups As CostGroupDictionary ' resources2
    Private oGroupCategories As GroupCategoryDictionary ' resources2
    Private oSuppliers As SupplierDictionary ' resources2
    ''' <summary>
    ''' The two tag lists always hold exactly ten entries after construction, indexed 0 to 9; the
    ''' setters below only overwrite slots and never change the count.
    ''' </summary>
    Private oBuildingElementTagNames As List(Of String)
    Private oComponentTagNames As List(Of String)
#End Region

#Region "Constructors"

    ''' <summary>
    ''' A library built this way has no parent dictionary until ParentDictionary is assigned, so
    ''' events are only raised locally.
    ''' </summary>
    Sub New()
        Me.InitializeTags()
    End Sub

    ''' <summary>
    ''' Stores the parent without going through the ParentDictionary setter, so no context is
    ''' derived and PropagateModel is not run here.
    ''' </summary>
    Sub New(ByRef Parent As ModelDictionaryBase)
        Me.oParentDictionary = Parent
        Me.InitializeTags()
    End Sub

    ''' <summary>
    ''' A List created with capacity 10 still has Count 0, so the loop adds ten empty strings;
    ''' without them SetBuildingElementTagName(3, ...) would throw because the indexer cannot extend
    ''' the list.
    ''' </summary>
    Private Sub InitializeTags()
        Me.oBuildingElementTagNames = New List(Of String)(10)
        Me.oComponentTagNames = New List(Of String)(10)
        For i As Integer = 1 To 10
            Me.oBuildingElementTagNames.Add(String.Empty)
            Me.oComponentTagNames.Add(String.Empty)
        Next
    End Sub

#End Region

#Region "ModelBase Overrided"

    ''' <summary>
    ''' Each dictionary is cloned and assigned through its property setter, which sets the copy's
    ''' LibraryModel back-reference to the new model. The clone is built with the parameterless
    ''' constructor, so it has no parent dictionary and its tag slots start as empty strings.
    ''' </summary>
    Protected Overrides Function GetClone() As Object

        Dim CloneModel As New LibraryModel
        ' Copies the ModelBase state first, before the dictionaries are assigned to the new model.
        CloneModelBase(CloneModel)
        ' Reading Me.BuildingElementTemplateDictionary creates an empty dictionary on this model
        ' if none exists yet, so the clone always gets a dictionary rather than Nothing.
        CloneModel.BuildingElementTemplateDictionary = CType(Me.BuildingElementTemplateDictionary.Clone, BuildingElementTemplateDictionary)
        CloneModel.ComponentTemplateDictionary = CType(Me.ComponentTemplateDictionary.Clone, ComponentTemplateDictionary)
        CloneModel.ComponentTemplateNonUniqueDictionary = CType(Me.ComponentTemplateNonUniqueDictionary.Clone, ComponentTemplateNonUniqueDictionary)
        CloneModel.ItemTemplateDictionary = CType(Me.ItemTemplateDictionary.Clone, ItemTemplateDictionary)
        CloneModel.UnitDefinitionDictionary = CType(Me.UnitDefinitionDictionary.Clone, UnitDefinitionDictionary)
        CloneModel.CostGroupDictionary = CType(Me.CostGroupDictionary.Clone, CostGroupDictionary)
        CloneModel.GroupCategoryDictionary = CType(Me.GroupCategoryDictionary.Clone, GroupCategoryDictionary)
        Return CloneModel

    End Function

    '   recursive critical method, must be called within parent lock to avoid deadlocks
    '
    '   this funcion MUST be called WHENEVER the parent collection of this model is changed
    '   with respect to the old parent.
    Protected Overrides Sub PropagateModel()

        ' Reading through the properties creates any missing dictionary before its back-reference
        ' is set, so after this call each of these seven dictionaries exists and points at this
        ' model.
        Me.BuildingElementTemplateDictionary.LibraryModel = Me
        Me.ComponentTemplateDictionary.LibraryModel = Me
        Me.ComponentTemplateNonUniqueDictionary.LibraryModel = Me
        Me.ItemTemplateDictionary.LibraryModel = Me
        Me.UnitDefinitionDictionary.LibraryModel = Me
        Me.CostGroupDictionary.LibraryModel = Me
        Me.GroupCategoryDictionary.LibraryModel = Me

    End Sub

    '   this method should be called within the LibraryModel.Lock and LibraryModel.Unlock methods
    '   no recursive lock tests must be used in connection with the sLockKey variable.
    '   for performance and security issues.
    '   it is important to lock all objects that may suffer a change in any point of the recursive tree.
    '   The only safe way to add objects inside a Ilockable and ModelBase object is to use add and remove
    '   methods defined for those.
    Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean

        ' A read-only model refuses the lock outright, before any dictionary is touched.
        If Me.IsReadOnly Then
            Return False
        End If

        ' Dictionaries are locked in a fixed order with the model's own sLockKey. A False from any
        ' of them returns False at once, and the dictionaries after it are not tried.
        If Not Me.oBuildingElementTemplates.Lock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oComponentTemplates.Lock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me._ComponentNonUniqueTemplates.Lock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oItemTemplates.Lock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oUnitDefinitions.Lock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oCostGroups.Lock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oGroupCategories.Lock(MyBase.sLockKey) Then
            Return False
        End If

        ' Reached only when all seven dictionaries accepted the lock.
        Return True

    End Function

    '   this method should be called within the LibraryModel.Lock and LibraryModel.Unlock methods
    '   no recursive lock tests must be used in connection with the sLockKey variable.
    '
    '   for performance and security issues.
    '   it is important to lock all objects that may suffer a change in any point of the recursive tree.
    '
    Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean

        ' Unlocks in the same order as PropagateModelLock and stops at the first dictionary that
        ' returns False. Unlike the lock, there is no read-only check.
        If Not Me.oBuildingElementTemplates.Unlock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oComponentTemplates.Unlock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me._ComponentNonUniqueTemplates.Unlock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oItemTemplates.Unlock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oUnitDefinitions.Unlock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oCostGroups.Unlock(MyBase.sLockKey) Then
            Return False
        End If
        If Not Me.oGroupCategories.Unlock(MyBase.sLockKey) Then
            Return False
        End If

        Return True

    End Function

#End Region

#Region "Concrete parent set/get"
    ''' <summary>
    ''' Assigning a parent does two things: it derives this model's context from the parent's
    ''' context and it re-links the dictionaries to this model.
    ''' </summary>
    Friend Property ParentDictionary() As ModelDictionaryBase
        Get
            Return Me.oParentDictionary
        End Get
        Set(ByVal value As ModelDictionaryBase)
            Me.oParentDictionary = value
            ' Context mapping: a StandAlone parent puts the library in List context, Model and
            ' Managed carry over unchanged, and any other parent context becomes Unknown.
            Select Case Me.oParentDictionary.Context
                Case ModelContext.StandAlone
                    Me.SetContext(ModelContext.List)
                Case ModelContext.Model
                    Me.SetContext(ModelContext.Model)
                Case ModelContext.Managed
                    Me.SetContext(ModelContext.Managed)
                Case Else
                    Me.SetContext(ModelContext.Unknown)
            End Select

            ' Runs after the context is set, so each dictionary's LibraryModel again points at
            ' this model once the parent has changed.
            PropagateModel()
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Two libraries match only when the server URL, the project ID and the project calculation ID
    ''' are all equal; the first difference returns False. Passing Nothing throws
    ''' ArgumentNullException instead of returning False.
    ''' </summary>
    Public Function HasSameConnection(ByRef OtherLibrary As LibraryModel) As Boolean
        If OtherLibrary Is Nothing Then
            Throw New ArgumentNullException("OtherLibrary", "Invalid parameter passed to LibraryModel.HasSameConnection")
        End If

        With OtherLibrary.ServerConnection
            If Me.ServerConnection.ServerURL <> .ServerURL Then
                Return False
            End If
            If Me.ServerConnection.Project.ID <> .Project.ID Then
                Return False
            End If
            If Me.ServerConnection.ProjectCalculation.ID <> .ProjectCalculation.ID Then
                Return False
            End If
        End With
        Return True
    End Function

#Region "Native Building Element Templates"

#Region "Building elements templates subcollection"

    ''' <summary>
    ''' Added, removed and changed events come from the Friend Raise methods below. Only the added
    ''' and changed cases are also forwarded to a ModelManager.
    ''' </summary>
    Public Event BuildingElementTemplateAdded(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event BuildingElementTemplateRemoved(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event ComponentTemplateAdded(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event ComponentTemplateRemoved(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event ChildComponentTemplateAdded(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event ChildComponentTemplateRemoved(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event ComponentTemplateNonUniqueAdded(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event ComponentTemplateNonUniqueRemoved(ByVal Source As LibraryModel, ByVal e As TemplateEventArgs)
    Public Event TemplateChanged(ByVal Source As LibraryModel, ByVal e As TemplateChangeEventArgs)

    ''' <summary>
    ''' The local event gets a new TemplateEventArgs, while the ModelManager receives the separate
    ''' args instance; both carry the same TemplateReference.
    ''' </summary>
    Friend Sub RaiseBuildingElementTemplateAdded(ByVal TemplateReference As TemplateReference)
        Dim args = New TemplateEventArgs(TemplateReference)

        RaiseEvent BuildingElementTemplateAdded(Me, New TemplateEventArgs(TemplateReference))
        RaiseTemplateAdded(args)
    End Sub

    ''' <summary>
    ''' Removal is raised only on this model and is not forwarded to a ModelManager.
    ''' </summary>
    Friend Sub RaiseBuildingElementTemplateRemoved(ByVal TemplateReference As TemplateReference)
        RaiseEvent BuildingElementTemplateRemoved(Me, New TemplateEventArgs(TemplateReference))
    End Sub

    Friend Sub RaiseComponentTemplateAdded(ByVal TemplateReference As TemplateReference)
        Dim args = New TemplateEventArgs(TemplateReference)

        RaiseEvent ComponentTemplateAdded(Me, New TemplateEventArgs(TemplateReference))
        RaiseTemplateAdded(args)
    End Sub

    Friend Sub RaiseComponentTemplateRemoved(ByVal TemplateReference As TemplateReference)
        RaiseEvent ComponentTemplateRemoved(Me, New TemplateEventArgs(TemplateReference))
    End Sub

    ''' <summary>
    ''' Unlike the building element and component variants, the same args instance goes to both the
    ''' local event and the ModelManager.
    ''' </summary>
    Friend Sub RaiseChildComponentTemplateAdded(ByVal TemplateReference As TemplateReference)
        Dim args = New TemplateEventArgs(TemplateReference)

        RaiseEvent ChildComponentTemplateAdded(Me, args)
        RaiseTemplateAdded(args)
    End Sub

    ''' <summary>
    ''' Raised only locally, like the other removal notifications.
    ''' </summary>
    Friend Sub RaiseChildComponentTemplateRemoved(ByVal TemplateReference As TemplateReference)
        Dim args = New TemplateEventArgs(TemplateReference)

        RaiseEvent ChildComponentTemplateRemoved(Me, args)
    End Sub

    Friend Sub RaiseComponentTemplateNonUniqueAdded(ByVal TemplateReference As TemplateReference)
        Dim args = New TemplateEventArgs(TemplateReference)

        RaiseEvent ComponentTemplateNonUniqueAdded(Me, New TemplateEventArgs(TemplateReference))
        RaiseTemplateAdded(args)
    End Sub

    Friend Sub RaiseComponentTemplateNonUniqueRemoved(ByVal TemplateReference As TemplateReference)
        RaiseEvent ComponentTemplateNonUniqueRemoved(Me, New TemplateEventArgs(TemplateReference))
    End Sub

    ''' <summary>
    ''' Forwarding happens only when the parent dictionary is a LibraryModelDictionary and its
    ''' ModelManager is set. A standalone library, or one under another kind of dictionary, raises
    ''' only its own local events.
    ''' </summary>
    Private Sub RaiseTemplateAdded(ByVal voEventArgs As TemplateEventArgs)
        '
        '   Find the ModelManager, only applied when this library is running within a ModelManager.
        '
        If Me.ParentDictionary IsNot Nothing AndAlso TypeOf Me.ParentDictionary Is LibraryModelDictionary Then
            With CType(Me.oParentDictionary, LibraryModelDictionary)
                '
                '   Raises the TemplateAdded at top level
                '
                If .ModelManager IsNot Nothing Then
                    .ModelManager.RaiseTemplateAdded(voEventArgs)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The same TemplateChangeEventArgs instance is raised locally first and then passed to the
    ''' ModelManager, under the same parent-type and manager conditions as RaiseTemplateAdded.
    ''' </summary>
    Friend Sub RaiseTemplateChanged(ByVal TemplateReference As TemplateReference, ByVal ChangeType As TemplateChangeType)
        Dim oEventArgs As New TemplateChangeEventArgs(TemplateReference, ChangeType)
        RaiseEvent TemplateChanged(Me, oEventArgs)

        If Me.ParentDictionary IsNot Nothing AndAlso TypeOf Me.ParentDictionary Is LibraryModelDictionary Then

            With CType(Me.oParentDictionary, LibraryModelDictionary)
                '
                '   Raises the TemplateChanged at top level
                '
                If .ModelManager IsNot Nothing Then
                    .ModelManager.RaiseTemplateChanged(oEventArgs)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The getter never returns Nothing: it creates an empty dictionary bound to this model on
    ''' first read.
    ''' </summary>
    Public Property BuildingElementTemplateDictionary() As BuildingElementTemplateDictionary
        Get
            If Me.oBuildingElementTemplates Is Nothing Then
                Me.oBuildingElementTemplates = New BuildingElementTemplateDictionary(Me)
            End If
            Return Me.oBuildingElementTemplates
        End Get
        Set(ByVal value As BuildingElementTemplateDictionary)
            ' On a read-only model the assignment is ignored silently, with no exception.
            If Me.IsReadOnly Then
                Return
            End If
            ' Nothing is accepted here; the next read of the property then creates a fresh empty
            ' dictionary.
            Me.oBuildingElementTemplates = value
            If Me.oBuildingElementTemplates IsNot Nothing Then
                Me.oBuildingElementTemplates.LibraryModel = Me
            End If
        End Set
    End Property

    ''' <summary>
    ''' Goes through the getter, so asking on a new library creates an empty dictionary and returns
    ''' False.
    ''' </summary>
    Public ReadOnly Property ContainsBuildingElementTemplates() As Boolean
        Get
            Return Me.BuildingElementTemplateDictionary.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' The = "" comparison also matches Nothing under Visual Basic string rules, so both empty and
    ''' null codes return Nothing before any lookup. A code that is not present also returns Nothing
    ''' rather than throwing.
    ''' </summary>
    Public Function GetBuildingElementTemplate(ByVal BuildingElementTemplateCode As String) As BuildingElementTemplate

        If BuildingElementTemplateCode = "" Then
            Return Nothing
        End If

        If Me.BuildingElementTemplateDictionary.ContainsKey(BuildingElementTemplateCode) Then
            Return Me.BuildingElementTemplateDictionary(BuildingElementTemplateCode)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Components subcollection"

    ''' <summary>
    ''' Same lazy-create and read-only-ignore pattern as BuildingElementTemplateDictionary.
    ''' </summary>
    Public Property ComponentTemplateDictionary() As ComponentTemplateDictionary
        Get
            If Me.oComponentTemplates Is Nothing Then
                Me.oComponentTemplates = New ComponentTemplateDictionary(Me)
            End If
            Return Me.oComponentTemplates
        End Get
        Set(ByVal value As ComponentTemplateDictionary)
            If Me.IsReadOnly Then
                Return
            End If
            Me.oComponentTemplates = value
            If Me.oComponentTemplates IsNot Nothing Then
                Me.oComponentTemplates.LibraryModel = Me
            End If
        End Set
    End Property

    Public ReadOnly Property ContainsComponentTemplates() As Boolean
        Get
            Return Me.ComponentTemplateDictionary.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Empty, Nothing and unknown codes all return Nothing; only a present key reaches the indexer.
    ''' </summary>
    Public Function GetComponentTemplate(ByVal ComponentTemplateCode As String) As ComponentTemplate

        If ComponentTemplateCode = "" Then
            Return Nothing
        End If

        If Me.ComponentTemplateDictionary.ContainsKey(ComponentTemplateCode) Then
            Return Me.ComponentTemplateDictionary(ComponentTemplateCode)
        Else
            Return Nothing
        End If
    End Function

#End Region


#Region "Components non unique subcollection (products and concrete templates)"

    ' concrete templates collection for reference only (no editing)
    Public Property ComponentTemplateNonUniqueDictionary() As ComponentTemplateNonUniqueDictionary
        Get
            If Me._ComponentNonUniqueTemplates Is Nothing Then
                Me._ComponentNonUniqueTemplates = New ComponentTemplateNonUniqueDictionary(Me)
            End If
            Return Me._ComponentNonUniqueTemplates
        End Get
        Set(ByVal value As ComponentTemplateNonUniqueDictionary)
            If Me.IsReadOnly Then
                Return
            End If
            Me._ComponentNonUniqueTemplates = value
            If Me._ComponentNonUniqueTemplates IsNot Nothing Then
                Me._ComponentNonUniqueTemplates.LibraryModel = Me
            End If
        End Set
    End Property

    Public ReadOnly Property ContainsComponentTemplatesNonUnique() As Boolean
        Get
            Return Me.ComponentTemplateNonUniqueDictionary.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Returns a ComponentTemplate from the non-unique dictionary. Empty, Nothing or unknown IDs
    ''' give Nothing.
    ''' </summary>
    Public Function GetComponentTemplateNonUnique(ByVal ComponentTemplateID As String) As ComponentTemplate

        If ComponentTemplateID = "" Then
            Return Nothing
        End If

        If Me.ComponentTemplateNonUniqueDictionary.ContainsKey(ComponentTemplateID) Then
            Return Me.ComponentTemplateNonUniqueDictionary(ComponentTemplateID)
        Else
            Return Nothing
        End If
    End Function

#End Region


#Region "Item templates subcollection"

    ''' <summary>
    ''' Same lazy-create and read-only-ignore pattern as the other template dictionaries.
    ''' </summary>
    Public Property ItemTemplateDictionary() As ItemTemplateDictionary
        Get
            If Me.oItemTemplates Is Nothing Then
                Me.oItemTemplates = New ItemTemplateDictionary(Me)
            End If
            Return Me.oItemTemplates
        End Get
        Set(ByVal value As ItemTemplateDictionary)
            If Me.IsReadOnly Then
                Return
            End If
            Me.oItemTemplates = value
            If Me.oItemTemplates IsNot Nothing Then
                Me.oItemTemplates.LibraryModel = Me
            End If
        End Set
    End Property

    Public ReadOnly Property ContainsItemTemplates() As Boolean
        Get
            Return Me.ItemTemplateDictionary.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Empty, Nothing and unknown codes all return Nothing.
    ''' </summary>
    Public Function GetItemTemplate(ByVal ItemTemplateCode As String) As ItemTemplate

        If ItemTemplateCode = "" Then
            Return Nothing
        End If

        If Me.ItemTemplateDictionary.ContainsKey(ItemTemplateCode) Then
            Return Me.ItemTemplateDictionary(ItemTemplateCode)
        Else
            Return Nothing
        End If
    End Function

#End Region


#Region "Units subcollection"

    ''' <summary>
    ''' Created lazily on first read and re-bound to this model on assignment unless the model is
    ''' read-only.
    ''' </summary>
    Public Property UnitDefinitionDictionary() As UnitDefinitionDictionary
        Get
            If Me.oUnitDefinitions Is Nothing Then
                Me.oUnitDefinitions = New UnitDefinitionDictionary(Me)
            End If
            Return Me.oUnitDefinitions
        End Get
        Set(ByVal value As UnitDefinitionDictionary)
            If Me.IsReadOnly Then
                Return
            End If
            Me.oUnitDefinitions = value
            If Me.oUnitDefinitions IsNot Nothing Then
                Me.oUnitDefinitions.LibraryModel = Me
            End If
        End Set
    End Property

    Public ReadOnly Property ContainsUnitDefinitions() As Boolean
        Get
            Return Me.UnitDefinitionDictionary.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Empty, Nothing and unknown unit codes all return Nothing.
    ''' </summary>
    Public Function GetUnitDefinition(ByVal UnitCode As String) As UnitDefinition


        If UnitCode = "" Then
            Return Nothing
        End If

        If Me.UnitDefinitionDictionary.ContainsKey(UnitCode) Then
            Return Me.UnitDefinitionDictionary(UnitCode)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Cost groups subcollection"

    ''' <summary>
    ''' Created lazily on first read; a read-only model ignores assignment.
    ''' </summary>
    Public Property CostGroupDictionary() As CostGroupDictionary
        Get
            If Me.oCostGroups Is Nothing Then
                Me.oCostGroups = New CostGroupDictionary(Me)
            End If
            Return Me.oCostGroups
        End Get
        Set(ByVal value As CostGroupDictionary)
            If Me.IsReadOnly Then
                Return
            End If
            Me.oCostGroups = value
            If Me.oCostGroups IsNot Nothing Then
                Me.oCostGroups.LibraryModel = Me
            End If
        End Set
    End Property

    Public ReadOnly Property ContainsCostGroups() As Boolean
        Get
            Return Me.CostGroupDictionary.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Empty, Nothing and unknown codes all return Nothing.
    ''' </summary>
    Public Function GetCostGroup(ByVal Code As String) As CostGroup

        If Code = "" Then
            Return Nothing
        End If

        If Me.CostGroupDictionary.ContainsKey(Code) Then
            Return Me.CostGroupDictionary(Code)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Group Categories subcollection"

    ''' <summary>
    ''' Created lazily on first read; a read-only model ignores assignment.
    ''' </summary>
    Public Property GroupCategoryDictionary() As GroupCategoryDictionary
        Get
            If Me.oGroupCategories Is Nothing Then
                Me.oGroupCategories = New GroupCategoryDictionary(Me)
            End If
            Return Me.oGroupCategories
        End Get
        Set(ByVal value As GroupCategoryDictionary)
            If Me.IsReadOnly Then
                Return
            End If
            Me.oGroupCategories = value
            If Me.oGroupCategories IsNot Nothing Then
                Me.oGroupCategories.LibraryModel = Me
            End If
        End Set
    End Property

    Public ReadOnly Property ContainsGroupCategories() As Boolean
        Get
            Return Me.GroupCategoryDictionary.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Empty, Nothing and unknown codes all return Nothing.
    ''' </summary>
    Public Function GetGroupCategory(ByVal Code As String) As GroupCategory

        If Code = "" Then
            Return Nothing
        End If

        If Me.GroupCategoryDictionary.ContainsKey(Code) Then
            Return Me.GroupCategoryDictionary(Code)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Supplier subcollection"

    ''' <summary>
    ''' Follows the same lazy-create and read-only-ignore pattern, but this dictionary is not part
    ''' of GetClone, PropagateModel or the lock and unlock overrides above.
    ''' </summary>
    Public Property Suppliers() As SupplierDictionary
        Get
            If Me.oSuppliers Is Nothing Then
                Me.oSuppliers = New SupplierDictionary(Me)
            End If
            Return Me.oSuppliers
        End Get
        Set(ByVal value As SupplierDictionary)
            If Me.IsReadOnly Then
                Return
            End If
            Me.oSuppliers = value
            If Me.oSuppliers IsNot Nothing Then
                Me.oSuppliers.LibraryModel = Me
            End If
        End Set
    End Property

    Public ReadOnly Property ContainsSuppliers() As Boolean
        Get
            Return Me.Suppliers.Count <> 0
        End Get
    End Property

    ''' <summary>
    ''' Suppliers are keyed by name; empty, Nothing and unknown names return Nothing.
    ''' </summary>
    Public Function GetSupplier(ByVal Name As String) As Supplier

        If Name = "" Then
            Return Nothing
        End If

        If Me.Suppliers.ContainsKey(Name) Then
            Return Me.Suppliers(Name)
        Else
            Return Nothing
        End If
    End Function

#End Region
#End Region

    ''' <summary>
    ''' Copies slots 0 to 9 of both project tag lists into this library through the range-checked
    ''' setters. The project's lists must hold at least ten entries, or reading index i fails.
    ''' </summary>
    Public Sub CopyTagsFromProject(ByVal item As Connection.Project)
        For i As Integer = 0 To 9
            Me.SetBuildingElementTagName(i, item.BuildingElementTagNames(i))
            Me.SetComponentTagName(i, item.ComponentTagNames(i))
        Next
    End Sub

    ''' <summary>
    ''' Returns the live list instance, so changes made through it, including added or removed
    ''' entries, affect this model directly.
    ''' </summary>
    Public ReadOnly Property BuildingElementTagNames As List(Of String)
        Get
            Return Me.oBuildingElementTagNames
        End Get
    End Property

    Public Sub SetBuildingElementTagName(ByVal index As Integer, ByVal value As String)
        ' Indexes outside 0 to 9 are ignored silently, so SetBuildingElementTagName(10, "x") does
        ' nothing. The non-short-circuit And is harmless because both tests are plain comparisons.
        If index >= 0 And index <= 9 Then
            Me.oBuildingElementTagNames(index) = value
        End If
    End Sub

    ''' <summary>
    ''' Returns the live list instance, as BuildingElementTagNames does.
    ''' </summary>
    Public ReadOnly Property ComponentTagNames As List(Of String)
        Get
            Return Me.oComponentTagNames
        End Get
    End Property

    Public Sub SetComponentTagName(ByVal index As Integer, ByVal value As String)
        ' Same silent 0 to 9 range check as SetBuildingElementTagName.
        If index >= 0 And index <= 9 Then
            Me.oComponentTagNames(index) = value
        End If
    End Sub

End Class
End Namespace
