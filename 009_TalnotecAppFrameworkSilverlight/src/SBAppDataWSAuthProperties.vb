Imports System
Imports System.Windows.Controls
Imports Talnotec.Common

''' <summary>
''' Authentication when working with a WebService
''' </summary>
Public MustInherit Class SBAppDataWSAuthProperties
    Inherits SBAppBusAuthProperties
    Implements ISBSettingUtilizer

    Public MustOverride Function FullServerAddress() As String

    Public Overridable ReadOnly Property DefaultServerAddress() As String
        Get
            Return ""
        End Get
    End Property

    Private _ServerAddress As String

    Public Property ServerAddress() As String
        Get
            Return _ServerAddress
        End Get
        Set(ByVal value As String)
            _ServerAddress = value
        End Set
    End Property

    ''' <summary>
    ''' returns true if this authprops are valid for making any connection
    ''' </summary>
    ''' <remarks>the append value should be add prefix(http://) and optionally add the suffix(.asmx) to fullfil 
    ''' the validation process</remarks>
    Public Overridable Function IsValidServerAddress() As Boolean
        ' at lest should start with http:// or https://
        If Bus.SBUIInputValidator.IsValidUrl(Me.FullServerAddress(), True, True, False) Then
            ' Validation runs on FullServerAddress as built by the derived class, not on the raw
            ' ServerAddress value.
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    '''  set the value at instanciation and let derived classes override the defaults
    ''' </summary>
    Public Sub New()
        ' The base constructor loads UserID, CustomerCode and Password from the overridable
        ' defaults. ServerAddress stays Nothing until it is set or read from settings.
        MyBase.New()
    End Sub


    Protected _Section As String

    Public Sub ReadValuesFromSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String) _
    Implements ISBSettingUtilizer.ReadValuesFromSettings
        ' Key names must match those in WriteValuesToSettings. Renaming one leaves the stored
        ' value unread, and the default is used instead. Password is neither read nor written
        ' here.
        Me.ServerAddress = voSettingsProvider.GetValue(vSection, "SBAuthProp_ServerAddress", Me.DefaultServerAddress)
        Me.CustomerCode = voSettingsProvider.GetValue(vSection, "SBAuthProp_CustomerCode", Me.DefaultCustomerCode)
        Me.UserID = voSettingsProvider.GetValue(vSection, "SBAuthProp_UserID", Me.DefaultUserID)
        ' The Integer default fixes the type that the stored value is read as.
        Me.LoginType = voSettingsProvider.GetValue(vSection, "SelectedLoginType", Me.DefaultLoginType)

    End Sub

    Public Sub WriteValuesToSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String) _
    Implements ISBSettingUtilizer.WriteValuesToSettings
        voSettingsProvider.SetValue(vSection, "SBAuthProp_ServerAddress", Me.ServerAddress)
        voSettingsProvider.SetValue(vSection, "SBAuthProp_CustomerCode", Me.CustomerCode)
        voSettingsProvider.SetValue(vSection, "SBAuthProp_UserID", Me.UserID)
        voSettingsProvider.SetValue(vSection, "SelectedLoginType", Me.LoginType)

    End Sub
End Class
