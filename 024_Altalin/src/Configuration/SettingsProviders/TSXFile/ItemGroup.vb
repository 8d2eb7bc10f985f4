' Item collection type that adds nothing to ItemCollection.
Namespace Configuration.SettingsProviders.TSXFile
Public Class ItemGroup
    Inherits ItemCollection
End Class
End Namespace
