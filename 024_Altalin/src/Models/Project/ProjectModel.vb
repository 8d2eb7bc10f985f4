' Builds the project aggregate. One ProjectModel owns dictionaries of budget tasks, procurement
' tasks, generic task assignments, building element, component and item instances and locations,
' plus a DesignModel and its own library dictionary. The constructor creates all of them. Whenever
' the model is attached to a parent dictionary, it derives its context from that parent and then
' pushes itself to every child through PropagateModel. Library lookups use the model's own
' libraries, or the shared ModelManager ones when the context is Managed, and each dictionary
' setter ignores Nothing and re-parents the new dictionary to this model.
Imports Altalin.Models.Library
Imports Altalin.Interfaces
Imports Altalin.ServiceIOModels

Namespace Models.Project
Public Class ProjectModel
    Inherits Models.ModelBase
    Private oParentDictionary As ModelDictionaryBase
    Private BudgetTasks As BudgetTaskDictionary
    Private ProcurementTasks As ProcurementTaskDictionary
    Private GenericTaskAssignments As GenericTaskAssignmentDictionary
    Private oBuildingElementInstances As BuildingElementInstanceDictionary
    Private oComponentInstances As ComponentInstanceDictionary
    Private oItemInstances As ItemInstanceDictionary
    Private oLocations As LocationDictionary
    Private oDesignModel As DesignModel
    Private oLibraryModels As LibraryModelDictionary


    Public Sub New()
        ' Each child dictionary gets this model as its owner at construction. The DesignModel is
        ' created without one and only gets its owner through PropagateModel or the DesignModel
        ' setter.
        oLibraryModels = New LibraryModelDictionary(Me)
        oDesignModel = New DesignModel
        BudgetTasks = New BudgetTaskDictionary(Me)
        ProcurementTasks = New ProcurementTaskDictionary(Me)
        GenericTaskAssignments = New GenericTaskAssignmentDictionary(Me)

        oBuildingElementInstances = New BuildingElementInstanceDictionary(Me)
        oComponentInstances = New ComponentInstanceDictionary(Me)
        oItemInstances = New ItemInstanceDictionary(Me)
        oLocations = New LocationDictionary(Me)
    End Sub


    Protected Overrides Function GetClone() As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Reassigns this model to every child so they pick up its current context; the
    ''' ParentDictionary setter calls this as its last step.
    ''' </summary>
    Protected Overrides Sub PropagateModel()

        ' Notify all children 
        oBuildingElementInstances.ProjectModel = Me
        oComponentInstances.ProjectModel = Me
        oItemInstances.ProjectModel = Me
        oLocations.ProjectModel = Me

        oDesignModel.ProjectModel = Me
        oLibraryModels.ProjectModel = Me
        BudgetTasks.ProjectModel = Me
        ProcurementTasks.ProjectModel = Me
        GenericTaskAssignments.ProjectModel = Me

    End Sub

    'Set ParentDictionary
    Friend Property ParentDictionary As ModelDictionaryBase
        Get
            Return oParentDictionary
        End Get
        Set(ByVal value As ModelDictionaryBase)
            oParentDictionary = value

            ' value must not be Nothing, because its Context is read straight away. A StandAlone
            ' parent puts this model in List context, Model and Managed carry over unchanged, and
            ' any other value becomes Unknown.
            Select Case oParentDictionary.Context
                Case Enumerations.ModelContext.StandAlone
                    MyBase.SetContext(Enumerations.ModelContext.List)
                Case Enumerations.ModelContext.Model
                    MyBase.SetContext(Enumerations.ModelContext.Model)
                Case Enumerations.ModelContext.Managed
                    MyBase.SetContext(Enumerations.ModelContext.Managed)
                Case Else
                    MyBase.SetContext(Enumerations.ModelContext.Unknown)
            End Select

            ' This runs after SetContext so that children which pass the model to ResolveContext
            ' on assignment, as ProcurementTaskDictionary does, receive it with the new context
            ' already in place.
            PropagateModel()

        End Set
    End Property

    Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
    End Function
    Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
    End Function
    ReadOnly Property LibraryDictionary As LibraryModelDictionary
        Get
            ' In Managed context the shared ModelManager libraries are used and oLibraryModels is
            ' bypassed, so libraries added to this model's own dictionary are not seen there.
            If Context = Enumerations.ModelContext.Managed Then
                Return ModelManager.LibraryDictionary
            Else
                Return oLibraryModels
            End If
        End Get
    End Property
    ReadOnly Property DefaultLibrary As LibraryModel
        Get
            If Context = Enumerations.ModelContext.Managed Then
                Return ModelManager.DefaultLibrary
            Else
                ' Outside Managed context, a new LibraryModel is added when no default library
                ' exists and DefaultLibrary is then read again; the template Add and Remove
                ' functions below go through this property.
                If LibraryDictionary.DefaultLibrary Is Nothing Then LibraryDictionary.Add(New LibraryModel)
                Return LibraryDictionary.DefaultLibrary
            End If
        End Get
    End Property
    ReadOnly Property ContainsLibraries As Boolean
        Get
            ' The Count is converted to Boolean: 0 gives False and any other count, such as 3,
            ' gives True. The other Contains properties work the same way.
            Return LibraryDictionary.Count
        End Get
    End Property

    Function ClearInstances() As Boolean
        ' A read-only model is left untouched and reports False. Only the task and instance
        ' dictionaries are cleared; locations, libraries and the design model stay as they are.
        If IsReadOnly = True Then Return False
        BudgetTasks.Clear()
        ProcurementTasks.Clear()
        GenericTaskAssignments.Clear()
        BuildingElementInstanceDictionary.Clear()
        ComponentInstanceDictionary.Clear()
        ItemInstanceDictionary.Clear()
        Return True
    End Function

    Public Property BudgetTaskDictionary As BudgetTaskDictionary
        Get
            Return BudgetTasks
        End Get
        Set(ByVal Value As BudgetTaskDictionary)
            ' Nothing is ignored so the field never becomes Nothing, and the new dictionary is
            ' then pointed at this model. The other dictionary setters follow the same pattern.
            If Value Is Nothing Then Exit Property
            BudgetTasks = Value
            BudgetTasks.ProjectModel = Me
        End Set
    End Property

    ReadOnly Property ContainsBudgetTasks() As Boolean
        Get
            Return BudgetTasks.Count
        End Get
    End Property

    Public Property ProcurementTaskDictionary As ProcurementTaskDictionary
        Get
            Return ProcurementTasks
        End Get
        Set(ByVal Value As ProcurementTaskDictionary)
            If Value Is Nothing Then Exit Property
            ProcurementTasks = Value
            ProcurementTasks.ProjectModel = Me
        End Set
    End Property

    ReadOnly Property ContainsProcurementTasks() As Boolean
        Get
            Return ProcurementTasks.Count
        End Get
    End Property

    Public Property GenericTaskAssignmentDictionary As GenericTaskAssignmentDictionary
        Get
            Return GenericTaskAssignments
        End Get
        Set(ByVal Value As GenericTaskAssignmentDictionary)
            If Value Is Nothing Then Exit Property
            GenericTaskAssignments = Value
            GenericTaskAssignments.ProjectModel = Me
        End Set
    End Property

    ReadOnly Property ContainsGenericTaskAssignments() As Boolean
        Get
            Return GenericTaskAssignments.Count
        End Get
    End Property

    'BuildingElements
    Public Property BuildingElementInstanceDictionary As BuildingElementInstanceDictionary
        Get
            Return oBuildingElementInstances
        End Get
        Set(ByVal Value As BuildingElementInstanceDictionary)
            If Value Is Nothing Then Exit Property
            oBuildingElementInstances = Value
            oBuildingElementInstances.ProjectModel = Me
        End Set
    End Property
    ReadOnly Property ContainsBuildingElementInstances() As Boolean
        Get
            Return oBuildingElementInstances.Count
        End Get
    End Property

    ReadOnly Property ContainsChildComponentInstances() As Boolean
        Get
            ' Stops at the first building element instance that has child component instances, and
            ' returns False without looping when there are no instances at all.
            If ContainsBuildingElementInstances = False Then Return False
            For Each oBuildingElementInstance As BuildingElementInstance In oBuildingElementInstances.Values
                If oBuildingElementInstance.ContainsChildComponentInstances Then Return True
            Next
            Return False
        End Get
    End Property

    Function AddBuildingElementTemplate(ByRef TheTemplate As Library.BuildingElementTemplate) As Boolean
        ' Templates are always added to and removed from the default library, while the Get
        ' functions go through LibraryDictionary.
        Return DefaultLibrary.BuildingElementTemplateDictionary.Add(TheTemplate)
    End Function
    Function RemoveBuildingElementTemplate(ByRef TheTemplate As Library.BuildingElementTemplate) As Boolean
        Return DefaultLibrary.BuildingElementTemplateDictionary.Remove(TheTemplate)
    End Function
    Function GetBuildingElementTemplate(ByRef TemplateReference As Library.TemplateReference) As Library.BuildingElementTemplate
        Return LibraryDictionary.GetBuildingElementTemplate(TemplateReference)
    End Function
    Function GetBuildingElementTemplateCollection() As Library.BuildingElementTemplateCollection
        Return LibraryDictionary.GetBuildingElementTemplateCollection
    End Function

    Function GetChildComponentTemplate(ByRef TemplateReference As Library.TemplateReference) As Library.ChildComponentTemplate
        Return Nothing
    End Function


    Function RemoveBuildingElementInstance(ByRef TemplateReference As Library.TemplateReference) As Boolean
        ' Only a code reference of type BuildingElement is accepted, and the instance is then
        ' removed by its TemplateCode; any other kind of reference returns False without touching
        ' the dictionary.
        If TemplateReference Is Nothing Then Return False
        If TemplateReference.IsCodeReference = False Then Return False
        If TemplateReference.Type <> Enumerations.TemplateType.BuildingElement Then Return False
        Return BuildingElementInstanceDictionary.Remove(TemplateReference.TemplateCode)
    End Function

    'Components
    Public Property ComponentInstanceDictionary As ComponentInstanceDictionary
        Get
            Return oComponentInstances
        End Get
        Set(ByVal Value As ComponentInstanceDictionary)
            If Value Is Nothing Then Exit Property
            oComponentInstances = Value
            oComponentInstances.ProjectModel = Me
        End Set
    End Property
    ReadOnly Property ContainsComponentInstances() As Boolean
        Get
            Return oComponentInstances.Count
        End Get
    End Property
    ReadOnly Property ContainsChildItemInstances() As Boolean
        Get
            ' Uses the same early exit and scan as ContainsChildComponentInstances, but over
            ' component instances.
            If ContainsComponentInstances = False Then Return False
            For Each oComponentInstance As ComponentInstance In oComponentInstances.Values
                If oComponentInstance.ContainsChildItemInstances Then Return True
            Next
            Return False
        End Get
    End Property

    Function AddComponentTemplate(ByRef TheTemplate As Library.ComponentTemplate) As Boolean
        Return DefaultLibrary.ComponentTemplateDictionary.Add(TheTemplate)
    End Function
    Function RemoveComponentTemplate(ByRef TheTemplate As Library.ComponentTemplate) As Boolean
        Return DefaultLibrary.ComponentTemplateDictionary.Remove(TheTemplate)
    End Function
    Function GetComponentTemplate(ByRef TemplateReference As Library.TemplateReference) As Library.ComponentTemplate
        Return LibraryDictionary.GetComponentTemplate(TemplateReference)
    End Function
    Function GetComponentTemplateCollection() As Library.ComponentTemplateCollection
        Return LibraryDictionary.GetComponentTemplateCollection
    End Function
    Function RemoveComponentInstance(ByRef TemplateReference As Library.TemplateReference) As Boolean
        ' Applies the same checks as RemoveBuildingElementInstance, except that the reference must
        ' be of type Component.
        If TemplateReference Is Nothing Then Return False
        If TemplateReference.IsCodeReference = False Then Return False
        If TemplateReference.Type <> Enumerations.TemplateType.Component Then Return False
        Return ComponentInstanceDictionary.Remove(TemplateReference.TemplateCode)
    End Function

    'Items
    Public Property ItemInstanceDictionary As ItemInstanceDictionary
        Get
            Return oItemInstances
        End Get
        Set(ByVal Value As ItemInstanceDictionary)
            If Value Is Nothing Then Exit Property
            oItemInstances = Value
            oItemInstances.ProjectModel = Me
        End Set
    End Property
    ReadOnly Property ContainsItemInstances() As Boolean
        Get
            Return oItemInstances.Count
        End Get
    End Property
    Function GetItemTemplate(ByRef TemplateReference As Library.TemplateReference) As Library.ItemTemplate

        ' TemplateReference must not be Nothing. Only Item and ChildItem references are looked up;
        ' for any other type the function falls through and returns Nothing.
        If (TemplateReference.Type = Enumerations.TemplateType.Item Or TemplateReference.Type = Enumerations.TemplateType.ChildItem) Then

            ' A library reference is looked up only in that library. If the library or the code is
            ' missing, the result is Nothing and no other library is searched.
            If TemplateReference.IsLibraryReference Then
                If LibraryDictionary.ContainsKey(TemplateReference.LibraryKey) = False Then Return Nothing
                Dim oLibrary As LibraryModel = LibraryDictionary.Item(TemplateReference.LibraryKey)
                If oLibrary.ItemTemplateDictionary.ContainsKey(TemplateReference.TemplateCode) Then
                    Return oLibrary.ItemTemplateDictionary.Item(TemplateReference.TemplateCode)
                Else
                    Return Nothing
                End If
            End If

            ' Without a library reference, libraries are searched in the order Values yields them
            ' and the first one holding the code wins, so a code present in two libraries resolves
            ' to whichever comes first.
            For Each oLibrary As LibraryModel In LibraryDictionary.Values
                If oLibrary.ItemTemplateDictionary.ContainsKey(TemplateReference.TemplateCode) Then
                    Return oLibrary.ItemTemplateDictionary.Item(TemplateReference.TemplateCode)
                End If
            Next

            Return Nothing

        End If

    End Function

    Public Property DesignModel As DesignModel
        Get
            Return oDesignModel
        End Get
        Set(ByVal Value As DesignModel)
            ' As with the dictionaries, Nothing is ignored and the new DesignModel is given this
            ' model as its owner.
            If Value Is Nothing Then Exit Property
            oDesignModel = Value
            oDesignModel.ProjectModel = Me
        End Set

    End Property

    Public Property LocationDictionary As LocationDictionary
        Get
            Return oLocations
        End Get
        Set(ByVal value As LocationDictionary)
            If value Is Nothing Then Exit Property
            oLocations = value
            oLocations.ProjectModel = Me
        End Set
    End Property
    Public ReadOnly Property ContainsLocations As Boolean
        Get
            Return oLocations.Count
        End Get
    End Property

    ''' <summary>
    ''' This is a plain stored value with no checks, and it stays 0 until set.
    ''' </summary>
    Private _V10EmployerExpenseCostGroupCode As Int32
    Public Property V10EmployerExpenseCostGroupCode As Int32
        Get
            Return _V10EmployerExpenseCostGroupCode
        End Get
        Set(ByVal value As Int32)
            _V10EmployerExpenseCostGroupCode = value
        End Set
    End Property

End Class

End Namespace
