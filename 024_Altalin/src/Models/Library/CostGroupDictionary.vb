' Stores cost groups under the normalized form of each group's code. Add makes this dictionary the
' item's parent and replaces any entry with the same normalized key. The indexer normalizes the
' code the same way before looking it up. Values copies the current entries into a fresh read-only
' collection. Cloning deep-copies every group through Add, so the clone becomes the parent of its
' copies.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class CostGroupDictionary
        Inherits LibraryModelDictionaryBase

        Public Sub New()
            MyBase.New()
        End Sub

        Friend Sub New(ByRef LibraryModel As LibraryModel)
            MyBase.New(LibraryModel)
        End Sub

        Protected Overrides Function GetClone() As Object
            Dim Clone As New CostGroupDictionary
            For Each Entry As DictionaryEntry In Dictionary
                ' Each group is cloned first and then passed through Add, which sets the clone
                ' dictionary as the copy's ParentDictionary.
                Clone.Add(CType(CType(Entry.Value, Library.CostGroup).Clone, CostGroup))
            Next
            Return Clone
        End Function

        Friend Overrides Sub PropagateLibraryModel()
            For Each Entry As DictionaryEntry In Dictionary
                ' Points every stored group back at this dictionary, so that entries placed
                ' without Add still report the right container.
                DirectCast(Entry.Value, CostGroup).ParentDictionary = Me
            Next
        End Sub

        Public Overloads Function Add(ByRef Item As CostGroup) As Boolean
            If IsReadOnly Then Return False
            If Item Is Nothing Then Return False
            ' The code is the key, so a group without one cannot be stored.
            If Item.Code = "" Then Return False 'Not allow to add a CostGroup without key
            Item.ParentDictionary = Me
            Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(Item.Code)
            ' When a group with the same normalized code is already stored, the new item replaces
            ' it. The replaced item keeps its ParentDictionary pointing here.
            If Dictionary.Contains(Key) Then
                Dictionary(Key) = Item
            Else
                Dictionary.Add(Key, Item)
            End If
            Return True
        End Function

        Public Overloads Function Remove(ByRef Item As CostGroup) As Boolean
            If Item Is Nothing Then Return False
            ' Removal goes by code through the base Remove, and its result is returned unchanged.
            Return Remove(Item.Code)
        End Function

        Default Public ReadOnly Property Item(ByVal Code As String) As CostGroup
            Get
                ' An empty code returns Nothing without normalizing or searching.
                If Code = "" Then Return Nothing
                Dim Key As String = Altalin.Utilities.Tools.GetNormalizedKey(Code)
                If Dictionary.Contains(Key) Then
                    Return CType(Dictionary(Key), Library.CostGroup)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property Values() As CostGroupCollection
            'This property makes possible to iterate through items using For Each ..In construct
            Get
                ' A new collection is built on each read, so later changes to the dictionary do
                ' not show up in an earlier snapshot. The groups in it are the stored instances,
                ' not copies.
                Dim Collection As New CostGroupCollection
                For Each Entry As DictionaryEntry In Dictionary
                    Collection.Add(DirectCast(Entry.Value, Library.CostGroup))
                Next
                Return Collection
            End Get
        End Property

    End Class

End Namespace
