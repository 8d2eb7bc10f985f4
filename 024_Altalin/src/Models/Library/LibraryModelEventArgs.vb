' Event data holding a single library key, fixed at construction.
Namespace Models.Library
  Public Class LibraryModelEventArgs
    Inherits EventArgs

#Region "Constructor"

    Public Sub New(ByVal LibraryKey As String)
      ' No check is made, so the key may be Nothing.
      sKey = LibraryKey
    End Sub


#End Region

#Region "Properties"

#Region "LibraryKey"
    Private sKey As String
    Public ReadOnly Property LibraryKey() As String
      Get
        LibraryKey = sKey
      End Get
    End Property
#End Region

#End Region

  End Class
End Namespace
