Imports Altalin.Enumerations

Namespace Models.Library
  ''' <summary>
  ''' The payload starts as a newly constructed LibraryModel rather than Nothing, until a caller
  ''' sets it.
  ''' </summary>
  Public Class LibraryModelResult
    Inherits Result

    'Suppose we could put everything inside the project manager in the result payload. 
    Private oPayload As LibraryModel = New LibraryModel

    Public Property Payload() As LibraryModel
      Get
        Return oPayload
      End Get
      Set(ByVal Value As LibraryModel)
        oPayload = Value
      End Set
    End Property

  End Class
End Namespace
