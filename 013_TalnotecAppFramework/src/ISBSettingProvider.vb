''' <summary>
''' Declares a store of typed values addressed by section and key, with a separate save call
''' reporting success.
''' </summary>
Public Interface ISBSettingProvider
    Function GetValue(Of mytype)(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As mytype) As mytype
    Function SetValue(Of mytype)(ByVal vSection As String, ByVal vKey As String, ByVal vValue As mytype) As Boolean
    Function SaveSettings() As Boolean
End Interface
