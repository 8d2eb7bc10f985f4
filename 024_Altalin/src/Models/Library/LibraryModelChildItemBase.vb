' Base for library objects held in a child dictionary rather than a library collection. Assigning
' ParentDictionary resolves the item's context from that dictionary's LibraryModel, which the
' dictionary reaches through its own parent item. It then calls PropagateParentItem for derived
' classes.
Namespace Models.Library
  ''' <summary>
  ''' Base class for library model objects staying under LibraryModel Root, but 
  ''' not in LibraryModel collections, but parented in other item properties.
  ''' </summary>
  ''' <remarks></remarks>
  Public MustInherit Class LibraryModelChildItemBase
    Inherits ModelItemBase

#Region "Properties"

#Region "ParentDictionary Property"
    Protected oParentDictionary As LibraryModelChildDictionaryBase
    Friend Property ParentDictionary() As LibraryModelChildDictionaryBase
      Get
        ParentDictionary = oParentDictionary
      End Get
      Set(ByVal Value As LibraryModelChildDictionaryBase)
        ' A child dictionary's Remove sets this to Nothing, which returns the item to StandAlone.
        oParentDictionary = Value
        ' handle context
        If oParentDictionary Is Nothing Then
          SetContext(Enumerations.ModelContext.StandAlone)
        Else
          ' A dictionary whose parent item or root library is missing reports Nothing here, which
          ' gives List context.
          If oParentDictionary.LibraryModel Is Nothing Then
            SetContext(Enumerations.ModelContext.List)
          Else

            ' context definition
            Select Case oParentDictionary.LibraryModel.Context
              Case Enumerations.ModelContext.StandAlone, Enumerations.ModelContext.Model
                SetContext(Enumerations.ModelContext.Model)
              Case Enumerations.ModelContext.Managed
                SetContext(Enumerations.ModelContext.Managed)
              Case Else
                SetContext(Enumerations.ModelContext.Unknown)
            End Select

          End If
        End If

        ' lock
        PropagateParentItem()

      End Set
    End Property
#End Region

#Region "Expose root library model"

    Friend ReadOnly Property LibraryModel() As LibraryModel
      Get
        ' Nothing while the item is detached from any dictionary.
        If oParentDictionary Is Nothing Then Return Nothing
        Return oParentDictionary.LibraryModel

      End Get
    End Property

#End Region


#End Region

    Friend MustOverride Sub PropagateParentItem()


  End Class
End Namespace
