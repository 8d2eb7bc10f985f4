' Exposes three shared resource-string objects through read-only instance properties. Any
' instance, including one made with the parameterless constructor, returns the same shared
' objects.
Imports System.Resources
Imports System.Reflection

Public Class LocalizedStrings

  Public Sub New()
  End Sub

  Private Shared rm As ResourceManager = New ResourceManager("SilverlightApp.Resource1", Assembly.GetExecutingAssembly())
  ''' <summary>
  ''' These objects are created once, when the class is first used, and every instance hands them
  ''' out.
  ''' </summary>
  Private Shared _UIStrings As New My.Resources.UIStrings()
  Private Shared _QMStrings As New My.Resources.QMStrings()
  Private Shared _ProdStrings As New My.Resources.ProdStrings()

  Public ReadOnly Property UIStrings() As My.Resources.UIStrings
    Get
      Return _UIStrings
    End Get
  End Property
  Public ReadOnly Property QMStrings() As My.Resources.QMStrings
    Get
      Return _QMStrings
    End Get
  End Property
  Public ReadOnly Property ProdStrings() As My.Resources.ProdStrings
    Get
      Return _ProdStrings
    End Get
  End Property
End Class
