' Extends the settings provider contract with one call that gives the provider a file connection.
Namespace Configuration.SettingsAdapter
    Public Interface ISettingsFileProvider
        Inherits ISettingsProvider


#Region " Methods "

        Function SetConnection(ByRef TheConnection As Models.Connection.FileConnection) As Boolean

#End Region

    End Interface
End Namespace
