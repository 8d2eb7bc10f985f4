' Keeps at most one GroupReference per group category code, in a dictionary keyed by that code, so
' setting a group for a category replaces its earlier group instead of adding a second one.
' Lookups answer False or an empty string for an empty or unknown category instead of throwing.
' GroupReferences hands out fresh copies that are parented to this handler, while
' GroupReferenceDictionary gives friend code the live dictionary. Assigning ParentItem derives
' this handler's model context from the parent's context.
Imports Altalin.Enumerations

Namespace Models.Library
  Public Class GroupReferenceHandler
    Inherits ModelItemBase ' 2.0.401

#Region " Reading and initializing model item "

#Region " Private data "

    ''' <summary>
    ''' The default string comparer is used, so category lookups are case-sensitive: "A" and "a" are
    ''' separate keys.
    ''' </summary>
    Private oGroupReferences As New Dictionary(Of String, GroupReference)
    Private oParentItem As ModelItemBase

#End Region ' Private data

#Region " Construction and cloning "

    Public Sub New()
    End Sub

    Public Sub New(ByRef Parent As ModelItemBase)
      ParentItem = Parent
    End Sub

    ''' <summary>
    ''' The clone gets copies of the entries but no ParentItem, so its context is not taken from any
    ''' parent.
    ''' </summary>
    Protected Overrides Function GetClone() As Object
      Dim oClone As New GroupReferenceHandler

      For Each okvp As KeyValuePair(Of String, GroupReference) In oGroupReferences
        ' Each entry is rebuilt as a new GroupReference from its three values, so SetGroup on the
        ' clone updates the clone's own objects and leaves the original's entries as they were.
        oClone.GroupReferenceDictionary.Add(okvp.Key, New GroupReference(okvp.Value.GroupCategoryCode, okvp.Value.GroupCode, okvp.Value.GroupDescription))
      Next okvp

      Return oClone
    End Function

    Friend Overrides Function PropagateModelLock(Key As String) As Boolean
    End Function

    Friend Overrides Function PropagateModelUnlock(Key As String) As Boolean
    End Function


#End Region ' Construction and cloning

