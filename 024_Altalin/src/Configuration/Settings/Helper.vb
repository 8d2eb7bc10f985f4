' Resolves where the settings files live on disk and reads and writes server connections, dialog
' layouts, add-on groups and license data through the Root, Block, Section and ItemGroup settings
' tree. Path methods build folders under ApplicationData or CommonApplicationData through
' getFolder, optionally creating each level. Connection and dialog methods get a Root from
' Root.Create and reach items either by walking Block, Section and ItemGroup objects or by a
' '?'-joined path string. License and extension data is kept twice: encrypted in the LicenseBlock
' settings block and encrypted under HKCU\Software in the FOLDER_ALTALIN key. The readers compare
' the two copies and mark the license or extension as tampered with when one is missing or they
' differ, so a license must be saved through the setters before any reader can accept it.
Imports Microsoft.Win32

Namespace Configuration.Settings
    ''' <summary>
    ''' Every member is Shared. The public INI_ constants name the sections and keys used in the
    ''' settings tree, and in encrypted form they also serve as registry value names.
    ''' </summary>
    Public Class Helper

#Region "Constants"
        ''' <summary>
        ''' Section names as used below: SettingsLoader holds MergePath; Connections holds Default
        ''' and the ServerConnections list; Dialogs holds one group per form; License holds the
        ''' encrypted Licenses and Extensions groups; Addons holds one group per add-on GUID.
        ''' </summary>
        Public Const INI_SECTION_SETTINGSLOADER As String = "SettingsLoader"
        Public Const INI_SECTION_CONNECTIONS As String = "Connections"
        Public Const INI_SECTION_DIALOGS As String = "Dialogs"
        Public Const INI_SECTION_LICENSE As String = "License"
        Public Const INI_SECTION_OPTIONS As String = "Options"
        Public Const INI_SECTION_ADDONS As String = "Addons"

        ''' <summary>
        ''' SettingsLoader keys. Of these, only MergePath is read or written in this class.
        ''' </summary>
        Public Const INI_KEY_COMMONFILE As String = "CommonFile"
        Public Const INI_KEY_SHAREDFILE As String = "SharedFile"
        Public Const INI_KEY_GLOBALFILE As String = "GlobalFile"
        Public Const INI_KEY_MERGEPATH As String = "MergePath"

        ''' <summary>
        ''' Keys inside each server connection group. The group's own Key is the server URL and its
        ''' Value is the display name. ServerUrl is only passed to SetItemList when the list is
        ''' first created.
        ''' </summary>
        Public Const INI_KEY_SERVERCONNECTIONS As String = "ServerConnections"
        Public Const INI_KEY_SERVERURL As String = "ServerUrl"
        Public Const INI_KEY_DOMAIN As String = "Domain"
        Public Const INI_KEY_USEWINDOWSAUTHENTICATION As String = "UseWindowsAuthentication"
        Public Const INI_KEY_USERNAME As String = "UserName"
        Public Const INI_KEY_PASSWORD As String = "Password"
        Public Const INI_KEY_USEPROXY As String = "UseProxy"
        Public Const INI_KEY_PROXYURL As String = "ProxyUrl"
        Public Const INI_KEY_PROXYPORT As String = "ProxyPort"
        Public Const INI_KEY_PROXYUSERNAME As String = "ProxyUserName"
        Public Const INI_KEY_PROXYPASSWORD As String = "ProxyPassword"
        Public Const INI_KEY_ORDER As String = "Order"
        Public Const INI_KEY_FIRST As String = "1"

        Public Const INI_KEY_FORMS As String = "Forms"
        Public Const INI_KEY_FORMNAME As String = "FormName"

        ''' <summary>
        ''' Layout keys written by PersistFormLayout and read by the restore methods. The values
        ''' come from Form.Location and Form.Size, so they are screen coordinates in pixels.
        ''' </summary>
        Public Const INI_KEY_TOP As String = "Top"
        Public Const INI_KEY_LEFT As String = "Left"
        Public Const INI_KEY_WIDTH As String = "Width"
        Public Const INI_KEY_HEIGHT As String = "Height"
        Public Const INI_KEY_NAME As String = "Name"


        ''' <summary>
        ''' Stored as booleans on a connection group. The four flags are written only while
        ''' UseSSLIgnoreFlags is True, and they are read only when that item exists.
        ''' </summary>
        Public Const INI_KEY_USESSL As String = "UseSSLIgnoreFlags"
        Public Const INI_KEY_SSL1 As String = "SSLIgnoreFlag1"
        Public Const INI_KEY_SSL2 As String = "SSLIgnoreFlag2"
        Public Const INI_KEY_SSL3 As String = "SSLIgnoreFlag3"
        Public Const INI_KEY_SSL4 As String = "SSLIgnoreFlag4"

        ''' <summary>
        ''' Always written as integers and read only when present, so a missing timeout leaves the
        ''' ServerConnection's own value.
        ''' </summary>
        Public Const INI_KEY_RESOLVETIMEOUT As String = "ResolveTimeout"
        Public Const INI_KEY_CONNECTTIMEOUT As String = "ConnectTimeout"
        Public Const INI_KEY_SENDTIMEOUT As String = "SendTimeout"
        Public Const INI_KEY_RECEIVETIMEOUT As String = "ReceiveTimeout"

        Public Const INI_KEY_MAXIMIZED As String = "Maximized"

        ''' <summary>
        ''' Keys inside each license group. The plain names are never stored:
        ''' getKeyEncryptedEncryptedItem and setKeyEncryptedEncryptedItem encrypt them for the
        ''' settings file, and the registry helpers encrypt them again with REGISTRY_SCRAMBLE.
        ''' </summary>
        Public Const INI_KEY_LICENSES As String = "Licenses"
        Public Const INI_KEY_ORGANIZATION As String = "Organization"
        Public Const INI_KEY_USER As String = "User"
        Public Const INI_KEY_EMAIL As String = "Email"
        Public Const INI_KEY_LICENCEHOLDER As String = "LicenseHolder"
        Public Const INI_KEY_LICENCEKEY As String = "LicenseKey"
        Public Const INI_KEY_ACTIVATIONCODE As String = "ActivationCode"
        Public Const INI_KEY_ACTIVATIONKEY As String = "ActivationKey"
        Public Const INI_KEY_LICENSESTARTDATE As String = "LicenseDate"
        Public Const INI_KEY_LICENSESTARTSLEFT As String = "StartsLeft"
        Public Const INI_KEY_ACTIVATIONSKIPSLEFT As String = "SkipsLeft"
        Public Const INI_KEY_DEFAULT As String = "Default"
        Public Const INI_KEY_EXTENSIONS As String = "Extensions"

        ''' <summary>
        ''' Item name for an extension's trial start. Active and Inactive are the plain values that
        ''' are written encrypted into each license group's Value, so that GetActiveLicenseItem can
        ''' find the current license.
        ''' </summary>
        Public Const INI_VALUE_EXTENSION_TRIALPERIODSTARTED As String = "TrialPeriodStarted"
        Private Const INI_VALUE_ACTIVE As String = "Active"
        Private Const INI_VALUE_INACTIVE As String = "Inactive"

        ''' <summary>
        ''' Registry path parts under HKCU. REGISTRY_SCRAMBLE is passed as the second argument to
        ''' every registry-side encryption and decryption call, while settings-file keys and values
        ''' use the one-argument form.
        ''' </summary>
        Private Const FOLDER_SOFTWARE As String = "Software"
        Private Const FOLDER_ALTALIN As String = "Altalin"
        Private Const FOLDER_LICENSE As String = "License"
        Private Const REGISTRY_SCRAMBLE As String = "<registry-scramble>"

#End Region

#Region "Constructors"
        Private Sub New()
            'does not allow the class to be instantiated
        End Sub
#End Region

#Region "File and path resolution"

