''' <summary>
''' Interface to achieve a reference free mechanism to read/save settings
''' </summary>
Public Interface ISBSettingUtilizer

    ''' <summary>
    ''' Reads values of implementing object from the settings
    ''' </summary>
    ''' <param name="voSettingsProvider"></param>
    ''' <param name="vSection"></param>
    Sub ReadValuesFromSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String)

    ''' <summary>
    ''' Writes value of implementing object into the settings
    ''' </summary>
    ''' <param name="voSettingsProvider"></param>
    ''' <param name="vSection"></param>
    Sub WriteValuesToSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String)

End Interface
