Option Explicit On
Option Strict On

Namespace Models.Library


    ''' <summary>
    ''' Dictionary of component templates keyed by the normalized template ID, so templates with the
    ''' same content can sit side by side under different IDs.
    ''' </summary>
    Public Class ComponentTemplateNonUniqueDictionary
        Inherits LibraryModelDictionaryBase

        Public Sub New()
            MyBase.New()
        End Sub

        Friend Sub New(ByRef LibraryModel As LibraryModel)
            MyBase.New(LibraryModel)
        End Sub

        Protected Overrides Function GetClone() As Object
            Dim Clone As New ComponentTemplateNonUniqueDictionary
            For Each Entry As DictionaryEntry In Dictionary
                Clone.Add(CType(CType(Entry.Value, Library.ComponentTemplate).Clone, ComponentTemplate))
            Next
            Return Clone
        End Function

        Friend Overrides Sub PropagateLibraryModel()
            For Each Entry As DictionaryEntry In Dictionary
                DirectCast(Entry.Value, ComponentTemplate).ParentDictionary = Me
            Next
        End Sub

        Public Overloads Function Add(ByRef Item As ComponentTemplate) As Boolean
            'This function overrides the inherited Add method in order to add a template
            'to a non-unique dictionary
            'For this dictionary the item may be the same as others but it differ in key (ID)
            If IsReadOnly Then Return False
            If Item Is Nothing Then Return False
            If Item.ID = "" Then Return False 'Not allowed to add a template without key
            ' The item is bound to this dictionary before it is stored, whether it ends up as a
            ' new entry or a replacement.
            Item.ParentDictionary = Me
            Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(Item.ID)
            ' An existing normalized key is overwritten rather than rejected, so Add returns True
            ' for both a new and a replaced template.
            If Dictionary.Contains(Key) Then
                Dictionary(Key) = Item
            Else
                Dictionary.Add(Key, Item)
            End If
            'Raising the event associated to the insertion of a component
            If LibraryModel IsNot Nothing Then LibraryModel.RaiseComponentTemplateAdded(CType(Item.TemplateReference.Clone, TemplateReference))
            Return True
        End Function

        Public Overloads Function Remove(ByRef Item As ComponentTemplate) As Boolean
            'This function overrides the inherited Remove method in order to remove in a cascade way
            'all instances of current template
            If Item Is Nothing Then Return False
            ' The cascade runs only when the keyed removal succeeded; an ID that is not present
            ' leaves instances untouched and returns False.
            If Not Remove(Item.ID) Then Return False
            'Removing all Component instances corresponding to given Component template ID
            If LibraryModel IsNot Nothing Then
            Select Case LibraryModel.Context
                Case Enumerations.ModelContext.Model
                    CType(LibraryModel.ParentDictionary, LibraryModelDictionary).ProjectModel.RemoveComponentInstance(New TemplateReference(Item))
                Case Enumerations.ModelContext.Managed
                    CType(LibraryModel.ParentDictionary, LibraryModelDictionary).ModelManager.RemoveComponentInstances(New TemplateReference(Item))
            End Select
            'Raising the event associated to the removing of a component
            LibraryModel.RaiseComponentTemplateRemoved(CType(Item.TemplateReference.Clone, TemplateReference))
            End If
            Return True
        End Function

        Default Public ReadOnly Property Item(ByVal ID As String) As ComponentTemplate
            Get
                ' An empty or Nothing ID returns Nothing; lookups use the same key normalization
                ' as Add.
                If ID = "" Then Return Nothing
                Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(ID)
                If Dictionary.Contains(Key) Then
                    Return CType(Dictionary(Key), Library.ComponentTemplate)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A new collection is built on every call, so later adds or removes do not change a
        ''' collection already returned.
        ''' </summary>
        Public ReadOnly Property Values() As ComponentTemplateCollection
            'This property makes possible to iterate through items using For Each ..In construct
            Get
                Dim Collection As New ComponentTemplateCollection
                For Each Entry As DictionaryEntry In Dictionary
                    Collection.Add(DirectCast(Entry.Value, Library.ComponentTemplate))
                Next
                Return Collection
            End Get
        End Property

        ''' <summary>
        ''' Blank patterns are skipped, so all-blank arguments return every template. The four
        ''' patterns must not be Nothing because Trim is called on them.
        ''' </summary>
        Public ReadOnly Property FilteredValues(ByVal ClassPattern As String, _
                                                         ByVal CodePattern As String, _
                                                         ByVal NamePattern As String, _
                                                         ByVal DescriptionPattern As String, _
                                                         ByVal UnitCode As String) As ComponentTemplateCollection
            'This property makes possible to iterate only through components matching the given patterns
            Get
                Dim Collection As New ComponentTemplateCollection
                Dim Item As ComponentTemplate
                Dim FilterIsFine As Boolean
                For Each Entry As DictionaryEntry In Dictionary
                    Item = CType(Entry.Value, Library.ComponentTemplate)
                    FilterIsFine = True
                    ' The emptiness test does not trim UnitCode, so a whitespace-only unit code
                    ' still filters and matches only units that trim to empty. Units compare
                    ' case-insensitively after trimming.
                    If FilterIsFine And UnitCode <> "" Then
                        If Item.UnitDefinition.UnitCode.Trim.ToUpper <> UnitCode.Trim.ToUpper Then FilterIsFine = False
                    End If
                    ' Each test runs only while FilterIsFine is still True, so the first failing
                    ' criterion decides the item. Class and code use identity matching; name and
                    ' description use definition matching.
                    If FilterIsFine And ClassPattern.Trim <> "" Then
                        FilterIsFine = Utilities.SelectionEngine.MatchIdentity(Item.ClassName, ClassPattern, False)
                    End If
                    If FilterIsFine And CodePattern.Trim <> "" Then
                        FilterIsFine = Utilities.SelectionEngine.MatchIdentity(Item.Code, CodePattern, False)
                    End If
                    If FilterIsFine And NamePattern.Trim <> "" Then
                        FilterIsFine = Utilities.SelectionEngine.MatchDefinition(Item.Name, NamePattern, False)
                    End If
                    If FilterIsFine And DescriptionPattern.Trim <> "" Then
                        FilterIsFine = Utilities.SelectionEngine.MatchDefinition(Item.Description, DescriptionPattern, False)
                    End If
                    If FilterIsFine Then
                        Collection.Add(Item)
                    End If
                Next
                Return Collection
            End Get
        End Property

    End Class

End Namespace
