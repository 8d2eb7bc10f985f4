' Read-only, index-ordered list of library models. Only code in the same assembly can add to it;
' callers read it through the indexer, IndexOf, Contains and CopyTo.
Namespace Models.Library
  Public Class LibraryModelCollection
    Inherits System.Collections.ReadOnlyCollectionBase

    Friend Sub New()
      MyBase.New()
    End Sub

    Friend Function Add(ByRef LibraryModel As LibraryModel) As Boolean
      Try
        ' Any exception from the inner list becomes a False result instead of propagating.
        InnerList.Add(LibraryModel)
        Add = True
      Catch objException As System.Exception
        ' Return False on any exception 
        Add = False
      End Try
    End Function


#Region "Collection Methods"

    Default Public ReadOnly Property Item(ByVal index As Integer) As LibraryModel
      Get
        ' An out-of-range index throws from the inner list.
        Item = CType(InnerList(index), LibraryModel)
      End Get
    End Property


    Public Function IndexOf(ByVal value As LibraryModel) As Integer
      IndexOf = InnerList.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As LibraryModel) As Boolean
      Contains = InnerList.Contains(value)
    End Function

    Public Sub CopyTo(ByRef array As LibraryModel(), ByVal index As Integer)
      InnerList.CopyTo(array, index)
    End Sub


#End Region

  End Class
End Namespace
