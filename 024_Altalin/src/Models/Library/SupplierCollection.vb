' Read-only, index-ordered list of suppliers, filled only from within the assembly, as
' SupplierDictionary.Values does when it builds a snapshot.
Namespace Models.Library
  Public Class SupplierCollection
    Inherits System.Collections.ReadOnlyCollectionBase

    Friend Sub New()
      MyBase.New()
    End Sub

    Friend Function Add(ByRef TheSupplier As Supplier) As Boolean
      Try
        ' Exceptions are swallowed and reported as False.
        InnerList.Add(TheSupplier)
        Add = True
      Catch er As System.Exception
        ' Return False on any exception 
        Add = False
      End Try
    End Function

#Region "Collection Methods"

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Supplier
      Get
        ' A bad index throws from the inner list instead of returning Nothing.
        Return CType(InnerList(Index), Supplier)
      End Get
    End Property

    Public Function IndexOf(ByVal Value As Supplier) As Integer
      IndexOf = InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As Supplier) As Boolean
      Contains = InnerList.Contains(Value)
    End Function

    Public Sub CopyTo(ByRef array As Supplier(), ByVal index As Integer)
      InnerList.CopyTo(array, index)
    End Sub


#End Region

  End Class
End Namespace
