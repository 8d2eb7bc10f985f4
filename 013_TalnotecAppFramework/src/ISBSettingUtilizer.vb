''' <summary>
''' Lets an object write its values to, and read them back from, a setting provider section.
''' </summary>
Public Interface ISBSettingUtilizer
    Sub WriteValuesToSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String)
    Sub ReadValuesFromSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String)
End Interface
