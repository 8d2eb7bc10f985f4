' Library item describing a space by ID, code and name. Every setter ignores writes once the item
' is read-only, and cloning copies the three values into a new Space with no parent.
Namespace Models.Library
  Public Class Space
    Inherits LibraryModelItemBase

#Region "Properties"

#Region "ID"
    Private sID As String
    Public Property ID() As String
      Get
        ' A missing ID is stored as an empty string on first read, so callers never get Nothing.
        ' Code and Name have no such default.
        If sID Is Nothing Then sID = ""
        Return sID
      End Get
      Set(ByVal Value As String)
        If Me.IsReadOnly = False Then
          sID = Value
        End If
      End Set
    End Property
#End Region

#Region "Code"
    Private sCode As String
    Public Property Code() As String
      Get
        Return sCode
      End Get
      Set(ByVal Value As String)
        If Me.IsReadOnly = False Then
          sCode = Value
        End If
      End Set
    End Property
#End Region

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
      Dim o As New Space
      o.ID = Me.ID
      o.Code = Me.Code
      o.Name = Me.Name

      Return o
    End Function

    Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
      ' With only string fields there is nothing below this item to lock or unlock, so both
      ' propagations report success.
      Return True
    End Function

    Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
      Return True
    End Function

    Friend Overrides Sub PropagateParent()

    End Sub

  End Class
End Namespace
