' Stores a category's groups under the normalized form of each group's code. When it is built for
' a category, that category becomes its parent item, and Group.Category reads the category's Name
' through it. Add sets this dictionary as the group's parent, which also blocks later writes to
' the group's own category. Cloning copies every group into a dictionary that has no parent until
' its owner sets one.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupDictionary
        Inherits LibraryModelChildDictionaryBase

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByRef Category As GroupCategory)
            MyBase.New()
            ' Keeping the category as parent item is what makes each stored group report the
            ' category's Name as its category.
            oParentItem = Category
        End Sub

        Friend Overrides Sub PropagateParentItem()
            For Each Entry As DictionaryEntry In Dictionary
                ' Points every stored group back at this dictionary so each one can reach the
                ' category above it.
                DirectCast(Entry.Value, Group).ParentDictionary = Me
            Next
        End Sub

        Protected Overrides Function GetClone() As Object
            Dim Clone As New GroupDictionary
            For Each Entry As DictionaryEntry In Dictionary
                ' The parameterless constructor leaves the clone with no parent item;
                ' GroupCategory.GetClone sets one afterwards.
                Clone.Add(CType(CType(Entry.Value, Library.Group).Clone, Library.Group))
            Next
            Return Clone
        End Function

        Public Overloads Function Add(ByRef Item As Group) As Boolean
            If IsReadOnly Then Return False
            If Item Is Nothing Then Return False
            If Item.Code = "" Then Return False 'Not allow to add a Group without key
            ' After this a group's Category setter no longer stores anything, because the group
            ' now has a parent dictionary.
            Item.ParentDictionary = Me
            Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(Item.Code)
            ' A group with the same normalized code is replaced by the new item.
            If Dictionary.Contains(Key) Then
                Dictionary(Key) = Item
            Else
                Dictionary.Add(Key, Item)
            End If
            Return True
        End Function

        Public Overloads Function Remove(ByRef Item As Group) As Boolean
            If Item Is Nothing Then Return False
            Return Remove(Item.Code)
        End Function

        Default Public ReadOnly Property Item(ByVal Code As String) As Group
            Get
                ' An empty code returns Nothing without a search.
                If Code = "" Then Return Nothing
                Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(Code)
                If Dictionary.Contains(Key) Then
                    Return CType(Dictionary(Key), Library.Group)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property Values() As GroupCollection
            Get
                ' A fresh collection is built on each read, holding the stored instances rather
                ' than copies.
                Dim Collection As New GroupCollection
                For Each Entry As DictionaryEntry In Dictionary
                    Collection.Add(DirectCast(Entry.Value, Library.Group))
                Next
                Return Collection
            End Get
        End Property

    End Class

End Namespace
