Namespace Models.Library
  ''' <summary>
  ''' Base class for objects that belong to a LibraryModel. It requires a parent reference
  ''' to another LibraryModel dictionary, as it is impossible to have Building Element, 
  ''' Components and other objects living alone in a library model.
  ''' </summary>
  ''' <remarks></remarks>
  Public MustInherit Class LibraryModelItemBase
    Inherits ModelItemBase


#Region "Constructor"
    Protected Sub New()
      MyBase.New()
    End Sub
#End Region

#Region "ParentDictionary Property"
    Protected oParentDictionary As LibraryModelDictionaryBase
    ''' <summary>
    ''' Assigning a parent always resolves the context, because this setter, unlike the dictionary
    ''' setters, is not blocked when read-only. StandAlone and Model libraries both give Model,
    ''' Managed gives Managed, and anything else gives Unknown.
    ''' </summary>
    Friend Property ParentDictionary() As LibraryModelDictionaryBase
      Get
        Return oParentDictionary
      End Get
      Set(ByVal Value As LibraryModelDictionaryBase)

        oParentDictionary = Value
        ' handle context
        If oParentDictionary Is Nothing Then
          SetContext(Enumerations.ModelContext.StandAlone)
        Else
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
        PropagateParent()

      End Set
    End Property

    ''' <summary>
    ''' Called at the end of every ParentDictionary assignment, including null, so subclasses can
    ''' pass the change on to their children.
    ''' </summary>
    Friend MustOverride Sub PropagateParent()

#End Region

#Region "Root Library Model"
    ''' <summary>
    ''' Exposes the root library model through the parent dictionary.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Friend ReadOnly Property ParentLibraryModel() As LibraryModel
      Get
        ' Nothing when the item is in no dictionary or its dictionary has no library model.
        If oParentDictionary Is Nothing Then Return Nothing
        Return oParentDictionary.LibraryModel

      End Get
    End Property
#End Region

  End Class
End Namespace
