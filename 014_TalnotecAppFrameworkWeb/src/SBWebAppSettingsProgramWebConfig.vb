' Program settings read from the appSettings section of the web configuration. Each value is
' fetched lazily on its first get and cached in a backing field, where Nothing or an empty
' nullable means not yet read. Setters replace the cached value, so a value set in code wins over
' the configuration. The Windows default data path comes only from the constructor.
Imports Talnotec.Common.Bus
Public Class SBWebAppSettingsProgramWebConfig
    Inherits SBWebAppSettingsProgram

    Private _ApplicationDataPath As String = Nothing
    Private _LogFilePathPrefix As String = Nothing
    Private _LogFilePath As String = Nothing

    ''' <summary>
    ''' Nullable so that not yet read is distinct from False or 0; after the first get each one
    ''' holds a value.
    ''' </summary>
    Private _WriteLog As Boolean?
    Private _RequireSecureConnection As Boolean?
    Private _SessionTimeoutMin As Integer?

    Private _ApplicationDataRootPathDefaultByWindows As String = ""

#Region "--- Override (Public, Protected, Private)"

    ''' <summary>
    ''' Fixed prefix and file extension returned to the base class for customer settings files.
    ''' </summary>
    Protected Overrides ReadOnly Property CustomerSettingsPathPrefix As String
        Get
            Return "CustomerSettings"
        End Get
    End Property


    Private _DebugLogDir As String = Nothing
    Public Overrides Property DebugLogDir As String
        Get
            If IsNothing(_DebugLogDir) Then
                ' Read only while the field is Nothing, so a value assigned through the setter is
                ' never overwritten from configuration.
                _DebugLogDir = RecoToBus_S(System.Configuration.ConfigurationManager.AppSettings("DebugLogDir"))
            End If
            Return _DebugLogDir
        End Get
        Set(value As String)
            _DebugLogDir = value
        End Set
    End Property

    Protected Overrides ReadOnly Property CustomerSettingsFileExtension As String
        Get
            Return "SBX"
        End Get
    End Property

    Public Overrides Property SessionTimeoutMin As Integer
        Get
            If Not _SessionTimeoutMin.HasValue Then
                ' The converted configuration value is cached, so later changes to the file are
                ' not seen until a new instance is created.
                _SessionTimeoutMin = RecoToBus_Int(System.Configuration.ConfigurationManager.AppSettings("SessionTimeoutMin"))
            End If
            Return _SessionTimeoutMin.Value
        End Get
        Set(value As Integer)
            _SessionTimeoutMin = value
        End Set
    End Property

    Public Overrides Property RequireSecureConnection As Boolean

        Get
            If Not _RequireSecureConnection.HasValue Then
                _RequireSecureConnection = RecoToBus_TF(System.Configuration.ConfigurationManager.AppSettings("RequireSecureConnection"))
            End If
            Return _RequireSecureConnection.Value
        End Get
        Set(value As Boolean)
            _RequireSecureConnection = value
        End Set
    End Property

    Public Overrides Property LogFilePathPrefix As String
        Get
            If IsNothing(_LogFilePathPrefix) Then
                _LogFilePathPrefix = RecoToBus_S(System.Configuration.ConfigurationManager.AppSettings("LogFilePathPrefix"))
            End If
            Return _LogFilePathPrefix
        End Get
        Set(value As String)
            _LogFilePathPrefix = value
        End Set
    End Property

    Public Overrides Property WriteLog As Boolean
        Get
            If _WriteLog.HasValue = False Then
                _WriteLog = RecoToBus_TF(System.Configuration.ConfigurationManager.AppSettings("WriteLog"))
            End If
            Return _WriteLog.Value
        End Get
        Set(value As Boolean)
            _WriteLog = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the path given to the constructor unchanged; it has no setter and no configuration
    ''' key.
    ''' </summary>
    Protected Overrides ReadOnly Property ApplicationDataRootPathDefaultByWindows As String
        Get
            Return _ApplicationDataRootPathDefaultByWindows
        End Get
    End Property
    Protected Overrides Property ApplicationDataRootPathBySettings As String
        Get
            If IsNothing(_ApplicationDataPath) Then
                _ApplicationDataPath = RecoToBus_S(System.Configuration.ConfigurationManager.AppSettings("ApplicationDataRootPath"))
            End If
            Return _ApplicationDataPath
        End Get
        Set(value As String)
            _ApplicationDataPath = value
        End Set
    End Property

#End Region

    Public Sub New(ByVal ApplicationDataRootPathDefaultByWindows As String)
        _ApplicationDataRootPathDefaultByWindows = ApplicationDataRootPathDefaultByWindows
    End Sub

End Class
