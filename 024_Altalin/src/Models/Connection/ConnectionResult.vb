Imports Altalin.Enumerations

Namespace Models.Connection
	''' <summary>
	'''     Represents results-
	'''     Including type of result, internal error numumber and the result message
	''' </summary>
	''' <remarks>
	''' EventArgs is treated as immutable.
	''' </remarks>
	Public Class ConnectionResult
		Inherits Result

#Region "Public Methods"
#End Region 'Public Methods
	End Class
End Namespace