#Region "User settings"
        ''' <summary>
        ''' With no host, the host name and host version are both empty. CopyOldLicense then looks
        ''' for the old file in the same folder it would copy to, so nothing is ever migrated
        ''' through this overload.
        ''' </summary>
        Public Shared Function GetLicenseSettingsFile(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal CreateFolderIfMissing As Boolean) As String
            Return GetLicenseSettingsFile(ApplicationName, ApplicationVersion, "", CreateFolderIfMissing, "")
        End Function

        Public Shared Function GetUserSettingsFile(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal CreateFolderIfMissing As Boolean) As String
            Return GetUserSettingsFile(ApplicationName, ApplicationVersion, "", CreateFolderIfMissing)
        End Function

        ''' <summary>
        ''' Returns the user settings folder with \License.tsx appended, after moving any license
        ''' kept in the older folder named HostApplicationName &amp; HostApplicationVersion.
        ''' Example: host "Host" and host version "3" copy ...\Tool\2.0\Host3\License.tsx into
        ''' ...\Tool\2.0\Host\License.tsx.
        ''' </summary>
        Public Shared Function GetLicenseSettingsFile(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal HostApplicationName As String, ByVal CreateFolderIfMissing As Boolean, ByVal HostApplicationVersion As String) As String
            Dim base As String = GetUserSettingsFolder(ApplicationName, ApplicationVersion, HostApplicationName, CreateFolderIfMissing)
            ' The migration runs before the path is returned, so a caller reading the file on the
            ' first call already sees the copied license.
            CopyOldLicense(ApplicationName, ApplicationVersion, HostApplicationName, CreateFolderIfMissing, HostApplicationVersion, base)
            Return base & "\License.tsx"
        End Function

        ''' <summary>
        ''' Copies License.tsx from the host-plus-version folder into vPath only when vPath has no
        ''' license yet and the old one exists; an existing file is never overwritten. After a
        ''' successful copy, every sibling folder whose path begins with vPath loses its
        ''' License.tsx.
        ''' </summary>
        Private Shared Sub CopyOldLicense(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal HostApplicationName As String, ByVal CreateFolderIfMissing As Boolean, ByVal HostApplicationVersion As String, ByVal vPath As String)
            Dim vLicense As String = "\License.tsx"
            Dim vNewFilePath As String = vPath & vLicense
            ' Once the new file exists this returns at once, so the migration happens at most once
            ' per folder.
            If Not FileExists(vNewFilePath) Then
                Dim vOldFilePath As String = GetUserSettingsFolder(ApplicationName, ApplicationVersion, HostApplicationName & HostApplicationVersion, CreateFolderIfMissing) & vLicense
                If FileExists(vOldFilePath) Then
                    If EnsureFolderExists(vPath) Then
                        If FileCopy(vOldFilePath, vNewFilePath, False) Then
                            ' The scan covers the immediate subfolders of the application-version
                            ' folder, which is where the per-host folders are created.
                            For Each sFolder As String In IO.Directory.GetDirectories(GetUserSettingsFolder(ApplicationName, ApplicationVersion, "", CreateFolderIfMissing))
                                Console.WriteLine(sFolder)
                                If sFolder <> vPath Then
                                    ' This is a prefix test on the full path, not an exact match.
                                    ' With vPath ending in \Host, folders ending in \Host3 and
                                    ' \Host31 both match and are cleared, while \Other is left
                                    ' alone.
                                    If Left(sFolder, Len(vPath)) = vPath Then
                                        FileDelete(sFolder & vLicense)
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Appends \UserSettings.tsx. When the folder cannot be resolved, the result is just the
        ''' file name with a leading backslash.
        ''' </summary>
        Public Shared Function GetUserSettingsFile(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal HostApplicationName As String, ByVal CreateFolderIfMissing As Boolean) As String
            Return GetUserSettingsFolder(ApplicationName, ApplicationVersion, HostApplicationName, CreateFolderIfMissing) & "\UserSettings.tsx"
        End Function

        Public Shared Function GetUserSettingsFolder(ByVal ApplicationName As String, ByVal ApplicationVersion As String, CreateIfMissing As Boolean) As String
            Return GetUserSettingsFolder(ApplicationName, ApplicationVersion, "", CreateIfMissing)
        End Function

        ''' <summary>
        ''' Returns ApplicationData\Altalin with no application or version level. Returns "" when
        ''' creation fails or on any exception.
        ''' </summary>
        Public Shared Function GetApplicationDataFolder(CreateIfMissing As Boolean) As String
            Try
                GetApplicationDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                GetApplicationDataFolder &= "\Altalin"
                If CreateIfMissing Then
                    If EnsureFolderExists(GetApplicationDataFolder) = False Then
                        GetApplicationDataFolder = ""
                    End If
                End If
            Catch ex As Exception
                GetApplicationDataFolder = ""
            End Try
        End Function

        ''' <summary>
        ''' Roots the path in the per-user ApplicationData folder. getFolder adds the fixed,
        ''' application, version and optional host levels, and any exception gives an empty string.
        ''' </summary>
        Public Shared Function GetUserSettingsFolder(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal HostApplicationName As String, ByVal CreateIfMissing As Boolean) As String
            Try
                GetUserSettingsFolder = getFolder(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ApplicationName, ApplicationVersion, HostApplicationName, CreateIfMissing)
            Catch ex As Exception
                GetUserSettingsFolder = ""
            End Try
        End Function
#End Region

#Region "Common settings"
        Public Shared Function GetCommonSettingsFile(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal CreateFolderIfMissing As Boolean) As String
            Return GetCommonSettingsFile(ApplicationName, ApplicationVersion, "", CreateFolderIfMissing)
        End Function

        ''' <summary>
        ''' Same layout as the user files, but rooted at CommonApplicationData, the machine-wide
        ''' folder shared by every user account.
        ''' </summary>
        Public Shared Function GetCommonSettingsFile(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal HostApplicationName As String, ByVal CreateFolderIfMissing As Boolean) As String
            Return GetCommonSettingsFolder(ApplicationName, ApplicationVersion, HostApplicationName, CreateFolderIfMissing) & "\CommonSettings.tsx"
        End Function

        Public Shared Function GetCommonSettingsFolder(ByVal ApplicationName As String, ByVal ApplicationVersion As String, CreateIfMissing As Boolean) As String
            Return GetCommonSettingsFolder(ApplicationName, ApplicationVersion, "", CreateIfMissing)
        End Function

        Public Shared Function GetCommonSettingsFolder(ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal HostApplicationName As String, ByVal CreateIfMissing As Boolean) As String
            Try
                GetCommonSettingsFolder = getFolder(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ApplicationName, ApplicationVersion, HostApplicationName, CreateIfMissing)
            Catch ex As Exception
                GetCommonSettingsFolder = ""
            End Try
        End Function

#End Region

#Region "Shared settings"
        ''' <summary>
        ''' Does not depend on the application, so every caller gets the same file.
        ''' </summary>
        Public Shared Function GetSharedSettingsFile(ByVal CreateFolderIfMissing As Boolean) As String
            Return GetSharedSettingsFolder(CreateFolderIfMissing) & "\SharedSettings.tsx"
        End Function

        ''' <summary>
        ''' With CreateIfMissing False, the path is returned without checking the disk.
        ''' </summary>
        Public Shared Function GetSharedSettingsFolder(ByVal CreateIfMissing As Boolean) As String
            Try
                ' The shared folder is CommonApplicationData\Altalin\Shared\Settings\V1 and does
                ' not depend on the calling application.
                GetSharedSettingsFolder = getFolder(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Shared", "Settings", "V1", CreateIfMissing)
            Catch ex As Exception
                GetSharedSettingsFolder = ""
            End Try
        End Function
#End Region

#End Region

#Region "Helper settings - MergePath"
        ''' <summary>
        ''' Reads SettingsLoader.MergePath from an already loaded block. An empty string comes back
        ''' for a null block, a type outside UserBlock..LocalMachineBlock, a missing section or a
        ''' missing item, so an empty result cannot be told apart from a stored empty value.
        ''' </summary>
        Public Shared Function GetMergePath(ByVal SettingsBlock As Block) As String
            If SettingsBlock Is Nothing Then : Return "" : End If
            If SettingsBlock.Type < Enumerations.SettingsBlockType.UserBlock Or SettingsBlock.Type > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return "" : End If
            If Not SettingsBlock.ContainsSection(INI_SECTION_SETTINGSLOADER) Then : Return "" : End If

            Dim vSection As Section = SettingsBlock.GetSection(INI_SECTION_SETTINGSLOADER)

            If Not vSection.ContainsStringItem(INI_KEY_MERGEPATH) Then : Return "" : End If

            Return vSection.GetStringItem(INI_KEY_MERGEPATH).value
        End Function

        ''' <summary>
        ''' With AnyBlock, block types are scanned from UserBlock up to LocalMachineBlock and the
        ''' first MergePath found wins. For example, if both UserBlock and LocalMachineBlock hold a
        ''' path, the UserBlock one is returned. With a concrete type, only that block is read.
        ''' </summary>
        Public Shared Function GetMergePath(ByVal SettingsBlockType As Enumerations.SettingsBlockType) As String
            If SettingsBlockType < Enumerations.SettingsBlockType.AnyBlock Or SettingsBlockType > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return "" : End If

            Dim vRoot As Root = Root.Create
            Dim vBlock As Block

            If SettingsBlockType = Enumerations.SettingsBlockType.AnyBlock Then
                ' The loop variable is an Integer, so it visits every numeric value between the
                ' two bounds, including any block type declared between them.
                For vScan As Integer = Enumerations.SettingsBlockType.UserBlock To Enumerations.SettingsBlockType.LocalMachineBlock
                    If vRoot.ContainsBlock(vScan) Then
                        vBlock = vRoot.GetBlock(vScan)
                        If vBlock.ContainsSection(INI_SECTION_SETTINGSLOADER) Then
                            Dim vSection As Section = vBlock.GetSection(INI_SECTION_SETTINGSLOADER)
                            If vSection.ContainsStringItem(INI_KEY_MERGEPATH) Then
                                Return vSection.GetStringItem(INI_KEY_MERGEPATH).value
                            End If
                        End If
                    End If
                Next
                Return ""
            End If

            If Not vRoot.ContainsBlock(SettingsBlockType) Then : Return "" : End If

            vBlock = vRoot.GetBlock(SettingsBlockType)

            If Not vBlock.ContainsSection(INI_SECTION_SETTINGSLOADER) Then : Return "" : End If

            Dim wSection As Section = vBlock.GetSection(INI_SECTION_SETTINGSLOADER)

            If Not wSection.ContainsStringItem(INI_KEY_MERGEPATH) Then : Return "" : End If

            Return wSection.GetStringItem(INI_KEY_MERGEPATH).value

        End Function

        ''' <summary>
        ''' Writes MergePath into one concrete block; AnyBlock, out-of-range types and an empty path
        ''' return False. The block and section are fetched without the Contains checks the getters
        ''' use, and WriteBlock is not called here.
        ''' </summary>
        Public Shared Function SetMergePath(ByVal MergePath As String, ByVal SettingsBlock As Enumerations.SettingsBlockType) As Boolean
            If SettingsBlock < Enumerations.SettingsBlockType.UserBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return False : End If

            If MergePath = "" Then : Return False : End If

            Dim vRoot As Root = Root.Create
            Dim vBlock As Block = vRoot.GetBlock(SettingsBlock)
            Dim vMasterSection As Section = vBlock.GetSection(INI_SECTION_SETTINGSLOADER)
            vMasterSection.SetStringItem(INI_KEY_MERGEPATH, MergePath)
            Return True
        End Function

#End Region

