' Stores group categories under the normalized form of each category's code. Add makes this
' dictionary the category's parent and overwrites any entry with the same normalized key. The
' indexer normalizes the code before searching, and Values snapshots the entries. Cloning copies
' each category, and with it that category's group dictionary, then adds the copy so the clone
' becomes its parent.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupCategoryDictionary
        Inherits LibraryModelDictionaryBase

        Public Sub New()
            MyBase.New()
        End Sub

        Friend Sub New(ByRef LibraryModel As LibraryModel)
            MyBase.New(LibraryModel)
        End Sub

        Friend Overrides Sub PropagateLibraryModel()
            For Each Entry As DictionaryEntry In Dictionary
                ' Points every stored category back at this dictionary so each one reports the
                ' container that actually holds it.
                DirectCast(Entry.Value, GroupCategory).ParentDictionary = Me
            Next
        End Sub

        Protected Overrides Function GetClone() As Object
            Dim Clone As New GroupCategoryDictionary
            For Each Entry As DictionaryEntry In Dictionary
                ' GroupCategory.Clone deep-copies the category's groups too, so the clone shares
                ' no groups with the source.
                Clone.Add(CType(CType(Entry.Value, Library.GroupCategory).Clone, Library.GroupCategory))
            Next
            Return Clone
        End Function

        Public Overloads Function Add(ByRef Item As GroupCategory) As Boolean
            If IsReadOnly Then Return False
            If Item Is Nothing Then Return False
            ' The code is the key, so a category without one cannot be stored.
            If Item.Code = "" Then Return False 'Not allow to add a category without key
            Item.ParentDictionary = Me
            Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(Item.Code)
            ' A category with the same normalized code is replaced. The old instance keeps its
            ' ParentDictionary pointing here.
            If Dictionary.Contains(Key) Then
                Dictionary(Key) = Item
            Else
                Dictionary.Add(Key, Item)
            End If
            Return True
        End Function

        Public Overloads Function Remove(ByRef Item As GroupCategory) As Boolean
            If Item Is Nothing Then Return False
            ' Removal goes by code through the base Remove, and its result is returned unchanged.
            Return Remove(Item.Code)
        End Function

        Default Public ReadOnly Property Item(ByVal Code As String) As GroupCategory
            Get
                ' An empty code returns Nothing without a search.
                If Code = "" Then Return Nothing
                Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(Code)
                If Dictionary.Contains(Key) Then
                    Return CType(Dictionary(Key), Library.GroupCategory)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property Values() As GroupCategoryCollection
            Get
                ' A fresh collection is built on each read, holding the stored instances rather
                ' than copies.
                Dim Collection As New GroupCategoryCollection
                For Each Entry As DictionaryEntry In Dictionary
                    Collection.Add(DirectCast(Entry.Value, Library.GroupCategory))
                Next
                Return Collection
            End Get
        End Property

    End Class

End Namespace
