' Declares a contract to read a settings block of a requested type, write a block back, and report
' whether a connection is present.
Namespace Configuration.SettingsAdapter
	Public Interface ISettingsProvider

#Region " Properties "

        ReadOnly Property HasConnection() As Boolean

#End Region

#Region " Methods "

        Function ReadSettings(ByVal BlockType As Altalin.Enumerations.SettingsBlockType) As Altalin.Configuration.Settings.Block
        Function WriteSettings(ByRef TheBlock As Altalin.Configuration.Settings.Block) As Boolean

#End Region

	End Interface
End Namespace