#Region "Server Connection"

        ''' <summary>
        ''' Resolves the default in two steps. First it takes the URL stored as Connections.Default
        ''' in the user block and looks it up in that block's list. Failing that, it returns the
        ''' first connection found through the AnyBlock path, so a Default naming a URL that is no
        ''' longer listed falls through to the first connection.
        ''' </summary>
        Public Shared Function GetDefaultServerConnection() As Models.Connection.ServerConnection
            Dim vConnection As Models.Connection.ServerConnection = Nothing

            Dim vConnectionSection As Section = GetServerConnectionSection(Enumerations.SettingsBlockType.UserBlock)
            If vConnectionSection IsNot Nothing Then
                If vConnectionSection.ContainsStringItem(INI_KEY_DEFAULT) Then
                    vConnection = GetServerConnection(vConnectionSection.GetStringItem(INI_KEY_DEFAULT).value, Enumerations.SettingsBlockType.UserBlock)
                End If
            End If

            If vConnection Is Nothing Then
                vConnection = GetFirstServerConnection(Enumerations.SettingsBlockType.AnyBlock)
            End If

            Return vConnection
        End Function

        ''' <summary>
        ''' Builds the connection from the first key that is an item group, skipping plain items.
        ''' Returns Nothing when the list is missing or holds no groups; "first" means first in
        ''' ItemKeys order.
        ''' </summary>
        Public Shared Function GetFirstServerConnection(ByVal SettingsBlock As Enumerations.SettingsBlockType) As Models.Connection.ServerConnection
            Dim vConnection As Models.Connection.ServerConnection = Nothing

            Dim vConnectionList As ItemList = GetServerConnectionList(SettingsBlock)

            If vConnectionList Is Nothing Then : Return Nothing : End If

            For Each sKey As String In vConnectionList.ItemKeys
                If vConnectionList.ContainsItemGroup(sKey) Then
                    vConnection = GetServerConnectionFromGroup(vConnectionList.GetItemGroup(sKey))
                    Exit For
                End If
            Next

            Return vConnection
        End Function

        ''' <summary>
        ''' Compares ServerURL with each group's Key using VB's string =, which follows the
        ''' project's Option Compare setting. Returns Nothing when no group matches.
        ''' </summary>
        Public Shared Function GetServerConnection(ByVal ServerURL As String, ByVal SettingsBlock As Enumerations.SettingsBlockType) As Models.Connection.ServerConnection
            Dim vConnectionList As ItemList = GetServerConnectionList(SettingsBlock)
            If vConnectionList Is Nothing Then : Return Nothing : End If

            For Each sKey As String In vConnectionList.ItemKeys
                If vConnectionList.ContainsItemGroup(sKey) Then
                    Dim vConnectionGroup As ItemGroup = vConnectionList.GetItemGroup(sKey)
                    If vConnectionGroup.Key = ServerURL Then
                        Return GetServerConnectionFromGroup(vConnectionGroup)
                    End If
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Always returns a Collection, empty when the list is missing. Only item groups become
        ''' connections, added in ItemKeys order.
        ''' </summary>
        Public Shared Function GetServerConnections(ByVal SettingsBlock As Enumerations.SettingsBlockType) As Collection
            Dim vConnections As New Collection
            Dim vNewConnection As Models.Connection.ServerConnection
            Dim vConnectionsList As ItemList = GetServerConnectionList(SettingsBlock)
            If vConnectionsList Is Nothing Then : Return vConnections : End If

            For Each sKey As String In vConnectionsList.ItemKeys
                If vConnectionsList.ContainsItemGroup(sKey) Then
                    vNewConnection = GetServerConnectionFromGroup(vConnectionsList.GetItemGroup(sKey))
                    vConnections.Add(vNewConnection)
                End If
            Next
            Return vConnections
        End Function

        ''' <summary>
        ''' Saves into the user block without changing the Default entry.
        ''' </summary>
        Public Shared Function SetServerConnection(ByRef Connection As Models.Connection.ServerConnection) As Boolean
            Return SetDefaultableServerConnection(Connection, Enumerations.SettingsBlockType.UserBlock, False)
        End Function

        ''' <summary>
        ''' Saves into the user block and also records this URL as Connections.Default.
        ''' </summary>
        Public Shared Function SetDefaultServerConnection(ByRef Connection As Models.Connection.ServerConnection) As Boolean
            Return SetDefaultableServerConnection(Connection, Enumerations.SettingsBlockType.UserBlock, True)
        End Function

        ''' <summary>
        ''' Saves into the given block without touching Default. It does not reorder the list.
        ''' </summary>
        Public Shared Function SetFirstServerConnection(ByRef Connection As Models.Connection.ServerConnection, ByVal SettingsBlock As Enumerations.SettingsBlockType) As Boolean
            Return SetDefaultableServerConnection(Connection, SettingsBlock, False)
        End Function

        ''' <summary>
        ''' Checks the block range, a non-null connection and a non-empty URL, then writes into the
        ''' Connections section of that block. No WriteBlock call is made here. Returns True once
        ''' the group has been set.
        ''' </summary>
        Private Shared Function SetDefaultableServerConnection(ByRef Connection As Models.Connection.ServerConnection, ByVal SettingsBlock As Enumerations.SettingsBlockType, ByVal [Default] As Boolean) As Boolean
            'returns Faslse if the connection failed in the save process

            '------------------------------------------
            'check the data before proceeding to save
            '------------------------------------------
            If SettingsBlock < Enumerations.SettingsBlockType.UserBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return False : End If
            If Connection Is Nothing Then : Return False : End If
            If Connection.ServerURL = "" Then : Return False : End If

            Dim vConnectionSection As Section = Root.Create.GetBlock(SettingsBlock).GetSection(INI_SECTION_CONNECTIONS)

            ' Default is set before the list is touched, so it names the URL being saved even when
            ' the list is created just below.
            If [Default] Then
                vConnectionSection.SetStringItem(INI_KEY_DEFAULT, Connection.ServerURL)
            End If

            Dim vConnectionsList As ItemList = vConnectionSection.GetItemList(INI_KEY_SERVERCONNECTIONS)
            ' The ServerConnections list is created only when GetItemList returns Nothing, which
            ' happens on the first save into this block.
            If vConnectionsList Is Nothing Then : vConnectionsList = vConnectionSection.SetItemList(INI_KEY_SERVERCONNECTIONS, "", INI_KEY_SERVERURL) : End If

            SetServerConnectionToGroup(Connection, vConnectionsList)

            Return True

        End Function

        ''' <summary>
        ''' Accepts AnyBlock as well and passes it straight to GetBlock. In this class it is called
        ''' only with UserBlock.
        ''' </summary>
        Private Shared Function GetServerConnectionSection(ByVal SettingsBlock As Enumerations.SettingsBlockType) As Section

            If SettingsBlock < Enumerations.SettingsBlockType.AnyBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return Nothing : End If

            Return Root.Create.GetBlock(SettingsBlock).GetSection(INI_SECTION_CONNECTIONS)

        End Function

        ''' <summary>
        ''' Builds a '?'-separated path for Root.GetItemList. For AnyBlock it is
        ''' "Connections?ServerConnections", with no block named; for a concrete block,
        ''' GetSettingsBlockTypeAsString supplies a prefix, as in
        ''' "&lt;block&gt;?Connections?ServerConnections".
        ''' </summary>
        Private Shared Function GetServerConnectionList(ByVal SettingsBlock As Enumerations.SettingsBlockType) As ItemList
            'returns Nothing if the connection failed in the load process

            '------------------------------------------
            'check the data before proceeding to load
            '------------------------------------------
            If SettingsBlock < Enumerations.SettingsBlockType.AnyBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return Nothing : End If

            Dim vRoot As Root = Root.Create

            Dim vConnectionsList As ItemList
            If SettingsBlock = Enumerations.SettingsBlockType.AnyBlock Then
                vConnectionsList = vRoot.GetItemList(String.Concat(INI_SECTION_CONNECTIONS, "?", INI_KEY_SERVERCONNECTIONS))
            Else
                vConnectionsList = vRoot.GetItemList(String.Concat(Enumerations.Helper.GetSettingsBlockTypeAsString(SettingsBlock), "?", INI_SECTION_CONNECTIONS, "?", INI_KEY_SERVERCONNECTIONS))
            End If

            Return vConnectionsList

        End Function

        ''' <summary>
        ''' Maps a stored group back to a ServerConnection. URL and name come from the group's Key
        ''' and Value. Every other field is set only when its item exists with the expected item
        ''' type, so absent items leave the new object's defaults.
        ''' </summary>
        Private Shared Function GetServerConnectionFromGroup(ByVal Group As ItemGroup) As Models.Connection.ServerConnection
            Dim vConnection As New Models.Connection.ServerConnection
            vConnection.ServerURL = Group.Key
            vConnection.Name = Group.Value

            ' Domain is read only when Windows authentication is stored as True, matching the
            ' writer, which removes Domain otherwise.
            If Group.ContainsBooleanItem(INI_KEY_USEWINDOWSAUTHENTICATION) Then
                vConnection.UseWindowsAuthentication = Group.GetBooleanItem(INI_KEY_USEWINDOWSAUTHENTICATION).value
                If vConnection.UseWindowsAuthentication Then
                    If Group.ContainsEncryptedItem(INI_KEY_DOMAIN) Then
                        vConnection.Domain = Group.GetEncryptedItem(INI_KEY_DOMAIN).value
                    End If
                End If
            End If

            ' The password is looked up only when a user name exists, matching the writer, which
            ' drops the password whenever the user name is empty.
            If Group.ContainsEncryptedItem(INI_KEY_USERNAME) Then
                vConnection.UserName = Group.GetEncryptedItem(INI_KEY_USERNAME).value
                If Group.ContainsEncryptedItem(INI_KEY_PASSWORD) Then
                    vConnection.Password = Group.GetEncryptedItem(INI_KEY_PASSWORD).value
                End If
            End If

            ' Only the presence of UseProxy is tested, not its value, so any proxy items in the
            ' group are loaded whether UseProxy is True or False.
            If Group.ContainsBooleanItem(INI_KEY_USEPROXY) Then
                vConnection.UseProxy = Group.GetBooleanItem(INI_KEY_USEPROXY).value
                If Group.ContainsStringItem(INI_KEY_PROXYURL) Then
                    vConnection.ProxyURL = Group.GetStringItem(INI_KEY_PROXYURL).value
                End If
                If Group.ContainsIntegerItem(INI_KEY_PROXYPORT) Then
                    vConnection.ProxyPort = Group.GetIntegerItem(INI_KEY_PROXYPORT).value
                End If

                If Group.ContainsEncryptedItem(INI_KEY_PROXYUSERNAME) Then
                    vConnection.ProxyUserName = Group.GetEncryptedItem(INI_KEY_PROXYUSERNAME).value
                End If
                If Group.ContainsEncryptedItem(INI_KEY_PROXYPASSWORD) Then
                    vConnection.ProxyPassword = Group.GetEncryptedItem(INI_KEY_PROXYPASSWORD).value
                End If
            End If

            ' As with the proxy, only the presence of UseSSLIgnoreFlags gates the four flags, not
            ' its value.
            If Group.ContainsBooleanItem(INI_KEY_USESSL) Then
                vConnection.UseSSLFlags = Group.GetBooleanItem(INI_KEY_USESSL).value
                If Group.ContainsBooleanItem(INI_KEY_SSL1) Then
                    vConnection.SSLFlag1 = Group.GetBooleanItem(INI_KEY_SSL1).value
                End If
                If Group.ContainsBooleanItem(INI_KEY_SSL2) Then
                    vConnection.SSLFlag2 = Group.GetBooleanItem(INI_KEY_SSL2).value
                End If
                If Group.ContainsBooleanItem(INI_KEY_SSL3) Then
                    vConnection.SSLFlag3 = Group.GetBooleanItem(INI_KEY_SSL3).value
                End If
                If Group.ContainsBooleanItem(INI_KEY_SSL4) Then
                    vConnection.SSLFlag4 = Group.GetBooleanItem(INI_KEY_SSL4).value
                End If
            End If

            If Group.ContainsIntegerItem(INI_KEY_RESOLVETIMEOUT) Then
                vConnection.ResolveTimeout = Group.GetIntegerItem(INI_KEY_RESOLVETIMEOUT).value
            End If
            If Group.ContainsIntegerItem(INI_KEY_CONNECTTIMEOUT) Then
                vConnection.ConnectTimeout = Group.GetIntegerItem(INI_KEY_CONNECTTIMEOUT).value
            End If
            If Group.ContainsIntegerItem(INI_KEY_SENDTIMEOUT) Then
                vConnection.SendTimeout = Group.GetIntegerItem(INI_KEY_SENDTIMEOUT).value
            End If
            If Group.ContainsIntegerItem(INI_KEY_RECEIVETIMEOUT) Then
                vConnection.ReceiveTimeout = Group.GetIntegerItem(INI_KEY_RECEIVETIMEOUT).value
            End If

            Return vConnection

        End Function

        ''' <summary>
        ''' Rebuilds the group for this URL. An existing group is removed and a new one is set with
        ''' the connection's name as its value, then each field is written below. An empty URL
        ''' writes nothing.
        ''' </summary>
        Private Shared Sub SetServerConnectionToGroup(ByVal Connection As Models.Connection.ServerConnection, ByVal ConnectionList As ItemList)
            '------------------------------------------
            'check the data before proceeding to save
            '------------------------------------------
            If Connection.ServerURL = "" Then : Return : End If

            Dim vGroup As ItemGroup = ConnectionList.GetItemGroup(Connection.ServerURL)

            If vGroup IsNot Nothing Then : ConnectionList.RemoveItem(Connection.ServerURL) : End If

            vGroup = ConnectionList.SetItemGroup(Connection.ServerURL, Connection.Name)

            ' Domain is kept only together with Windows authentication; otherwise any stored
            ' domain is removed.
            vGroup.SetBooleanItem(INI_KEY_USEWINDOWSAUTHENTICATION, Connection.UseWindowsAuthentication)
            If Connection.UseWindowsAuthentication Then
                vGroup.SetEncryptedItem(INI_KEY_DOMAIN, Connection.Domain)
            Else
                vGroup.RemoveItem(INI_KEY_DOMAIN)
            End If

            ' An empty user name clears both credentials. A user name with an empty password
            ' clears only the password.
            If Connection.UserName = "" Then
                vGroup.RemoveItem(INI_KEY_USERNAME)
                vGroup.RemoveItem(INI_KEY_PASSWORD)
            Else
                vGroup.SetEncryptedItem(INI_KEY_USERNAME, Connection.UserName)
                If Connection.Password = "" Then
                    vGroup.RemoveItem(INI_KEY_PASSWORD)
                Else
                    vGroup.SetEncryptedItem(INI_KEY_PASSWORD, Connection.Password)
                End If
            End If

            ' Proxy and SSL details are written only while their switch is on. With the switch
            ' off, only the boolean is written and no existing detail item is removed here.
            vGroup.SetBooleanItem(INI_KEY_USEPROXY, Connection.UseProxy)
            If Connection.UseProxy Then
                vGroup.SetStringItem(INI_KEY_PROXYURL, Connection.ProxyURL)
                vGroup.SetIntegerItem(INI_KEY_PROXYPORT, Connection.ProxyPort)
                vGroup.SetEncryptedItem(INI_KEY_PROXYUSERNAME, Connection.ProxyUserName)
                vGroup.SetEncryptedItem(INI_KEY_PROXYPASSWORD, Connection.ProxyPassword)
            End If

            vGroup.SetBooleanItem(INI_KEY_USESSL, Connection.UseSSLFlags)
            If Connection.UseSSLFlags Then
                vGroup.SetBooleanItem(INI_KEY_SSL1, Connection.SSLFlag1)
                vGroup.SetBooleanItem(INI_KEY_SSL2, Connection.SSLFlag2)
                vGroup.SetBooleanItem(INI_KEY_SSL3, Connection.SSLFlag3)
                vGroup.SetBooleanItem(INI_KEY_SSL4, Connection.SSLFlag4)
            End If

            ' Timeouts are written on every save, so a zero in the object is stored as zero.
            vGroup.SetIntegerItem(INI_KEY_RESOLVETIMEOUT, Connection.ResolveTimeout)
            vGroup.SetIntegerItem(INI_KEY_CONNECTTIMEOUT, Connection.ConnectTimeout)
            vGroup.SetIntegerItem(INI_KEY_SENDTIMEOUT, Connection.SendTimeout)
            vGroup.SetIntegerItem(INI_KEY_RECEIVETIMEOUT, Connection.ReceiveTimeout)

        End Sub
#End Region

#Region "Addons"

        ''' <summary>
        ''' Returns the user-block Addons group keyed by the add-on's GUID, creating it with
        ''' ProductName as its value when missing. An existing group keeps its old value even if
        ''' ProductName has changed since.
        ''' </summary>
        Public Shared Function GetAddonGroup(Addon As Interfaces.IAddonModule) As ItemGroup
            Dim vDialogsSection As Section = Root.Create.GetBlock(Enumerations.SettingsBlockType.UserBlock).GetSection(INI_SECTION_ADDONS)
            Dim vGroup As ItemGroup = vDialogsSection.GetItemGroup(Addon.GUID)
            If vGroup Is Nothing Then : vGroup = vDialogsSection.SetItemGroup(Addon.GUID, Addon.ProductName) : End If
            Return vGroup
        End Function

#End Region

