''' <summary>
''' Settings provider
''' </summary>
''' <remarks>
''' <para>
''' <b>Provider access</b>
''' </para>
''' </remarks>
Public Interface ISBSettingProvider

    ''' <summary>
    '''     Reads the value from the store 
    ''' </summary>
    ''' <param name="vSection">section identifier</param>
    ''' <param name="vKey">key name</param>
    ''' <param name="vDefault">Fallback in case no value is found or it can't be converted to the type variable</param>
    ''' <returns>Value read</returns>
    Function GetValue(Of mytype)(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As mytype) As mytype

    ''' <summary>
    '''     Writes the value to the store.
    ''' </summary>
    ''' <param name="vSection">section identifier</param>
    ''' <param name="vKey">key name</param>
    ''' <param name="vValue">Value to be stored</param>
    ''' <returns>the Success of the operation</returns>
    Function SetValue(Of mytype)(ByVal vSection As String, ByVal vKey As String, ByVal vValue As mytype) As Boolean


    ''' <summary>
    ''' Saves the Settings when calling is asynchronous
    ''' </summary>
    ''' <returns>success of the Save operation</returns>
    ''' <remarks>
    ''' Possible implementation uses:
    ''' IsolatedStorage, XMLAccess (would need threading in Framework), ...
    ''' </remarks>
    Function SaveSettings() As Boolean
End Interface
