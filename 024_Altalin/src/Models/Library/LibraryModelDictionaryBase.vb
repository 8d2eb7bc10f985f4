Namespace Models.Library

    ''' <summary>
    ''' Base class for object not directly under the LibraryModel Root. This 
    ''' is a way to track the parent library model without considering the logic of the
    ''' hierarchy of the selected item.
    ''' </summary>
    ''' <remarks></remarks>
  Public MustInherit Class LibraryModelDictionaryBase
    Inherits ModelDictionaryBase

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Stores the parent without resolving context or telling children; the LibraryModel setter
    ''' does both.
    ''' </summary>
    Friend Sub New(ByRef LibraryModel As LibraryModel)
      MyBase.New()
      oParentLibraryModel = LibraryModel
    End Sub

#Region "LibraryModel Property"
    Private oParentLibraryModel As LibraryModel
    Friend Property LibraryModel() As LibraryModel
      Get
        LibraryModel = oParentLibraryModel
      End Get
      Set(ByVal Value As LibraryModel)

        ' A read-only dictionary ignores a new parent entirely, so its context and children stay
        ' as they were.
        If Me.IsReadOnly = False Then
          ' The parent is stored first so ResolveContext and the propagation to children both see
          ' the new value.
          oParentLibraryModel = Value
          ' update context
          ResolveContext(oParentLibraryModel)

          ' resolve in children
          PropagateLibraryModel()

        End If

      End Set
    End Property
#End Region

    Friend MustOverride Sub PropagateLibraryModel()

#Region "Add | Remove"

    Public Function Remove(ByVal Code As String) As Boolean
      If Me.IsReadOnly Then Return False

      ' Keys are normalized codes. Removing an item clears its ParentDictionary, so it drops back
      ' to StandAlone context.
      If Code = "" Then Return False

      Dim sNormalized As String = Utilities.Tools.GetNormalizedKey(Code)

      If Dictionary.Contains(sNormalized) = False Then Return False

      ' we nullify the parent dictionary of the removed item
      If TypeOf (Dictionary.Item(sNormalized)) Is LibraryModelItemBase Then CType(Dictionary.Item(sNormalized), LibraryModelItemBase).ParentDictionary = Nothing

      Dictionary.Remove(sNormalized)

      Return True
    End Function

#End Region

  End Class
End Namespace