#Region "Dialogs"

        ''' <summary>
        ''' Shortcut for the user block.
        ''' </summary>
        Public Shared Function GetFormGroup(ByVal TheForm As Form) As ItemGroup
            Return GetFormGroup(TheForm, Enumerations.SettingsBlockType.UserBlock)
        End Function

        Public Shared Function GetFormGroup(ByVal FormKey As String) As ItemGroup
            Return GetFormGroup(FormKey, Enumerations.SettingsBlockType.UserBlock)
        End Function

        ''' <summary>
        ''' The group key is the form's Tag when Tag is non-empty, otherwise its Name, so two forms
        ''' with the same Name can keep separate layouts by carrying different tags.
        ''' </summary>
        Public Shared Function GetFormGroup(ByVal TheForm As Form, ByVal SettingsBlock As Enumerations.SettingsBlockType) As ItemGroup
            If TheForm Is Nothing Then : Return Nothing : End If
            If SettingsBlock < Enumerations.SettingsBlockType.UserBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return Nothing : End If

            Dim vKey As String = TheForm.Name
            ' Tag is an Object; under VB comparison rules a Nothing Tag equals "", so it also
            ' falls back to Name.
            If Not TheForm.Tag = "" Then : vKey = TheForm.Tag : End If

            Return GetFormGroup(vKey, SettingsBlock)
        End Function

        ''' <summary>
        ''' Unlike the restore methods, this always yields a group for a concrete block, creating a
        ''' missing one with an empty value. AnyBlock and out-of-range types return Nothing.
        ''' </summary>
        Public Shared Function GetFormGroup(ByVal FormKey As String, ByVal SettingsBlock As Enumerations.SettingsBlockType) As ItemGroup
            If SettingsBlock < Enumerations.SettingsBlockType.UserBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return Nothing : End If

            Dim vDialogsSection As Section = Root.Create.GetBlock(SettingsBlock).GetSection(INI_SECTION_DIALOGS)

            Dim vGroup As ItemGroup = vDialogsSection.GetItemGroup(FormKey)

            If vGroup Is Nothing Then : vGroup = vDialogsSection.SetItemGroup(FormKey, "") : End If

            Return vGroup
        End Function

#Region "Persist Layout"
        Public Shared Function PersistFormLayout(ByVal TheForm As Form) As Boolean
            Return PersistFormLayout(TheForm, Enumerations.SettingsBlockType.UserBlock)
        End Function

        ''' <summary>
        ''' Writes the built-in layout values first. Only if that succeeds does a form implementing
        ''' IWithFormLayoutPersistence get the same group to add its own items.
        ''' </summary>
        Public Shared Function PersistFormLayout(ByVal TheForm As Form, ByVal SettingsBlock As Enumerations.SettingsBlockType) As Boolean
            Dim vGroup As ItemGroup = GetFormGroup(TheForm, SettingsBlock)
            If vGroup Is Nothing Then : Return False : End If

            If Not PersistFormLayout(vGroup, TheForm.Location, TheForm.Size, TheForm.WindowState) Then : Return False : End If

            If TypeOf TheForm Is Altalin.Interfaces.IWithFormLayoutPersistence Then
                DirectCast(TheForm, Altalin.Interfaces.IWithFormLayoutPersistence).PersistLayout(vGroup)
            End If
            Return True
        End Function

        ''' <summary>
        ''' For a Normal window, saves position and size and clears Maximized. For Maximized or
        ''' Minimized, only Maximized is written, leaving the last normal bounds in place. Example:
        ''' closing while maximized keeps Top and Left from the previous normal save and stores
        ''' Maximized True; closing while minimized stores Maximized False.
        ''' </summary>
        Public Shared Function PersistFormLayout(ByVal FormGroup As ItemGroup, ByVal FormLocation As Point, ByVal FormSize As Size, ByVal FormState As FormWindowState) As Boolean

            If FormGroup Is Nothing Then : Return False : End If

            If FormState = FormWindowState.Normal Then
                FormGroup.SetIntegerItem(Settings.Helper.INI_KEY_TOP, FormLocation.Y)
                FormGroup.SetIntegerItem(Settings.Helper.INI_KEY_LEFT, FormLocation.X)
                FormGroup.SetIntegerItem(Settings.Helper.INI_KEY_WIDTH, FormSize.Width)
                FormGroup.SetIntegerItem(Settings.Helper.INI_KEY_HEIGHT, FormSize.Height)
                FormGroup.SetBooleanItem(Settings.Helper.INI_KEY_MAXIMIZED, False)
            Else
                FormGroup.SetBooleanItem(Settings.Helper.INI_KEY_MAXIMIZED, FormState = FormWindowState.Maximized)
            End If

            Return True

        End Function
#End Region

#Region "Restore Layout"
        ''' <summary>
        ''' Same lookup and clamping as RestoreFormLayout, written in a single-exit style with
        ''' vTest, but without calling the form's RestoreLayout hook. Returns False when the form is
        ''' null or no group exists under either its Tag or its Name.
        ''' </summary>
        Public Shared Function RestoreFormSize(ByVal TheForm As Form, ByVal SettingsBlock As Enumerations.SettingsBlockType) As Boolean

            Dim vTest As Boolean = True
            Dim vRoot As Root = Nothing
            Dim vRootKey As String = ""
            Dim vFormGroup As ItemGroup

            Dim lFormTop As Integer
            Dim lFormLeft As Integer
            Dim lFormHeight As Integer
            Dim lFormWidth As Integer

            Dim lFormPadding As Integer = 30

            'check for issues
            If TheForm Is Nothing Then
                vTest = False
            End If

            If vTest Then
                If SettingsBlock < Enumerations.SettingsBlockType.AnyBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return "" : End If


                'get root
                vRoot = Root.Create

                'get section key
                If SettingsBlock > Enumerations.SettingsBlockType.AnyBlock Then
                    ' For a concrete block, the key starts with the block name and '?'. For
                    ' AnyBlock it starts at "Dialogs?", and the block is left to Root's path
                    ' lookup.
                    vRootKey = String.Concat(Enumerations.Helper.GetSettingsBlockTypeAsString(SettingsBlock), "?")
                End If
                ' The Tag-named group is tried before the Name-named one, matching the key choice
                ' in GetFormGroup.
                vRootKey &= "Dialogs?"

                'check that there is a group
                If vRoot.ContainsItemGroup(vRootKey & TheForm.Tag) Then
                    'found tag named group
                    vRootKey &= TheForm.Tag
                ElseIf vRoot.ContainsItemGroup(vRootKey & TheForm.Name) Then
                    'found form named group
                    vRootKey &= TheForm.Name
                Else
                    vTest = False
                End If
            End If

            If vTest Then

                ' Nothing is created here, because the group's existence was confirmed just above.
                vFormGroup = vRoot.GetItemGroup(vRootKey)

                'set defaults
                lFormTop = TheForm.Top
                lFormLeft = TheForm.Left
                lFormHeight = TheForm.Height
                lFormWidth = TheForm.Width

                ' The form's current bounds act as defaults, so each missing item keeps the form's
                ' present value.
                If vFormGroup.ContainsIntegerItem(INI_KEY_TOP) Then : lFormTop = vFormGroup.GetIntegerItem(INI_KEY_TOP).value : End If
                If vFormGroup.ContainsIntegerItem(INI_KEY_LEFT) Then : lFormLeft = vFormGroup.GetIntegerItem(INI_KEY_LEFT).value : End If
                If vFormGroup.ContainsIntegerItem(INI_KEY_HEIGHT) Then : lFormHeight = vFormGroup.GetIntegerItem(INI_KEY_HEIGHT).value : End If
                If vFormGroup.ContainsIntegerItem(INI_KEY_WIDTH) Then : lFormWidth = vFormGroup.GetIntegerItem(INI_KEY_WIDTH).value : End If

                ' The screen is chosen by the saved top-left corner. When that point lies on no
                ' screen, none of the saved bounds are applied, size included; only the maximized
                ' state below still takes effect.
                Dim vScreen As Screen = GetScreen(lFormLeft, lFormTop)

                If Not vScreen Is Nothing Then
                    ' Keeps at least lFormPadding (30) pixels of the window on the screen at the
                    ' right and bottom. Example: on a screen with Left 0 and Width 1920, a saved
                    ' Left of 1910 becomes 1890. No left or top clamp is needed, because GetScreen
                    ' only returns a screen that contains the point.
                    If lFormLeft > vScreen.Bounds.Left + vScreen.Bounds.Width - lFormPadding Then
                        lFormLeft = vScreen.Bounds.Left + vScreen.Bounds.Width - lFormPadding
                    End If
                    If lFormTop > vScreen.Bounds.Top + vScreen.Bounds.Height - lFormPadding Then
                        lFormTop = vScreen.Bounds.Top + vScreen.Bounds.Height - lFormPadding
                    End If
                    ' The bounds are applied before WindowState, so the normal bounds are in place
                    ' when the form is then maximized.
                    TheForm.Top = lFormTop
                    TheForm.Left = lFormLeft
                    TheForm.Height = lFormHeight
                    TheForm.Width = lFormWidth
                End If

                If vFormGroup.ContainsBooleanItem(INI_KEY_MAXIMIZED) Then
                    If vFormGroup.GetBooleanItem(INI_KEY_MAXIMIZED).value Then : TheForm.WindowState = FormWindowState.Maximized : End If
                End If

            End If


            'return the result
            Return vTest

        End Function

        ''' <summary>
        ''' Finds the form's group in the given block, or through the AnyBlock path, and applies the
        ''' saved bounds, clamped to the screen holding the saved corner. It then re-maximizes if
        ''' stored and hands the same group to the form's RestoreLayout hook. Returns False only for
        ''' a null form or a missing group; True does not mean any bounds were applied.
        ''' </summary>
        Public Shared Function RestoreFormLayout(ByVal TheForm As Form, ByVal SettingsBlock As Enumerations.SettingsBlockType) As Boolean

            Dim vRoot As Root
            Dim vRootKey As String = ""
            Dim vFormGroup As ItemGroup

            Dim lFormTop As Integer
            Dim lFormLeft As Integer
            Dim lFormHeight As Integer
            Dim lFormWidth As Integer

            Dim lFormPadding As Integer = 30

            'check for issues
            If TheForm Is Nothing Then : Return False : End If
            If SettingsBlock < Enumerations.SettingsBlockType.AnyBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return "" : End If

            'get root
            vRoot = Root.Create

            'get section key
            If SettingsBlock > Enumerations.SettingsBlockType.AnyBlock Then
                ' Same key building as in RestoreFormSize: a block prefix only for concrete
                ' blocks.
                vRootKey = String.Concat(Enumerations.Helper.GetSettingsBlockTypeAsString(SettingsBlock), "?")
            End If
            vRootKey &= "Dialogs?"

            'check that there is a group
            If vRoot.ContainsItemGroup(vRootKey & TheForm.Tag) Then
                'found tag named group
                vRootKey &= TheForm.Tag
            ElseIf vRoot.ContainsItemGroup(vRootKey & TheForm.Name) Then
                'found form named group
                vRootKey &= TheForm.Name
            Else
                'all lost
                Return False
            End If

            vFormGroup = vRoot.GetItemGroup(vRootKey)

            'set defaults
            lFormTop = TheForm.Top
            lFormLeft = TheForm.Left
            lFormHeight = TheForm.Height
            lFormWidth = TheForm.Width

            ' Each missing item keeps the form's current value, read just above.
            If vFormGroup.ContainsIntegerItem(INI_KEY_TOP) Then : lFormTop = vFormGroup.GetIntegerItem(INI_KEY_TOP).value : End If
            If vFormGroup.ContainsIntegerItem(INI_KEY_LEFT) Then : lFormLeft = vFormGroup.GetIntegerItem(INI_KEY_LEFT).value : End If
            If vFormGroup.ContainsIntegerItem(INI_KEY_HEIGHT) Then : lFormHeight = vFormGroup.GetIntegerItem(INI_KEY_HEIGHT).value : End If
            If vFormGroup.ContainsIntegerItem(INI_KEY_WIDTH) Then : lFormWidth = vFormGroup.GetIntegerItem(INI_KEY_WIDTH).value : End If

            Dim vScreen As Screen = GetScreen(lFormLeft, lFormTop)

            If Not vScreen Is Nothing Then
                ' Same 30-pixel clamp as in RestoreFormSize, against the right and bottom edges of
                ' the chosen screen.
                If lFormLeft > vScreen.Bounds.Left + vScreen.Bounds.Width - lFormPadding Then
                    lFormLeft = vScreen.Bounds.Left + vScreen.Bounds.Width - lFormPadding
                End If
                If lFormTop > vScreen.Bounds.Top + vScreen.Bounds.Height - lFormPadding Then
                    lFormTop = vScreen.Bounds.Top + vScreen.Bounds.Height - lFormPadding
                End If
                TheForm.Top = lFormTop
                TheForm.Left = lFormLeft
                TheForm.Height = lFormHeight
                TheForm.Width = lFormWidth
            End If

            ' Maximizing comes after the bounds, so restoring the window from maximized returns to
            ' the saved normal bounds.
            If vFormGroup.ContainsBooleanItem(INI_KEY_MAXIMIZED) Then
                If vFormGroup.GetBooleanItem(INI_KEY_MAXIMIZED).value Then : TheForm.WindowState = FormWindowState.Maximized : End If
            End If

            ' The hook runs after the base layout, so the form sees its final bounds and state
            ' when it restores its own items.
            If TypeOf TheForm Is Altalin.Interfaces.IWithFormLayoutPersistence Then
                DirectCast(TheForm, Altalin.Interfaces.IWithFormLayoutPersistence).RestoreLayout(vFormGroup)
            End If

            'return the result
            Return True

        End Function

        ''' <summary>
        ''' Returns the first screen whose bounds contain the point, with both edges inclusive.
        ''' Example: with screens spanning X 0–1920 and 1920–3840, X = 1920 matches both, and
        ''' whichever AllScreens lists first wins.
        ''' </summary>
        Private Shared Function GetScreen(ByVal X As Integer, ByVal Y As Integer) As Screen

            For Each sScreen As Screen In Screen.AllScreens
                If X >= sScreen.Bounds.Left And X <= sScreen.Bounds.Left + sScreen.Bounds.Width Then
                    If Y >= sScreen.Bounds.Top And Y <= sScreen.Bounds.Top + sScreen.Bounds.Height Then
                        'found the screen where the top left point is
                        Return sScreen
                    End If
                End If
            Next

            'screen not found
            Return Nothing

        End Function

#End Region

        ''' <summary>
        ''' Deletes the form's saved group so that the next restore finds none. The Tag key is tried
        ''' before the Name key, and only the first that exists is removed and reported as True.
        ''' False means the block, the Dialogs section or the group was missing.
        ''' </summary>
        Public Shared Function ResetFormLayout(ByVal TheForm As Form, ByVal SettingsBlock As Enumerations.SettingsBlockType) As Boolean
            If TheForm Is Nothing Then : Return False : End If
            If SettingsBlock < Enumerations.SettingsBlockType.AnyBlock Or SettingsBlock > Enumerations.SettingsBlockType.LocalMachineBlock Then : Return "" : End If

            Dim vRoot As Root = Root.Create
            If Not vRoot.ContainsBlock(SettingsBlock) Then : Return False : End If

            Dim vBlock As Block = vRoot.GetBlock(SettingsBlock)
            If Not vBlock.ContainsSection(INI_SECTION_DIALOGS) Then : Return False : End If

            Dim vDialogsSection As Section = vBlock.GetSection(INI_SECTION_DIALOGS)
            If vDialogsSection.ContainsItemGroup(TheForm.Tag) Then : vDialogsSection.RemoveItem(TheForm.Tag) : Return True : End If
            If vDialogsSection.ContainsItemGroup(TheForm.Name) Then : vDialogsSection.RemoveItem(TheForm.Name) : Return True : End If

            Return False
        End Function

