''' <summary>
''' Authentication Information which is needed by the connection
''' </summary>
''' <remarks>Any field which is needed by a connection and comes from the UI should be a property
''' <br /><br />
''' Derived class should handle all enums by generating the end value in a function like
''' "GetSelectedLoginType"<br />
''' This is needed because the user of authProps can only handle standard elements in its UI and
''' can not handle this stuff.
''' </remarks>
Public Class SBAppBusAuthProperties
    ''' <summary>
    ''' How the user signs in: with a user ID and password (SQL), or with the Windows account.
    ''' DefaultLoginType (1) is AuthTypeSQL.
    ''' </summary>
    Public Enum LoginTypeEnum As Integer
        AuthTypeSQL = 1
        AuthTypeWindows = 2
    End Enum

    Public Overridable ReadOnly Property DefaultUserID() As String
        Get
            Return ""
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultCustomerCode() As String
        Get
            Return ""
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultPassword() As String
        Get
            Return ""
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultLoginType() As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Es Tunnus, maximipituus annettu
    ''' </summary>
    Private _UserID As String

    ''' <summary>
    ''' Salasana (ellei salata), maximipituus annettu
    ''' </summary>
    Private _Password As String

    ''' <summary>
    ''' Ohjelmistolisenssin numero, maximipituus annettu
    ''' </summary>
    Private _CustomerCode As String

    Private _LoginType As Integer

    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(ByVal value As String)
            _UserID = value
        End Set
    End Property

    Public Property [Password]() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property

    Public Property CustomerCode() As String
        Get
            Return _CustomerCode
        End Get
        Set(ByVal value As String)
            _CustomerCode = value
        End Set
    End Property

    Public Property LoginType() As Integer
        Get
            Return _LoginType
        End Get
        Set(ByVal value As Integer)
            _LoginType = value
        End Set
    End Property

    ''' <summary>
    ''' returns true if this authprops are valid for logon
    ''' </summary>
    Public Overridable Function IsValidAuthProperties() As Boolean
        ' Both UserID and Password must be non-empty. The defaults are empty strings, so a new
        ' instance is invalid unless the defaults are overridden. A Nothing set through either
        ' property makes Length throw instead of returning False.
        Return (Me.UserID.Length > 0 AndAlso Me.Password.Length > 0)

    End Function

    ''' <summary>
    '''  set the value at instanciation and let derived classes override the defaults
    ''' </summary>
    Public Sub New()
        ' These overridable properties are called from the base constructor, so overrides run
        ' before the derived constructor body and must not rely on derived instance fields.
        Me.UserID = Me.DefaultUserID
        Me.CustomerCode = Me.DefaultCustomerCode
        ' LoginType is not assigned here and stays 0 until it is set or read from settings.
        ' DefaultLoginType is only applied by ReadValuesFromSettings.
        Me.Password = Me.DefaultPassword

    End Sub
End Class
