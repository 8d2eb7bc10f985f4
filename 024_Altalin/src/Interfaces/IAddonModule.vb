Namespace Interfaces
    ''' <summary>
    ''' Represents an addon module.
    ''' </summary>
	Public Interface IAddonModule

		' Standard properties
		' Standard methods

#Region " Properties "

        ''' <summary>Gets the unique identifier of the module.</summary>
        ReadOnly Property GUID() As String

        ''' <summary>Gets the user-frendly product name.</summary>
        ReadOnly Property ProductName() As String

        ''' <summary>Gets the developer key.</summary>
        ReadOnly Property DeveloperKey() As String

        ''' <summary>Gets the icon.</summary>
        ReadOnly Property Icon() As System.Drawing.Icon

        ''' <summary>Gets the enabled state.</summary>
        ReadOnly Property Enabled() As Boolean

#End Region


#Region " Methods "

        ''' <summary>Gets the Name in a specific locale.</summary>
        Function Name(ByVal Locale As String) As String

		''' <summary>Gets the Description in a specific locale.</summary>
		Function Description(ByVal Locale As String) As String

        ''' <summary>Activates the module with a specific license or unlicensed functionality if none is provided.</summary>
		Function Activate(ByRef MainLicense As Configuration.License) As Boolean

#End Region

	End Interface
End Namespace
