' Base for dictionaries owned by a library item rather than by the library model. Setting
' ParentItem derives context from the chain of parent item, that item's dictionary and its library
' model, then calls PropagateParentItem. Remove clears a removed child item's ParentDictionary,
' which returns that item to StandAlone.
Namespace Models.Library
  ''' <summary>
  ''' Base class for dictionaries that are parented by a library model item
  ''' instead of the LibraryModel Root.
  ''' </summary>
  ''' <remarks></remarks>
  Public MustInherit Class LibraryModelChildDictionaryBase
    Inherits ModelDictionaryBase

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Stores the parent only: context stays unresolved and PropagateParentItem is not called until
    ''' the ParentItem property is set.
    ''' </summary>
    Friend Sub New(ByRef ParentItem As LibraryModelItemBase)
      MyBase.New()
      oParentItem = ParentItem
    End Sub

#Region "ParentItem Property"
    Protected oParentItem As LibraryModelItemBase
    Friend Property ParentItem() As LibraryModelItemBase
      Get
        Return oParentItem
      End Get
      Set(ByVal Value As LibraryModelItemBase)
        oParentItem = Value
        ' handle context
        If oParentItem Is Nothing Then
          SetContext(Enumerations.ModelContext.StandAlone)
        Else
          ' A parent item outside any dictionary, or in one without a library model, gives List
          ' context.
          Dim oItemDictionary As LibraryModelDictionaryBase = oParentItem.ParentDictionary
          If oItemDictionary Is Nothing Then
            SetContext(Enumerations.ModelContext.List)
          Else
            Dim oLibraryModel As LibraryModel = oItemDictionary.LibraryModel
            If oLibraryModel Is Nothing Then
              SetContext(Enumerations.ModelContext.List)
            Else

              ' context definition
              Select Case oLibraryModel.Context
                Case Enumerations.ModelContext.Managed
                  SetContext(Enumerations.ModelContext.Managed)
                ' For example, a parent item whose library is StandAlone gives this dictionary
                ' Model context, the same as a Model library.
                Case Enumerations.ModelContext.StandAlone, Enumerations.ModelContext.Model
                  SetContext(Enumerations.ModelContext.Model)
                Case Else
                  SetContext(Enumerations.ModelContext.Unknown)
              End Select

            End If
          End If
        End If

        ' resolve in children
        PropagateParentItem()

      End Set
    End Property
#End Region

#Region "Expose root library model"

    Friend ReadOnly Property LibraryModel() As LibraryModel
      Get
        If oParentItem Is Nothing Then Return Nothing
        ' Reached through the parent item's own dictionary, so it is Nothing whenever that item is
        ' not held in one.
        Return ParentItem.ParentLibraryModel
      End Get
    End Property

#End Region

    Friend MustOverride Sub PropagateParentItem()

#Region "Add | Remove"

    Public Function Remove(ByVal Code As String) As Boolean
      If Me.IsReadOnly Then Return False

      If Code = "" Then Return False

      ' Lookup uses the normalized code, so codes that normalize alike address the same entry. A
      ' read-only dictionary, an empty code or an unknown code returns False with nothing changed.
      Dim sNormalized As String = Utilities.Tools.GetNormalizedKey(Code)

      If Dictionary.Contains(sNormalized) = False Then Return False

      ' we nullify the parent dictionary of the removed item
      If TypeOf (Dictionary.Item(sNormalized)) Is LibraryModelChildItemBase Then CType(Dictionary.Item(sNormalized), LibraryModelChildItemBase).ParentDictionary = Nothing

      Dictionary.Remove(sNormalized)

      Return True
    End Function

#End Region

  End Class
End Namespace