#Region " Public and Friend interface "

    ''' <summary>
    ''' This is the live dictionary, not a copy; entries added through it skip the empty-code checks
    ''' that SetGroup applies.
    ''' </summary>
    Friend ReadOnly Property GroupReferenceDictionary() As Dictionary(Of String, GroupReference) ' 2.0.401
      Get
        Return oGroupReferences
      End Get
    End Property

    Public Function HasGroupCategory(ByVal GroupCategoryCode As String) As Boolean
      ' In Visual Basic, Nothing compares equal to "", so a Nothing code also returns False here
      ' and never reaches ContainsKey, which throws on a null key.
      If GroupCategoryCode = "" Then Return False
      Return oGroupReferences.ContainsKey(GroupCategoryCode)
    End Function

    Public Function RemoveGroupCategory(ByVal GroupCategoryCode As String) As Boolean
      If GroupCategoryCode = "" Then Return False
      If Not oGroupReferences.ContainsKey(GroupCategoryCode) Then Return False
      oGroupReferences.Remove(GroupCategoryCode)
      Return True
    End Function

    Public ReadOnly Property GroupCategoryCodes() As Specialized.StringCollection
      Get
        Dim oStrings As New Specialized.StringCollection

        For Each okvp As KeyValuePair(Of String, GroupReference) In oGroupReferences
          oStrings.Add(okvp.Key)
        Next okvp

        Return oStrings
      End Get
    End Property

    Public Function HasGroupCode(ByRef GroupReference As GroupReference) As Boolean ' 2.0.104
      Return HasGroupCode(GroupReference.GroupCategoryCode, GroupReference.GroupCode)
    End Function

    Public Function HasGroupCode(ByVal GroupCategoryCode As String, ByVal GroupCode As String) As Boolean ' 2.0.104
      If GroupCategoryCode = "" Then Return False
      If GroupCode = "" Then Return False

      If Not oGroupReferences.ContainsKey(GroupCategoryCode) Then Return False
      ' A category that holds a different group fails here: with "A" stored as group "10", asking
      ' for ("A", "11") returns False.
      If oGroupReferences.Item(GroupCategoryCode).GroupCode <> GroupCode Then Return False

      Return True
    End Function

    Public Function GetGroupCode(ByVal GroupCategoryCode As String) As String
      If GroupCategoryCode = "" Then Return ""
      ' Entries made through SetGroup never have an empty group code, so an empty result from them
      ' means the category was empty or absent.
      If Not oGroupReferences.ContainsKey(GroupCategoryCode) Then Return ""
      Return oGroupReferences.Item(GroupCategoryCode).GroupCode
    End Function

    Public Function GetGroupDescription(ByVal GroupCategoryCode As String) As String
      If GroupCategoryCode = "" Then Return ""
      If Not oGroupReferences.ContainsKey(GroupCategoryCode) Then Return ""
      ' Descriptions may be empty, so unlike GetGroupCode an empty result does not show that the
      ' category is missing.
      Return oGroupReferences.Item(GroupCategoryCode).GroupDescription
    End Function

    Public Function SetGroup(ByRef GroupReference As GroupReference) As Boolean ' 2.0.104
      Return SetGroup(GroupReference.GroupCategoryCode, GroupReference.GroupCode, GroupReference.GroupDescription)
    End Function

    Public Function SetGroup(ByVal GroupCategoryCode As String, ByVal GroupCode As String, ByVal GroupDescription As String) As Boolean ' 2.0.104
      If GroupCategoryCode = "" Then Return False
      If GroupCode = "" Then Return False

      ' An existing entry is updated through its own setters instead of being replaced, so the
      ' same object stays in the dictionary.
      If oGroupReferences.ContainsKey(GroupCategoryCode) Then
        oGroupReferences.Item(GroupCategoryCode).SetGroupCode(GroupCode)
        oGroupReferences.Item(GroupCategoryCode).SetGroupDescription(GroupDescription) ' 2.0.104
      Else
        oGroupReferences.Add(GroupCategoryCode, New GroupReference(GroupCategoryCode, GroupCode, GroupDescription))
      End If

      Return True
    End Function

    Public ReadOnly Property GroupReferences() As GroupReferenceCollection ' 2.0.401
      Get
        Dim oReferences As New GroupReferenceCollection
        Dim oTemp As GroupReference

        For Each okvp As KeyValuePair(Of String, GroupReference) In oGroupReferences
          ' Each copy is built from the key and the stored values and parented to this handler, so
          ' the returned collection shares no GroupReference objects with the dictionary.
          oTemp = New GroupReference(okvp.Key, okvp.Value.GroupCode, okvp.Value.GroupDescription)
          oTemp.ParentItem = Me
          oReferences.Add(oTemp)
        Next okvp

        Return oReferences
      End Get
    End Property

#End Region ' Public and Friend interface

#Region " Friend and private stuff "

    ' 2.0.105
    Friend Property ParentItem() As ModelItemBase
      Get
        Return oParentItem
      End Get
      Set(ByVal value As ModelItemBase)
        ' On a read-only handler the assignment is dropped and the context stays as it was.
        If Not Me.IsReadOnly Then

          oParentItem = value

          If oParentItem Is Nothing Then
            SetContext(ModelContext.StandAlone)
          Else
            Select Case oParentItem.Context
              ' A stand-alone parent, or one that is itself a child, gives Parent; List, Model and
              ' Managed pass through, so a parent in Model context makes this Model too.
              Case ModelContext.StandAlone, ModelContext.Parent : SetContext(ModelContext.Parent)
              Case ModelContext.List : SetContext(ModelContext.List)
              Case ModelContext.Model : SetContext(ModelContext.Model)
              Case ModelContext.Managed : SetContext(ModelContext.Managed)
              Case Else : SetContext(ModelContext.Unknown) ' This should be an error condition...
            End Select
          End If

        End If ' Not Me.IsReadOnly
      End Set
    End Property
#End Region ' Friend and private stuff

#End Region ' Reading and initializing model item

  End Class
End Namespace
