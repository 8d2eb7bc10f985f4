' Dictionary of suppliers keyed by normalized name, belonging to a library model. Add sets each
' supplier's parent before storing it, so the supplier's context comes from this dictionary's
' library model. When that model changes, PropagateLibraryModel reruns the assignment for every
' entry.
Namespace Models.Library
  Public Class SupplierDictionary
    Inherits LibraryModelDictionaryBase

    Public Sub New()
      MyBase.New()
    End Sub

    Friend Sub New(ByRef LibraryModel As LibraryModel)
      MyBase.New(LibraryModel)

    End Sub

    Friend Overrides Sub PropagateLibraryModel()
      For Each oSupplier As DictionaryEntry In Dictionary
        ' Reassigning the same parent recomputes each supplier's context from the current library
        ' model.
        CType(oSupplier.Value, Supplier).ParentDictionary = Me
      Next
    End Sub

    Protected Overloads Overrides Function GetClone() As Object
      Dim o As New SupplierDictionary
      For Each oSupplier As DictionaryEntry In Dictionary
        ' The copy has no library model, so each cloned supplier added here gets List context.
        o.Add(CType(CType(oSupplier.Value, Supplier).Clone, Supplier))
      Next

      Return o
    End Function

    Public Function Add(ByRef Item As Supplier) As Boolean
      If Me.IsReadOnly Then Return False
      If Item Is Nothing Then Return False
      If Item.Name = "" Then Return False

      Item.ParentDictionary = Me
      ' create a normalized key for the objects.
      Dim sKey As String = Utilities.Tools.GetNormalizedKey(Item.Name)

      ' A name that normalizes to an existing key replaces the stored supplier instead of adding a
      ' second one.
      If Dictionary.Contains(sKey) Then
        Dictionary.Item(sKey) = Item
      Else
        Dictionary.Add(sKey, Item)
      End If
      Return True
    End Function

    Public Overloads Function Remove(ByRef Item As Supplier) As Boolean
      If Item Is Nothing Then Return False
      ' Delegates to the base Remove, which normalizes the name and clears the removed supplier's
      ' parent.
      Return Remove(Item.Name)
    End Function

#Region "Collection Methods"

    Default Public ReadOnly Property Item(ByVal Name As String) As Supplier
      Get
        If Name = "" Then Return Nothing

        ' create a normalized key for the objects.
        Dim sKey As String = Utilities.Tools.GetNormalizedKey(Name)
        If Dictionary.Contains(sKey) = False Then Return Nothing

        Return CType(Dictionary.Item(sKey), Supplier)

      End Get
    End Property

#End Region

#Region "Getters"

    Public ReadOnly Property Values() As SupplierCollection
      Get
        Dim oColl As New SupplierCollection
        For Each o As DictionaryEntry In Dictionary
          oColl.Add(CType(o.Value, Supplier))
        Next
        Return oColl
      End Get
    End Property

#End Region

  End Class
End Namespace