#End Region

#Region "License Extensions"

        ''' <summary>
        ''' Loads extensions into TheLicense and cross-checks two stores. From the LicenseBlock
        ''' settings, each group under the encrypted Extensions group yields a decrypted GUID that
        ''' is added with its trial start. Then each extension's registry subkey under the host
        ''' application key must hold the same trial start string. Returns True only when every
        ''' section, group, key and date is present and agrees.
        ''' </summary>
        Friend Shared Function GetLicenseExtensions(ByRef TheLicense As License) As Boolean

            Dim lHasExtensions As Boolean
            Dim lTrialPeriodStarted As String

            Dim vRoot As Root
            Dim vSection As Section
            Dim vGroup As ItemGroup
            Dim vExtensionGroup As ItemGroup
            Dim vKey As String
            Dim vMachineKey As RegistryKey
            Dim vExtensionsKey As RegistryKey = Nothing

            Dim vExtensionKey As RegistryKey

            lHasExtensions = True

            Try
                Console.Out.Write("   Settings" & vbNewLine)
                vRoot = Root.Create

                ' A missing License section returns False at once, before any extension has been
                ' added.
                If Not vRoot.ContainsSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE) Then
                    Console.Out.Write("      Section not found" & vbNewLine)
                    Return False
                End If

                vSection = vRoot.GetSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE)
                Console.Out.Write("      Got section" & vbNewLine)

                ' The group key is the encrypted form of "Extensions". The Section overload used
                ' here does not create a missing group.
                vGroup = getEncryptedItemGroup(vSection, INI_KEY_EXTENSIONS)
                If IsNothing(vGroup) Then
                    Console.Out.Write("      Group not found" & vbNewLine)
                    lHasExtensions = False
                End If

                If lHasExtensions Then
                    Console.Out.Write("      Got group" & vbNewLine)

                    ' Each key is an encrypted GUID, decrypted with the one-argument form that
                    ' getEncryptedItemGroup used to encrypt it in SetLicenseExtensions.
                    For Each sEncryptedGUID As String In vGroup.ItemKeys
                        vExtensionGroup = vGroup.GetItemGroup(sEncryptedGUID)
                        vKey = Utilities.Crypto.Decrypt_SHA1_256_UserSpecific(sEncryptedGUID)
                        TheLicense.Extensions.AddExtension(vKey)

                        Dim vTrialPeriodStarted As EncryptedItem = getKeyEncryptedEncryptedItem(vExtensionGroup, INI_VALUE_EXTENSION_TRIALPERIODSTARTED)
                        ' An item that exists but holds only whitespace marks the extension as
                        ' tampered with. A missing item leaves the trial unstarted, and only a
                        ' non-blank value sets the start date.
                        If vTrialPeriodStarted IsNot Nothing Then
                            lTrialPeriodStarted = vTrialPeriodStarted.value
                            If Len(Trim(lTrialPeriodStarted)) = 0 Then
                                TheLicense.Extensions.GetExtension(vKey).SetTamperedWith()
                            End If
                        Else
                            lTrialPeriodStarted = ""
                        End If

                        If Not Len(Trim(lTrialPeriodStarted)) = 0 Then
                            TheLicense.Extensions.GetExtension(vKey).SetTrialPreriodStartedFromString(lTrialPeriodStarted)
                        End If

                        vExtensionGroup = Nothing
                    Next

                End If

                ' The registry check runs only when the settings part found a group, so an empty
                ' settings store reports False without touching the registry.
                If lHasExtensions Then
                    Console.Out.Write("      Got extensions" & vbNewLine)

                    Console.Out.Write("   Registry" & vbNewLine)
                    ' The read-side key lookup creates nothing, so a license whose extensions were
                    ' never saved fails here.
                    vMachineKey = GetLicenseHostApplicationRegistryKey(TheLicense)
                    If Not IsNothing(vMachineKey) Then
                        vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(INI_KEY_EXTENSIONS, REGISTRY_SCRAMBLE)
                        vExtensionsKey = vMachineKey.OpenSubKey(vKey)

                        If Not IsNothing(vExtensionsKey) Then
                            Console.Out.Write("      Got extensions key" & vbNewLine)
                        Else
                            Console.Out.Write("      Failed to get extensions key" & vbNewLine)
                            lHasExtensions = False
                        End If
                    Else
                        Console.Out.Write("      Failed to get host application  key" & vbNewLine)
                        lHasExtensions = False
                    End If

                End If

                ' Every loaded extension, changed or not, needs its own registry subkey, and a
                ' missing subkey stops the loop with False. A blank or differing date instead
                ' marks that extension as tampered with, and the remaining extensions are still
                ' checked.
                If lHasExtensions Then
                    For Each sExtension As ExtensionLicenseInfo In TheLicense.Extensions.Values
                        vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(sExtension.GUID, REGISTRY_SCRAMBLE)
                        vExtensionKey = vExtensionsKey.OpenSubKey(vKey)
                        If Not IsNothing(vExtensionKey) Then
                            lTrialPeriodStarted = GetEncryptedRegistryKeyValue(vExtensionKey, INI_VALUE_EXTENSION_TRIALPERIODSTARTED)
                            ' The registry string must equal TrialPeriodStartedAsString exactly,
                            ' as just set from the settings file. For example, a date in the file
                            ' with no registry value gives a blank read and a tampered extension.
                            If Len(Trim(lTrialPeriodStarted)) = 0 Or lTrialPeriodStarted <> sExtension.TrialPeriodStartedAsString Then
                                Console.Out.Write("      Failed to get trial period start date" & vbNewLine)
                                sExtension.SetTamperedWith()
                                lHasExtensions = False
                            End If
                        Else
                            lHasExtensions = False
                            Exit For
                        End If
                    Next
                End If

            Catch ex As Exception

                ' Any exception, including one from decryption, ends with False. Extensions added
                ' before the failure stay on the license.
                Console.Out.Write("   Error getting license extensions: " & ex.Message & vbNewLine)
                lHasExtensions = False

            End Try

            Return lHasExtensions

        End Function

        ''' <summary>
        ''' Saves only extensions whose Changed flag is set, first into the LicenseBlock settings
        ''' file and then into the registry. Changed is cleared on all of them only after both
        ''' stores succeed, so a failure part-way leaves the flags set for a later retry. A null
        ''' license, or one with an Invalid type or restriction, returns False.
        ''' </summary>
        Public Shared Function SetLicenseExtensions(ByRef TheLicense As License) As Boolean

            Dim lSuccess As Boolean

            Dim vRoot As Root
            Dim vSection As Section
            Dim vExtensionsGroup As ItemGroup
            Dim vGroup As ItemGroup
            Dim vKey As String

            Dim vMachineKey As RegistryKey
            Dim vExtensionKey As RegistryKey
            Dim vExtensionsKey As RegistryKey = Nothing

            lSuccess = True
            Try
                If TheLicense Is Nothing Then : Return False : End If
                If TheLicense.LicenseType = Enumerations.LicenseType.Invalid Or TheLicense.Restriction = Enumerations.LicenseRestrictionType.Invalid Then
                    Return False
                End If

                Console.Out.Write("   License Extension settings" & vbNewLine)
                vRoot = Root.Create
                Dim vBlock As Block = vRoot.GetBlock(Enumerations.SettingsBlockType.LicenseBlock)
                Console.Out.Write("      Block set" & vbNewLine)
                vSection = vBlock.GetSection(INI_SECTION_LICENSE, True)
                Console.Out.Write("      Section set" & vbNewLine)

                ' Unlike the reader, this creates the encrypted Extensions group when it is
                ' missing.
                vExtensionsGroup = getEncryptedItemGroup(vSection, INI_KEY_EXTENSIONS, True)
                If vExtensionsGroup Is Nothing Then
                    Console.Out.Write("      Failed to set group" & vbNewLine)
                    lSuccess = False
                End If
                If lSuccess Then
                    Console.Out.Write("      Group set" & vbNewLine)
                    For Each sExtension As ExtensionLicenseInfo In TheLicense.Extensions.Values
                        If sExtension.Changed Then
                            ' The ItemGroup overload always creates a missing group, so a newly
                            ' changed extension gets its own group here.
                            vGroup = getEncryptedItemGroup(vExtensionsGroup, sExtension.GUID)
                            ' An empty trial string removes the item instead of storing an empty
                            ' one; see setKeyEncryptedEncryptedItem.
                            setKeyEncryptedEncryptedItem(vGroup, INI_VALUE_EXTENSION_TRIALPERIODSTARTED, sExtension.TrialPeriodStartedAsString)
                        End If
                        sExtension = Nothing
                    Next
                End If

                If lSuccess Then

                    ' The settings file is written before the registry. A registry failure after
                    ' this point leaves the file updated, and GetLicenseExtensions will then find
                    ' the two stores disagreeing.
                    vRoot.WriteBlock(Enumerations.SettingsBlockType.LicenseBlock)
                    Console.Out.Write("      Saved" & vbNewLine)

                End If

                If lSuccess Then
                    Console.Out.Write("   License Extensions registry" & vbNewLine)
                    ' The writer creates every missing level down to the host key, so this path
                    ' succeeds on a first save where the reader would find nothing.
                    vMachineKey = SetLicenseHostApplicationRegistryKey(TheLicense)
                    If Not IsNothing(vMachineKey) Then
                        vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(INI_KEY_EXTENSIONS, REGISTRY_SCRAMBLE)
                        ' CreateSubKey opens the key when it already exists, so repeated saves
                        ' reuse the same extensions key.
                        vExtensionsKey = vMachineKey.CreateSubKey(vKey)
                        If IsNothing(vExtensionsKey) Then
                            Console.Out.Write("      Failed to set extensions" & vbNewLine)
                            lSuccess = False
                        End If
                    Else
                        Console.Out.Write("      Failed to set extensions" & vbNewLine)
                        lSuccess = False
                    End If
                End If

                If lSuccess Then
                    Console.Out.Write("      extensions root set" & vbNewLine)
                    For Each sExtension As ExtensionLicenseInfo In TheLicense.Extensions.Values
                        If sExtension.Changed Then
                            vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(sExtension.GUID, REGISTRY_SCRAMBLE)
                            vExtensionKey = vExtensionsKey.CreateSubKey(vKey)
                            If Not IsNothing(vExtensionKey) Then
                                ' SetRegistryKeyEncryptedValue refuses an empty value, so a
                                ' changed extension with an empty trial string fails the whole
                                ' save here.
                                If Not SetRegistryKeyEncryptedValue(vExtensionKey, INI_VALUE_EXTENSION_TRIALPERIODSTARTED, sExtension.TrialPeriodStartedAsString) Then
                                    lSuccess = False
                                    Exit For
                                End If
                            Else
                                lSuccess = False
                                Exit For
                            End If
                            vExtensionKey = Nothing
                        End If
                    Next
                End If

                ' Clearing Changed is the last step, after both the settings file and the registry
                ' hold the new values.
                If lSuccess Then
                    For Each sExtension As ExtensionLicenseInfo In TheLicense.Extensions.Values
                        If sExtension.Changed Then
                            sExtension.Changed = False
                        End If
                    Next
                End If

            Catch ex As Exception

                Console.Out.Write("   Error setting extensions " & ex.Message & vbNewLine)
                lSuccess = False

            End Try

            Return lSuccess

        End Function
#End Region

#Region "License"

        ''' <summary>
        ''' Makes TheLicense the active license and writes it to both stores. In the settings file,
        ''' every license group is marked Inactive; the group whose decrypted key equals LicenseKey
        ''' is reused, or else a new one is created; its fields are written and it alone is marked
        ''' Active before the block is saved. The registry key for the license then gets the holder,
        ''' activation data, start date and counters.
        ''' </summary>
        Public Shared Function SetLicense(ByRef TheLicense As License) As Boolean

            Dim lSuccess As Boolean

            Dim lActive As Boolean
            Dim vRoot As Root
            Dim vSection As Section
            Dim vLicensesGroup As ItemGroup
            Dim vGroup As ItemGroup = Nothing
            Dim vItem As Item

            Dim vLicenseKey As RegistryKey

            lSuccess = True
            Try
                If TheLicense Is Nothing Then : Return False : End If
                If TheLicense.LicenseType = Enumerations.LicenseType.Invalid Or TheLicense.Restriction = Enumerations.LicenseRestrictionType.Invalid Then
                    Return False
                End If

                Console.Out.Write("   License settings" & vbNewLine)
                vRoot = Root.Create
                Dim vBlock As Block = vRoot.GetBlock(Enumerations.SettingsBlockType.LicenseBlock)
                Console.Out.Write("      Block set" & vbNewLine)
                vSection = vBlock.GetSection(INI_SECTION_LICENSE, True)
                Console.Out.Write("      Section set" & vbNewLine)

                vLicensesGroup = getEncryptedItemGroup(vSection, INI_KEY_LICENSES, True)
                If vLicensesGroup Is Nothing Then
                    Console.Out.Write("      Failed to set group" & vbNewLine)
                    Return False
                End If
                Console.Out.Write("      Group set" & vbNewLine)

                'mark other licenses inactive
                lActive = False
                ' Each group key is decrypted and compared with the plain license key. Every
                ' group, including the match, is first set to Inactive, and the match is set back
                ' to Active further down.
                With vLicensesGroup
                    For Each sKey As String In vLicensesGroup.ItemKeys
                        vItem = vLicensesGroup.GetItem(sKey)
                        If vItem IsNot Nothing Then
                            If TypeOf vItem Is ItemGroup Then
                                If TheLicense.LicenseKey = Utilities.Crypto.Decrypt_SHA1_256_UserSpecific(sKey) Then
                                    lActive = True
                                    vGroup = vLicensesGroup.GetItem(sKey)
                                    Console.Out.Write("      License found" & vbNewLine)
                                End If
                                DirectCast(vLicensesGroup.GetItem(sKey), ItemGroup).Value = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(INI_VALUE_INACTIVE)
                            End If
                        End If
                    Next sKey

                    If Not lActive Then
                        Console.Out.Write("      License not found - new license" & vbNewLine)
                        ' A new license gets a group keyed by its encrypted license key with an
                        ' empty value, which is replaced by Active below.
                        vGroup = vLicensesGroup.SetItemGroup(Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.LicenseKey), "")
                    End If

                End With


                ' Empty values remove the item rather than store it, so a field cleared on the
                ' license disappears from the file.
                setKeyEncryptedEncryptedItem(vGroup, INI_KEY_LICENCEHOLDER, TheLicense.LicenseHolder)
                Console.Out.Write("      Holder set" & vbNewLine)
                If TheLicense.Activation IsNot Nothing Then
                    setKeyEncryptedEncryptedItem(vGroup, INI_KEY_ACTIVATIONCODE, TheLicense.Activation.ActivationCode)
                    setKeyEncryptedEncryptedItem(vGroup, INI_KEY_ACTIVATIONKEY, TheLicense.Activation.ActivationKey)
                    Console.Out.Write("      Activation infromation set" & vbNewLine)
                End If
                ' Activation and user data are written only when Activation exists. Otherwise
                ' items from an earlier save are left untouched.
                If TheLicense.Activation IsNot Nothing Then
                    setKeyEncryptedEncryptedItem(vGroup, INI_KEY_ORGANIZATION, TheLicense.Activation.UserOrganization)
                    setKeyEncryptedEncryptedItem(vGroup, INI_KEY_USER, TheLicense.Activation.UserName)
                    setKeyEncryptedEncryptedItem(vGroup, INI_KEY_EMAIL, TheLicense.Activation.UserEmail)
                    Console.Out.Write("      Organization infromation set" & vbNewLine)
                End If
                setKeyEncryptedEncryptedItem(vGroup, INI_KEY_LICENSESTARTDATE, TheLicense.LicenseStartDateAsString)
                setKeyEncryptedEncryptedItem(vGroup, INI_KEY_LICENSESTARTSLEFT, TheLicense.StartsLeft.ToString)
                setKeyEncryptedEncryptedItem(vGroup, INI_KEY_ACTIVATIONSKIPSLEFT, TheLicense.SkipsLeft.ToString)
                Console.Out.Write("      Counters set" & vbNewLine)

                ' Active is set only after all fields have been written.
                vGroup.Value = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(INI_VALUE_ACTIVE)
                Console.Out.Write("     Group activated" & vbNewLine)

                ' The file is saved before any registry work, so a registry failure below returns
                ' False with the file already updated.
                vRoot.WriteBlock(Enumerations.SettingsBlockType.LicenseBlock)
                Console.Out.Write("      Saved" & vbNewLine)

                Console.Out.Write("   License registry" & vbNewLine)
                ' Creates the license key under the host subkey unless HostApplicationKey is empty
                ' or BundleLevel is True.
                vLicenseKey = SetLicenseRegistryKey(TheLicense)
                If vLicenseKey Is Nothing Then
                    Console.Out.Write("      Failed to set license key" & vbNewLine)
                    Return False
                End If
                Console.Out.Write("      License key set" & vbNewLine)
                ' The holder is the only registry value whose failure aborts the save. The
                ' activation values and start date are written without checking the result.
                If Not SetRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_LICENCEHOLDER, TheLicense.LicenseHolder) Then
                    Console.Out.Write("      Failed to set the license holder" & vbNewLine)
                    Return False
                End If
                Console.Out.Write("      License holder set" & vbNewLine)
                If TheLicense.Activation IsNot Nothing Then
                    SetRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_ACTIVATIONCODE, TheLicense.Activation.ActivationCode)
                    SetRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_ACTIVATIONKEY, TheLicense.Activation.ActivationKey)
                    Console.Out.Write("      Activation infromation set" & vbNewLine)
                End If
                SetRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_LICENSESTARTDATE, TheLicense.LicenseStartDateAsString)
                ' An empty counter string deletes the registry value. GetLicense later reads that
                ' as an empty string and compares it with the same empty AsString value.
                If TheLicense.StartsLeftAsString = "" Then
                    DeleteRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_LICENSESTARTSLEFT)
                Else
                    SetRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_LICENSESTARTSLEFT, TheLicense.StartsLeftAsString)
                End If
                If TheLicense.SkipsLeftAsString = "" Then
                    DeleteRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_ACTIVATIONSKIPSLEFT)
                Else
                    SetRegistryKeyEncryptedValue(vLicenseKey, INI_KEY_ACTIVATIONSKIPSLEFT, TheLicense.SkipsLeftAsString)
                End If
                Console.Out.Write("      Counters set" & vbNewLine)

                Return True

            Catch ex As Exception

                Console.Out.Write("   Error setting license " & ex.Message & vbNewLine)
                lSuccess = False

            End Try

            Return lSuccess

        End Function

        ''' <summary>
        ''' Fills TheLicense from the settings file and then checks each value against the registry.
        ''' It calls SetIsTamperedWith and stops at the first missing or differing value. The
        ''' registry must hold a non-empty holder, the activation key and code whenever the file has
        ''' them, the same start date and starts-left, and, without an activation code, the same
        ''' skips-left. Any exception also marks the license as tampered with.
        ''' </summary>
        Friend Shared Sub GetLicense(ByRef TheLicense As License)

            Dim lSetupComplete As Boolean
            Dim vRoot As Root
            Dim vSection As Section
            Dim vLicensesGroup As ItemGroup
            Dim vGroup As ItemGroup = Nothing
            Dim vKey As String
            Dim vItem As Item

            Dim vEncryptedItem As EncryptedItem

            Dim vOrganization As String = ""
            Dim vUser As String = ""
            Dim vEmail As String = ""

            Dim vActivationCode As String = ""
            Dim vActivationKey As String = ""

            Dim lStartDate As String = ""
            Dim lStartsLeft As String = ""
            Dim lSkipsLeft As String = ""

            Try
                Console.Out.Write("   Settings" & vbNewLine)
                vRoot = Root.Create

                ' A missing section is treated as tampering rather than absence; GetLicenseStatus
                ' is the method that reports DoesNotExist.
                If Not vRoot.ContainsSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE) Then
                    Console.Out.Write("      Section not found" & vbNewLine)
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If

                vSection = vRoot.GetSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE)
                Console.Out.Write("      Got section" & vbNewLine)

                vLicensesGroup = getEncryptedItemGroup(vSection, INI_KEY_LICENSES)
                If vLicensesGroup Is Nothing Then
                    Console.Out.Write("      Group not found" & vbNewLine)
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If


                Console.Out.Write("      Got group" & vbNewLine)

                lSetupComplete = False
                ' Decrypts each key and stops at the first group whose key equals LicenseKey.
                ' Whether that group is Active or Inactive does not matter here.
                For Each sKey As String In vLicensesGroup.ItemKeys
                    vKey = sKey
                    vItem = vLicensesGroup.GetItem(vKey)
                    If TheLicense.LicenseKey = Utilities.Crypto.Decrypt_SHA1_256_UserSpecific(sKey) Then
                        If Not vItem Is Nothing Then
                            If TypeOf vItem Is ItemGroup Then
                                vGroup = vItem
                                lSetupComplete = True
                                Console.Out.Write("      Got license" & vbNewLine)
                                Exit For
                            End If
                        End If
                    End If
                Next sKey
                If Not lSetupComplete Then
                    Console.Out.Write("      License not found" & vbNewLine)
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If


                ' Missing items leave their variable empty. All five values, empty ones included,
                ' are then passed to SetActivationInfo together.
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_ORGANIZATION)
                If vEncryptedItem IsNot Nothing Then
                    vOrganization = vEncryptedItem.value
                End If
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_USER)
                If vEncryptedItem IsNot Nothing Then
                    vUser = vEncryptedItem.value
                End If
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_EMAIL)
                If vEncryptedItem IsNot Nothing Then
                    vEmail = vEncryptedItem.value
                End If
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_ACTIVATIONCODE)
                If vEncryptedItem IsNot Nothing Then
                    vActivationCode = vEncryptedItem.value
                End If
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_ACTIVATIONKEY)
                If vEncryptedItem IsNot Nothing Then
                    vActivationKey = vEncryptedItem.value
                End If

                'activation 
                TheLicense.SetActivationInfo(vActivationKey, vActivationCode, vOrganization, vUser, vEmail)
                Console.Out.Write("      Got activation information" & vbNewLine)
                'counters 
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_LICENSESTARTDATE)
                If vEncryptedItem IsNot Nothing Then
                    lStartDate = vEncryptedItem.value
                End If
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_LICENSESTARTSLEFT)
                If vEncryptedItem IsNot Nothing Then
                    lStartsLeft = vEncryptedItem.value
                End If
                vEncryptedItem = getKeyEncryptedEncryptedItem(vGroup, INI_KEY_ACTIVATIONSKIPSLEFT)
                If vEncryptedItem IsNot Nothing Then
                    lSkipsLeft = vEncryptedItem.value
                End If
                ' Counters are set only from non-empty strings; otherwise the license keeps its
                ' own values.
                If Not lStartDate = "" Then
                    TheLicense.SetLicenseStartDateFromString(lStartDate)
                End If
                If Not lStartsLeft = "" Then
                    TheLicense.SetStartsLeftFromString(lStartsLeft)
                End If
                If Not lSkipsLeft = "" Then
                    TheLicense.SetSkipsLeftFromString(lSkipsLeft)
                End If

                ' A starts-left count above LicenseStarts is treated as tampering. Example: with
                ' LicenseStarts 30, a stored StartsLeft of 31 stops here.
                If TheLicense.StartsLeft > TheLicense.LicenseStarts Then
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If
                Console.Out.Write("      Got counters" & vbNewLine)


                Console.Out.Write("   Registry" & vbNewLine)

                ' On this first call GetLicenseRegistryKey may also migrate values from an older
                ' host-plus-version key.
                If GetLicenseRegistryKey(TheLicense) Is Nothing Then
                    Console.Out.Write("      Failed to get key" & vbNewLine)
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If
                Console.Out.Write("      Got key" & vbNewLine)

                ' Each GetLicenseRegistryKeyValue call reopens the registry key from HKCU down.
                If GetLicenseRegistryKeyValue(TheLicense, INI_KEY_LICENCEHOLDER) = "" Then
                    Console.Out.Write("      Failed to get license holder" & vbNewLine)
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If
                Console.Out.Write("      Got holder" & vbNewLine)


                ' Activation values are checked only when the file supplied them. An empty key or
                ' code in the file skips that registry check.
                If TheLicense.Activation IsNot Nothing Then
                    If Not TheLicense.Activation.ActivationKey = "" Then
                        vActivationKey = GetLicenseRegistryKeyValue(TheLicense, INI_KEY_ACTIVATIONKEY)
                        If vActivationKey = "" Then
                            Console.Out.Write("      Failed to get activation key" & vbNewLine)
                            TheLicense.SetIsTamperedWith()
                            Exit Sub
                        End If
                        If Not vActivationKey = TheLicense.Activation.ActivationKey Then
                            Console.Out.Write("      Invalid activation key" & vbNewLine)
                            TheLicense.SetIsTamperedWith()
                            Exit Sub
                        End If
                        Console.Out.Write("      Got activation key" & vbNewLine)
                    End If
                    If Not TheLicense.Activation.ActivationCode = "" Then
                        vActivationCode = GetLicenseRegistryKeyValue(TheLicense, INI_KEY_ACTIVATIONCODE)
                        If vActivationCode = "" Then
                            Console.Out.Write("      Failed to get activation code" & vbNewLine)
                            TheLicense.SetIsTamperedWith()
                            Exit Sub
                        End If
                        If Not vActivationCode = TheLicense.Activation.ActivationCode Then
                            Console.Out.Write("      Invalid activation code" & vbNewLine)
                            TheLicense.SetIsTamperedWith()
                            Exit Sub
                        End If
                        Console.Out.Write("      Got activation code" & vbNewLine)
                    End If
                End If

                lStartDate = GetLicenseRegistryKeyValue(TheLicense, INI_KEY_LICENSESTARTDATE)
                ' Start date and starts-left must match exactly, and both being empty counts as a
                ' match.
                If Not lStartDate = TheLicense.LicenseStartDateAsString Then
                    Console.Out.Write("      Failed to get start date" & vbNewLine)
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If
                lStartsLeft = GetLicenseRegistryKeyValue(TheLicense, INI_KEY_LICENSESTARTSLEFT)
                If Not lStartsLeft = TheLicense.StartsLeftAsString Then
                    Console.Out.Write("      Failed to get starts left" & vbNewLine)
                    TheLicense.SetIsTamperedWith()
                    Exit Sub
                End If

                lSkipsLeft = GetLicenseRegistryKeyValue(TheLicense, INI_KEY_ACTIVATIONSKIPSLEFT)
                ' Skips-left is checked only when there is no activation code. A missing registry
                ' value is read as "0" before the second comparison, so a license whose
                ' SkipsLeftAsString is "0" passes even after the value was deleted.
                If TheLicense.Activation.ActivationCode = "" Then
                    If Not lSkipsLeft = TheLicense.SkipsLeftAsString Then
                        If lSkipsLeft = "" Then
                            lSkipsLeft = "0"
                        End If
                        If Not lSkipsLeft = TheLicense.SkipsLeftAsString Then
                            Console.Out.Write("      Failed to get skips left" & vbNewLine)
                            TheLicense.SetIsTamperedWith()
                            Exit Sub
                        End If
                    End If
                End If
                Console.Out.Write("      Got counters" & vbNewLine)

            Catch ex As Exception

                Console.Out.Write("   Error getting license : " & ex.Message & vbNewLine)
                TheLicense.SetIsTamperedWith()
                Exit Sub

            End Try

        End Sub

        ''' <summary>
        ''' Returns the first license group whose decrypted Value is Active, as set by SetLicense.
        ''' Returns Nothing when the section or the Licenses group is missing, when no group is
        ''' active, or on any exception. After SetLicense runs, exactly one group holds Active.
        ''' </summary>
        Private Shared Function GetActiveLicenseItem() As ItemGroup

            Try

                Dim vRoot As Root
                Dim vSection As Section
                Dim vLicensesGroup As ItemGroup
                Dim vGroup As ItemGroup = Nothing

                vRoot = Root.Create

                If Not vRoot.ContainsSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE) Then
                    Return Nothing
                End If

                vSection = vRoot.GetSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE)

                vLicensesGroup = getEncryptedItemGroup(vSection, INI_KEY_LICENSES)
                If vLicensesGroup Is Nothing Then
                    Return Nothing
                End If

                For Each sKey As String In vLicensesGroup.ItemKeys
                    Dim vEncryptedItem As Item = vLicensesGroup.GetItem(sKey)
                    If vEncryptedItem IsNot Nothing Then
                        If TypeOf vEncryptedItem Is ItemGroup Then
                            vGroup = vEncryptedItem
                            ' Values are decrypted with the one-argument form used when SetLicense
                            ' stored Active and Inactive.
                            If getDecryptedItemValue(vGroup) = INI_VALUE_ACTIVE Then
                                Return vGroup
                            End If
                        End If
                    End If
                Next

                Return Nothing

            Catch ex As Exception

                Console.Out.Write("   Error getting active license : " & ex.Message & vbNewLine)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Decrypts the active group's key, which SetLicense formed from the plain license key.
        ''' Returns an empty string when there is no active license.
        ''' </summary>
        Public Shared Function GetActiveLicenseKey() As String

            Try

                Dim vItem As ItemGroup = GetActiveLicenseItem()
                If vItem Is Nothing Then : Return "" : End If

                Return getDecryptedItemKey(vItem)

            Catch ex As Exception

                Console.Out.Write("   Error getting active license key : " & ex.Message & vbNewLine)
                Return ""
            End Try

        End Function

        ''' <summary>
        ''' Reads the holder from the active group's encrypted LicenseHolder item. Returns an empty
        ''' string when either the group or the item is missing.
        ''' </summary>
        Public Shared Function GetActiveLicenseHolder() As String

            Try

                Dim vItem As ItemGroup = GetActiveLicenseItem()
                If vItem Is Nothing Then : Return "" : End If

                Dim vEncryptedItem As EncryptedItem = getKeyEncryptedEncryptedItem(vItem, INI_KEY_LICENCEHOLDER)
                If vEncryptedItem Is Nothing Then : Return "" : End If

                Return vEncryptedItem.value

            Catch ex As Exception

                Console.Out.Write("   Error getting active license holder : " & ex.Message & vbNewLine)
                Return ""
            End Try

        End Function

        ''' <summary>
        ''' Classifies the license from two checks: whether the settings file has a group keyed by
        ''' the encrypted LicenseKey, and whether the registry key for it opens. Neither present
        ''' gives DoesNotExist. Both present gives Exists, except that when Root reports
        ''' BundleLicense, AllHostLevels must be set. Exactly one present gives TamperedWith, and an
        ''' exception gives ErrorEvaluatingStatus.
        ''' </summary>
        Friend Shared Function GetLicenseStatus(ByRef TheLicense As License) As License.LicenseStatus

            Try
                Dim lHasLicense As Boolean
                Dim vRoot As Root
                Dim vSection As Section
                Dim vGroup As ItemGroup

                Dim lHasKey As Boolean

                'check if a valid license key was not found
                lHasLicense = False
                vRoot = Root.Create

                If vRoot.ContainsSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE) Then
                    Console.Out.Write("   License section found" & vbNewLine)
                    vSection = vRoot.GetSection(Enumerations.SettingsBlockType.LicenseBlock, INI_SECTION_LICENSE)

                    vGroup = getEncryptedItemGroup(vSection, INI_KEY_LICENSES)
                    If vGroup IsNot Nothing Then
                        Console.Out.Write("   License group found" & vbNewLine)
                        For Each sKey As String In vGroup.ItemKeys
                            ' Keys are compared case-insensitively against a fresh encryption of
                            ' the license key. This matches only if encrypting the same text
                            ' yields the same text each time; GetLicense instead decrypts each
                            ' stored key.
                            If sKey.ToUpper = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.LicenseKey).ToUpper Then
                                lHasLicense = True
                                Console.Out.Write("   License found" & vbNewLine)
                                Exit For
                            End If
                        Next
                    End If
                End If
                If Not lHasLicense Then
                    Console.Out.Write("   License not found" & vbNewLine)
                End If

                'check if the key was not found

                lHasKey = False

                ' With AllHostLevels, BundleLevel is set before the registry lookup, so the key is
                ' sought directly under License and not under the host subkey. The change stays on
                ' the license object for later calls.
                If TheLicense.GetOption(License.LicenseOption.AllHostLevels) Then
                    TheLicense.BundleLevel = True
                End If
                If GetLicenseRegistryKey(TheLicense) Is Nothing Then
                    lHasKey = False
                Else
                    lHasKey = True
                End If

                If Not lHasLicense And Not lHasKey Then
                    Return License.LicenseStatus.DoesNotExist
                End If

                If lHasLicense And lHasKey Then
                    If vRoot.BundleLicense Then
                        If TheLicense.GetOption(License.LicenseOption.AllHostLevels) Then
                            Return License.LicenseStatus.Exists
                        Else
                            Return License.LicenseStatus.TamperedWith
                        End If
                    Else
                        Return License.LicenseStatus.Exists
                    End If
                End If

                'at this point there is an issue
                Return License.LicenseStatus.TamperedWith

            Catch ex As Exception

                Console.Out.Write("   Error getting license status : " & ex.Message & vbNewLine)
                Return License.LicenseStatus.ErrorEvaluatingStatus

            End Try

        End Function

        ''' <summary>
        ''' Looks up a group by the encrypted form of PlainTextKey and creates it only when
        ''' CreateIfMissing is True. An existing item of another type gives Nothing in both modes.
        ''' </summary>
        Private Shared Function getEncryptedItemGroup(ByRef ParentSection As Section, ByVal PlainTextKey As String, Optional ByVal CreateIfMissing As Boolean = False) As ItemGroup
            Dim vKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextKey)

            Dim vItem As Item
            vItem = ParentSection.GetItem(vKey)
            If vItem Is Nothing Then
                If CreateIfMissing Then
                    vItem = ParentSection.SetItemGroup(vKey)
                Else
                    Return Nothing
                End If
            End If
            If Not TypeOf vItem Is ItemGroup Then
                Return Nothing
            End If
            Return vItem
        End Function

        ''' <summary>
        ''' Unlike the Section overload, this always creates a missing group. It still returns
        ''' Nothing when the key holds a non-group item.
        ''' </summary>
        Private Shared Function getEncryptedItemGroup(ByRef ParentItemGroup As ItemGroup, ByVal PlainTextKey As String) As ItemGroup
            Dim vKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextKey)
            Dim vItem As Item
            vItem = ParentItemGroup.GetItem(vKey)
            If vItem Is Nothing Then
                vItem = ParentItemGroup.SetItemGroup(vKey)
            End If
            If Not TypeOf vItem Is ItemGroup Then
                Return Nothing
            End If
            Return vItem
        End Function

        ''' <summary>
        ''' Reverses the one-argument encryption used for settings-file keys; registry names need
        ''' the REGISTRY_SCRAMBLE form instead.
        ''' </summary>
        Private Shared Function getDecryptedItemKey(ByRef TheItem As Item) As String
            Return Utilities.Crypto.Decrypt_SHA1_256_UserSpecific(TheItem.Key)
        End Function

        Private Shared Function getDecryptedItemValue(ByRef TheItem As ItemGroup) As String
            Return Utilities.Crypto.Decrypt_SHA1_256_UserSpecific(TheItem.Value)
        End Function

        ''' <summary>
        ''' Returns Nothing both for a missing item and for an item that is not an EncryptedItem, so
        ''' callers treat the two cases alike as absent.
        ''' </summary>
        Private Shared Function getKeyEncryptedEncryptedItem(ByRef ParentItemGroup As ItemGroup, ByVal PlainTextKey As String) As EncryptedItem
            Dim vKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextKey)
            If Not ParentItemGroup.ContainsItem(vKey) Then : Return Nothing : End If
            Dim vItem As Item
            vItem = ParentItemGroup.GetItem(vKey)
            If Not TypeOf vItem Is EncryptedItem Then
                Return Nothing
            End If
            Return vItem
        End Function

        ''' <summary>
        ''' Stores a non-empty value as an EncryptedItem under the encrypted key, and removes the
        ''' item for Nothing or an empty string. It always returns True, so the result never signals
        ''' a failed store.
        ''' </summary>
        Private Shared Function setKeyEncryptedEncryptedItem(ByRef ParentItemGroup As ItemGroup, ByVal PlainTextKey As String, ByVal PlainTextValue As String) As Boolean
            Dim vKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextKey)
            Dim lNotEmpty As Boolean = True

            With ParentItemGroup
                If PlainTextValue Is Nothing Then
                    lNotEmpty = False
                Else
                    If PlainTextValue = "" Then
                        lNotEmpty = False
                    End If
                End If

                If lNotEmpty Then
                    ParentItemGroup.SetEncryptedItem(vKey, PlainTextValue)
                Else
                    ParentItemGroup.RemoveItem(vKey)
                End If
            End With
            Return True
        End Function


