' Stores ItemTemplates under a normalized form of their Code, gives a numeric code to any item
' that arrives without one, and makes itself the ParentDictionary of each stored item. Adding an
' item whose normalized code is already present replaces the stored entry.
Imports Altalin.Enumerations
Imports Altalin.Utilities.Tools ' 2.0.101

Namespace Models.Library
  Public Class ItemTemplateDictionary
    Inherits LibraryModelDictionaryBase

#Region " Reading and initializing model item "

#Region " Private data "

    Private oLibraryModel As LibraryModel
    ''' <summary>
    ''' Only moves forward; GetNextKey advances it past any number already used as a key.
    ''' </summary>
    Private iNextKey As Integer = 0

#End Region ' Private data

#Region " Construction and cloning "

    Public Sub New()
      MyBase.New()
    End Sub

    Friend Sub New(ByRef LibraryModel As LibraryModel)
      MyBase.New(LibraryModel)
    End Sub

    Friend Overrides Sub PropagateLibraryModel()
      For Each ode As DictionaryEntry In Dictionary
        Dim oItemTemplate As ItemTemplate = CType(ode.Value, ItemTemplate)
        oItemTemplate.ParentDictionary = Me
      Next ode
    End Sub

    Protected Overrides Function GetClone() As Object
      Dim oClone As New ItemTemplateDictionary

      For Each ode As DictionaryEntry In Dictionary
        ' Each template is cloned and re-added through Add, so the copies point at the new
        ' dictionary; the clone itself is built without a library model.
        oClone.Add(CType(CType(ode.Value, ItemTemplate).Clone, ItemTemplate))
      Next ode

      Return oClone
    End Function
#End Region ' Construction and cloning

#Region " Public and Friend interface "

    Public Overloads Function Add(ByRef Item As ItemTemplate) As Boolean
      If IsReadOnly Then Return False
      If Item Is Nothing Then Return False
      ' The code is assigned before the item is stored: with keys "0" and "1" present and the
      ' counter at 0, the loop advances to 2 and the item gets "2".
      If Item.Code = "" Then Item.Code = GetNextKey
      Item.ParentDictionary = Me ' 2.0.100
      Dim sKey As String = GetNormalizedKey(Item.Code)
      If Dictionary.Contains(sKey) Then
        ' An item with the same normalized key replaces the stored one silently, and True is
        ' returned either way.
        Dictionary.Item(sKey) = Item
      Else
        Dictionary.Add(sKey, Item)
      End If
      Return True
    End Function

    Public Overloads Function Remove(ByRef Item As ItemTemplate) As Boolean ' 2.0.103
      If Item Is Nothing Then Return False
      Return Remove(Item.Code)
    End Function

    Default Public ReadOnly Property Item(ByVal Code As String) As ItemTemplate
      Get
        If Code = "" Then Return Nothing
        Dim sKey As String = GetNormalizedKey(Code)
        If Dictionary.Contains(sKey) Then Return CType(Dictionary.Item(sKey), ItemTemplate)
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property Values() As ItemTemplateCollection
      Get
        Dim oItemTemplatess As New ItemTemplateCollection
        ' Filled in hashtable order, which is not the order in which items were added.
        For Each ode As DictionaryEntry In Dictionary
          oItemTemplatess.Add(CType(ode.Value, ItemTemplate))
        Next ode
        Return oItemTemplatess
      End Get
    End Property

#Region " Private tools "

    Private ReadOnly Property GetNextKey() As String
      Get
        While InnerHashtable.ContainsKey(iNextKey.ToString)
          iNextKey += 1
        End While
        Return iNextKey.ToString
      End Get
    End Property

#End Region ' Private tools
#End Region ' Public and Friend interface

#End Region ' Reading and initializing model item

  End Class ' ItemTemplateDictionary
End Namespace
