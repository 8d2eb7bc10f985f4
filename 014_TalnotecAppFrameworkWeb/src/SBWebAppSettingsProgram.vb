Imports Talnotec.AppFramework

''' <summary>
''' Program settings of a web application. Each customer's settings are in their own file
''' &lt;prefix&gt;&lt;customer code&gt;.&lt;extension&gt; under ApplicationDataRootPath.
''' </summary>
Public MustInherit Class SBWebAppSettingsProgram
    Inherits SBAppSettingsProgram

    Protected MustOverride ReadOnly Property CustomerSettingsPathPrefix As String
    Protected MustOverride ReadOnly Property CustomerSettingsFileExtension As String

    Public MustOverride Property DebugLogDir As String
    Public MustOverride Property SessionTimeoutMin As Integer
    Public MustOverride Property RequireSecureConnection As Boolean

    ''' <summary>
    ''' The full path of the customer's settings file.
    ''' </summary>
    Public Function CustomerSettingsFileName(ByVal vCustomerCode As String) As String
        Return System.IO.Path.Combine(ApplicationDataRootPath, CustomerSettingsPathPrefix & vCustomerCode & "." & CustomerSettingsFileExtension)
    End Function

End Class