#End Region

#Region "Helper - Folders"

        ''' <summary>
        ''' Builds Root\Altalin\ApplicationName\ApplicationVersion[\HostApplicationName]. For
        ''' example, "Tool", "2.0" and "Host" give Root\Altalin\Tool\2.0\Host. An empty root, name
        ''' or version returns "". With CreateIfMissing each level is created in turn, and the first
        ''' failure returns "". Without it nothing is checked on disk.
        ''' </summary>
        Private Shared Function getFolder(ByVal RootFolder As String, ByVal ApplicationName As String, ByVal ApplicationVersion As String, ByVal HostApplicationName As String, ByVal CreateIfMissing As Boolean) As String
            Try
                ' VB's Or evaluates all three tests, and under VB rules a Nothing string equals
                ' "", so a Nothing argument also gives an empty result.
                If RootFolder = "" Or ApplicationName = "" Or ApplicationVersion = "" Then
                    getFolder = ""
                    Exit Function
                End If

                getFolder = RootFolder
                If CreateIfMissing Then
                    If Not EnsureFolderExists(getFolder) Then
                        getFolder = ""
                        Exit Function
                    End If
                End If

                getFolder &= "\Altalin"
                If CreateIfMissing Then
                    If Not EnsureFolderExists(getFolder) Then
                        getFolder = ""
                        Exit Function
                    End If
                End If

                getFolder &= "\" & ApplicationName
                If CreateIfMissing Then
                    If Not EnsureFolderExists(getFolder) Then
                        getFolder = ""
                        Exit Function
                    End If
                End If

                getFolder &= "\" & ApplicationVersion
                If CreateIfMissing Then
                    If Not EnsureFolderExists(getFolder) Then
                        getFolder = ""
                        Exit Function
                    End If
                End If

                ' With an empty host name the path stops at the version level. The host level is
                ' the one CopyOldLicense scans with its prefix test.
                If Not HostApplicationName = "" Then
                    getFolder &= "\" & HostApplicationName
                    If CreateIfMissing Then
                        If Not EnsureFolderExists(getFolder) Then
                            getFolder = ""
                            Exit Function
                        End If
                    End If
                End If

            Catch ex As Exception
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Returns True when the folder already exists, or when it was created and can be seen
        ''' afterwards. Any exception, such as an invalid path or denied access, gives False.
        ''' </summary>
        Friend Shared Function EnsureFolderExists(ByVal Path As String) As Boolean
            If FolderExists(Path) Then : Return True : End If

            Try
                System.IO.Directory.CreateDirectory(Path)
                Return FolderExists(Path)

            Catch ex As Exception
                Return False

            End Try

        End Function

        ''' <summary>
        ''' DirectoryInfo.Exists is False for a path that names a file. A file in the way therefore
        ''' makes EnsureFolderExists attempt the create, which throws and returns False.
        ''' </summary>
        Private Shared Function FolderExists(ByVal FolderPath As String) As Boolean
            Dim vFolder As New System.IO.DirectoryInfo(FolderPath)
            Return vFolder.Exists
        End Function

        Public Shared Function FileExists(ByVal vFileName As String) As Boolean
            Return System.IO.File.Exists(vFileName)
        End Function

        ''' <summary>
        ''' Exceptions become False. With vOverWrite False, an existing destination also gives
        ''' False.
        ''' </summary>
        Private Shared Function FileCopy(ByVal vSourceFileName As String, ByVal vDestFileName As String, ByVal vOverWrite As Boolean) As Boolean
            Try
                IO.File.Copy(vSourceFileName, vDestFileName, vOverWrite)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' File.Delete does not throw for a missing file, so deleting nothing still returns True.
        ''' </summary>
        Public Shared Function FileDelete(ByVal vFileName As String) As Boolean
            Try
                IO.File.Delete(vFileName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "Registry access"

        ''' <summary>
        ''' Returns the writable host-application key under Software\Altalin\License, or the
        ''' License key itself when HostApplicationKey is empty. Unlike SetLicenseRegistryKey, it
        ''' ignores BundleLevel.
        ''' </summary>
        Private Shared Function SetLicenseHostApplicationRegistryKey(ByVal TheLicense As License) As RegistryKey
            Try
                Dim vSoftwareKey As RegistryKey
                Dim vAltalinKey As RegistryKey
                Dim vLicenseKey As RegistryKey
                Dim vKey As String

                ' Software is opened writable so that CreateSubKey can add the levels below it;
                ' the keys CreateSubKey returns are writable too.
                vSoftwareKey = Registry.CurrentUser.OpenSubKey(FOLDER_SOFTWARE, True)
                If vSoftwareKey Is Nothing Then : Return Nothing : End If

                vAltalinKey = vSoftwareKey.CreateSubKey(FOLDER_ALTALIN)
                If vAltalinKey Is Nothing Then : Return Nothing : End If

                vLicenseKey = vAltalinKey.CreateSubKey(INI_SECTION_LICENSE)
                If vLicenseKey Is Nothing Then : Return Nothing : End If

                If Not TheLicense.HostApplicationKey = "" Then
                    ' The host subkey name is the host key encrypted with REGISTRY_SCRAMBLE, the
                    ' same name GetLicenseHostApplicationRegistryKey opens.
                    vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.HostApplicationKey, REGISTRY_SCRAMBLE)
                    Return vLicenseKey.CreateSubKey(vKey)
                Else
                    Return vLicenseKey
                End If

            Catch ex As Exception

                Console.Out.Write("   Error setting registry key : " & ex.Message & vbNewLine)
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Read-side twin of SetLicenseHostApplicationRegistryKey. It opens the same path without
        ''' creating anything, returns Nothing if any level is missing, and opens the keys below
        ''' Software read-only.
        ''' </summary>
        Private Shared Function GetLicenseHostApplicationRegistryKey(ByVal TheLicense As License) As RegistryKey
            Try
                Dim vSoftwareKey As RegistryKey
                Dim vAltalinKey As RegistryKey
                Dim vLicenseKey As RegistryKey
                Dim vKey As String

                vSoftwareKey = Registry.CurrentUser.OpenSubKey(FOLDER_SOFTWARE, True)
                If Not IsNothing(vSoftwareKey) Then
                    vAltalinKey = vSoftwareKey.OpenSubKey(FOLDER_ALTALIN)
                    If Not IsNothing(vAltalinKey) Then
                        vLicenseKey = vAltalinKey.OpenSubKey(INI_SECTION_LICENSE)
                        If Not IsNothing(vLicenseKey) Then
                            If Not TheLicense.HostApplicationKey = "" Then
                                vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.HostApplicationKey, REGISTRY_SCRAMBLE)
                                Return vLicenseKey.OpenSubKey(vKey)
                            Else
                                Return vLicenseKey
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception

                Console.Out.Write("   Error getting registry key : " & ex.Message & vbNewLine)

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Creates HKCU\Software, then the FOLDER_ALTALIN and License keys, then the optional host
        ''' key and the license key, as needed, and returns the writable license key. The host level
        ''' is skipped when HostApplicationKey is empty or BundleLevel is True, so those licenses
        ''' get one key directly under License.
        ''' </summary>
        Private Shared Function SetLicenseRegistryKey(ByRef TheLicense As License) As RegistryKey
            Try
                Dim vSoftwareKey As RegistryKey
                Dim vAltalinKey As RegistryKey
                Dim vLicenseKey As RegistryKey
                Dim vKey As String

                vSoftwareKey = Registry.CurrentUser.OpenSubKey(FOLDER_SOFTWARE, True)
                If vSoftwareKey Is Nothing Then : Return Nothing : End If

                vAltalinKey = vSoftwareKey.CreateSubKey(FOLDER_ALTALIN)
                If vAltalinKey Is Nothing Then : Return Nothing : End If

                vLicenseKey = vAltalinKey.CreateSubKey(INI_SECTION_LICENSE)
                If vLicenseKey Is Nothing Then : Return Nothing : End If

                ' The license subkey name is the license key encrypted with REGISTRY_SCRAMBLE, the
                ' same name GetLicenseRegistryKey opens.
                vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.LicenseKey, REGISTRY_SCRAMBLE)
                If Not TheLicense.HostApplicationKey = "" Then
                    If Not TheLicense.BundleLevel Then
                        Dim vSubKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.HostApplicationKey, REGISTRY_SCRAMBLE)
                        Return vLicenseKey.CreateSubKey(vSubKey).CreateSubKey(vKey)
                    End If
                End If

                Return vLicenseKey.CreateSubKey(vKey)

            Catch ex As Exception

                Console.Out.Write("   Error setting registry key : " & ex.Message & vbNewLine)
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Writes one value whose name and data are both encrypted with REGISTRY_SCRAMBLE. An empty
        ''' name or value returns False without writing; SetLicense clears empty counters through
        ''' DeleteRegistryKeyEncryptedValue.
        ''' </summary>
        Private Shared Function SetRegistryKeyEncryptedValue(ByRef ParentKey As RegistryKey, ByVal PlainTextKey As String, ByVal PlainTextValue As String) As Boolean
            Try
                If PlainTextKey = "" Then : Return False : End If
                If PlainTextValue = "" Then : Return False : End If

                Dim vEncryptedKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextKey, REGISTRY_SCRAMBLE)
                Dim vEncryptedValue As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextValue, REGISTRY_SCRAMBLE)

                ParentKey.SetValue(vEncryptedKey, vEncryptedValue)

                Return True

            Catch ex As Exception

                Console.Out.Write("   Error setting registry value : " & ex.Message & vbNewLine)
                Return False

            End Try

        End Function

        ''' <summary>
        ''' DeleteValue throws for a value that does not exist; the exception is swallowed, so the
        ''' result is True whether or not anything was removed.
        ''' </summary>
        Private Shared Function DeleteRegistryKeyEncryptedValue(ByRef ParentKey As RegistryKey, ByVal PlainTextKey As String) As Boolean
            If PlainTextKey = "" Then : Return False : End If

            Dim vEncryptedKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextKey, REGISTRY_SCRAMBLE)

            Try
                ParentKey.DeleteValue(vEncryptedKey)
            Catch ex As Exception
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Opens HKCU\Software\Altalin\License\[host subkey\]&lt;encrypted license key&gt;
        ''' read-only. The host subkey is used only when HostApplicationKey is non-empty and
        ''' BundleLevel is False. Returns Nothing if any level is missing or on any exception, and
        ''' creates keys only on the fallback path.
        ''' </summary>
        Private Shared Function GetLicenseRegistryKey(ByRef TheLicense As License) As RegistryKey

            Try

                Dim vSoftwareKey As RegistryKey
                Dim vAltalinKey As RegistryKey
                Dim vLicenseKey As RegistryKey
                Dim vKey As String

                vSoftwareKey = Registry.CurrentUser.OpenSubKey(FOLDER_SOFTWARE)
                If vSoftwareKey Is Nothing Then : Return Nothing : End If

                vAltalinKey = vSoftwareKey.OpenSubKey(FOLDER_ALTALIN)
                If vAltalinKey Is Nothing Then : Return Nothing : End If

                vLicenseKey = vAltalinKey.OpenSubKey(INI_SECTION_LICENSE)
                If vLicenseKey Is Nothing Then : Return Nothing : End If

                Dim vReturnKey As RegistryKey
                Dim vSubKey As String

                vKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.LicenseKey, REGISTRY_SCRAMBLE)
                If Not TheLicense.HostApplicationKey = "" Then
                    If Not TheLicense.BundleLevel Then
                        vSubKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.HostApplicationKey, REGISTRY_SCRAMBLE)
                        ' If the host subkey is missing, the older subkey named by host key plus
                        ' host version is tried next. When that one exists, SetLicenseRegistryKey
                        ' creates the new host and license keys, and the old license key's values
                        ' are copied into the new one.
                        vReturnKey = vLicenseKey.OpenSubKey(vSubKey)
                        If vReturnKey Is Nothing Then
                            vSubKey = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.HostApplicationKey & TheLicense.HostApplicationVersion, REGISTRY_SCRAMBLE)
                            vReturnKey = vLicenseKey.OpenSubKey(vSubKey)
                            If vReturnKey Is Nothing Then : Return Nothing : End If
                            SetLicenseRegistryKey(TheLicense)
                            Dim vOldKey As RegistryKey = vReturnKey.OpenSubKey(vKey)
                            Dim vNewKey As RegistryKey
                            Dim vLicenseSubKey As String = Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(TheLicense.HostApplicationKey, REGISTRY_SCRAMBLE)
                            vNewKey = vLicenseKey.OpenSubKey(vLicenseSubKey).OpenSubKey(vKey, True)
                            ' vOldKey is Nothing when the old host subkey has no key for this
                            ' license. GetValueNames then throws, and the catch below returns
                            ' Nothing.
                            For Each sValue As String In vOldKey.GetValueNames
                                ' Names are copied unchanged, since both keys use the same
                                ' REGISTRY_SCRAMBLE names. Each value is stored as the ToString of
                                ' whatever type it had.
                                vNewKey.SetValue(sValue, vOldKey.GetValue(sValue).ToString)
                            Next sValue
                        End If
                        ' After a migration this still returns the license key under the old
                        ' subkey, opened read-only. Later calls find the new host subkey first.
                        Return vReturnKey.OpenSubKey(vKey)
                    End If
                End If

                Return vLicenseKey.OpenSubKey(vKey)

            Catch ex As Exception

                Console.Out.Write("   Error getting registry key : " & ex.Message & vbNewLine)
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Reads one value by its encrypted name and decrypts it. A missing value, a non-string
        ''' value and an exception all give an empty string, so callers cannot tell those cases
        ''' apart.
        ''' </summary>
        Private Shared Function GetEncryptedRegistryKeyValue(ByVal voRegistryKey As RegistryKey, ByVal vPlainTextRegistrySubKeyName As String) As String
            Try
                Dim vValue As Object = voRegistryKey.GetValue(Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(vPlainTextRegistrySubKeyName, REGISTRY_SCRAMBLE))
                If Not IsNothing(vValue) Then
                    If TypeOf vValue Is String Then
                        Return Utilities.Crypto.Decrypt_SHA1_256_UserSpecific(vValue, REGISTRY_SCRAMBLE)
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If

            Catch ex As Exception
                Console.Out.Write("   Error getting registry value : " & ex.Message & vbNewLine)
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Reopens the license key through GetLicenseRegistryKey on every call, which may run its
        ''' migration. Returns an empty string when the key is missing, and under the same
        ''' conditions as GetEncryptedRegistryKeyValue.
        ''' </summary>
        Private Shared Function GetLicenseRegistryKeyValue(ByRef TheLicense As License, ByVal PlainTextRegistrySubKeyName As String) As String
            Try
                Dim vLicenseKey As RegistryKey

                vLicenseKey = GetLicenseRegistryKey(TheLicense)
                If vLicenseKey Is Nothing Then : Return "" : End If

                Dim vEncryptedValue As Object = vLicenseKey.GetValue(Utilities.Crypto.Encrypt_SHA1_256_UserSpecific(PlainTextRegistrySubKeyName, REGISTRY_SCRAMBLE))
                If vEncryptedValue Is Nothing Then : Return "" : End If

                If Not TypeOf vEncryptedValue Is String Then : Return "" : End If

                Return Utilities.Crypto.Decrypt_SHA1_256_UserSpecific(vEncryptedValue, REGISTRY_SCRAMBLE)

            Catch ex As Exception

                Console.Out.Write("   Error getting registry value : " & ex.Message & vbNewLine)

                Return ""
            End Try

        End Function

#End Region
    End Class

End Namespace
