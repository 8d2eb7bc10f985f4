' Library item holding only a supplier name, which SupplierDictionary also uses as its lookup key.
' The name setter ignores writes while the item is read-only.
Namespace Models.Library

  Public Class Supplier
    Inherits LibraryModelItemBase

#Region "Properties"

#Region "Name"
    Private sName As String
    Public Property Name() As String
      Get
        Return sName
      End Get
      Set(ByVal Value As String)
        If Me.IsReadOnly = False Then
          sName = Value
        End If
      End Set
    End Property
#End Region

#End Region

    Protected Overloads Overrides Function GetClone() As Object
      ' The clone gets the name but no parent dictionary, so it starts detached until it is added
      ' to a dictionary.
      Dim o As New Supplier
      o.Name = Name

      Return o
    End Function

    Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean

    End Function

    Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean

    End Function

    Friend Overrides Sub PropagateParent()

    End Sub

  End Class
End Namespace
