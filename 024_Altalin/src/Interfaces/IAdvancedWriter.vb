Namespace Interfaces
    ''' <summary>
    ''' Represents an advanced writer component.
    ''' </summary>
    Public Interface IAdvancedWriter
        Inherits IWriter

        ' Non-standard methods and properties that are part of the API of the component

#Region " Properties "

        ''' <summary>Gets or sets the ID of the active project in the server.</summary>
        Property ActiveProjectID() As String

        ''' <summary>Gets or sets the ID of the active project calculation in the server.</summary>
        Property ActiveProjectCalculationID() As String

#End Region

#Region " Methods "

        ''' <summary>Clears the existing quantities for a specified source (best if called before writing any quantities).</summary>
        Function ClearExistingQuantities(ByVal Source As String) As Models.Result

#End Region

    End Interface
End Namespace
