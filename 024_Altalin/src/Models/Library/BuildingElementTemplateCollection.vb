' Read-only, typed list of building element templates. The public constructor copies only the
' BuildingElementTemplate items from a Visual Basic Collection. Code inside the assembly appends
' items through Add. Lookups go directly to the inner ArrayList.
Namespace Models.Library

  Public Class BuildingElementTemplateCollection
    Inherits ReadOnlyCollectionBase

    ''' <summary>
    ''' Creates a collection of building element templates from a collection in input
    ''' </summary>
    ''' <param name="BuildingElementTemplates">a collection of object of type BuildingElementTemplate</param>
    Public Sub New(BuildingElementTemplates As Collection)
      MyBase.New()
      Dim OtherObject As Object
      For Each OtherObject In BuildingElementTemplates
        ' Items of other types are skipped; for example, a collection holding two templates and
        ' one string yields two entries.
        If TypeOf OtherObject Is BuildingElementTemplate Then InnerList.Add(OtherObject)
      Next
    End Sub

    Friend Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' There is no duplicate check, so the same template can appear twice. The method returns False
    ''' only if the inner list throws.
    ''' </summary>
    Friend Function Add(ByRef BuildingElementTemplate As BuildingElementTemplate) As Boolean
      Try
        InnerList.Add(BuildingElementTemplate)
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As BuildingElementTemplate
      Get
        ' An index outside 0 to Count-1 makes the ArrayList throw.
        Return InnerList.Item(Index)
      End Get
    End Property

    Public Function IndexOf(ByVal Value As BuildingElementTemplate) As Integer
      Return InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As BuildingElementTemplate) As Boolean
      Return InnerList.Contains(Value)
    End Function

    Public Sub CopyTo(ByRef array As BuildingElementTemplate(), ByVal index As Integer)
      InnerList.CopyTo(array, index)
    End Sub

  End Class

End Namespace
