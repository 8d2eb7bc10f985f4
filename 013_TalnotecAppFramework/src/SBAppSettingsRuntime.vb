''' <summary>
''' Declares an abstract base class with no members of its own.
''' </summary>
Public MustInherit Class SBAppSettingsRuntime


End Class
