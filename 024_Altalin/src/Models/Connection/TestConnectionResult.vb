Imports Altalin.Enumerations

Namespace Models.Connection
    ''' <summary>
    ''' Represents results-
    ''' Including type of result, internal error numumber and the result message
    ''' </summary>
    ''' <remarks>
    ''' EventArgs is treated as immutable.
    ''' </remarks>
	Public Class TestConnectionResult
		Inherits Result

		''' <summary>
		''' Starts as OK, so callers only need to change the type on failure.
		''' </summary>
		Public Sub New()
			MyBase.New()
			MyBase.ResultType = Altalin.Enumerations.ResultType.OK
		End Sub

		Public Property Payload As Version
			Get
				Return oVersion
			End Get
			Set(ByVal value As Version)
				oVersion = value
			End Set
		End Property

#Region "Fields"
		''' <summary>
		''' Starts as version 0.0, and stays non-null unless a caller assigns Nothing.
		''' </summary>
		Private oVersion As New Version
#End Region 'Fields
	End Class
End Namespace
