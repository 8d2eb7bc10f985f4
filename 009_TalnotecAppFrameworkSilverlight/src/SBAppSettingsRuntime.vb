Imports System
''' <summary>
''' Runtime simplification for settings
''' </summary>
''' <remarks>
''' Purposes:
''' <br />
''' <list>
'''  <item>supplies easy variable access to settings parameters 
''' (in a variable name form, not by referencing via string)</item>
'''  <item>Auto accessorfunctions: styped get,set functions to settings elements</item>
''' </list>
''' </remarks>
Public MustInherit Class SBAppSettingsRuntime
End Class
