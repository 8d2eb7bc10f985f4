' Wraps a read-only list of ItemTemplates: any caller can index, search and copy, but only friend
' code can add, and Add returns False instead of throwing if the inner list rejects the item.
' ItemTemplateDictionary.Values builds a fresh one of these on each read.
Namespace Models.Library
  Public Class ItemTemplateCollection
    Inherits System.Collections.ReadOnlyCollectionBase

#Region " Reading and initializing model item "

#Region " Construction "

    Friend Sub New()
    End Sub

#End Region ' Construction

#Region " Public and Friend interface "

    Friend Function Add(ByRef ItemTemplate As ItemTemplate) As Boolean
      Try
        InnerList.Add(ItemTemplate)
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ItemTemplate
      Get
        ' An index outside 0 to Count - 1 throws from the inner list instead of returning Nothing.
        Return CType(InnerList(Index), ItemTemplate)
      End Get
    End Property

    Public Function IndexOf(ByVal Value As ItemTemplate) As Integer
      Return InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As ItemTemplate) As Boolean
      Return InnerList.Contains(Value)
    End Function

    Public Sub CopyTo(ByRef array() As ItemTemplate, ByVal index As Integer)
      InnerList.CopyTo(array, index)
    End Sub

#End Region ' Public and Friend interface

#End Region ' Reading and initializing model item

  End Class ' ItemTemplateCollection
End Namespace
