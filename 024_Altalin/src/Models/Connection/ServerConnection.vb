' Holds the settings for a server connection: address, credentials, proxy, certificate-check
' flags, timeouts, and a selected Project and ProjectCalculation. Most setters do nothing while
' the base lock is on, but Name and the four timeouts can still change on a locked connection.
' Locking passes the key to the owned project and calculation. Cloning copies every setting and
' deep-copies those two objects. Read-only properties derive the resolved user name, the combined
' SSL flag value and the normalized timeouts.
Imports System.Collections.Generic
Imports Altalin.Utilities

Namespace Models.Connection
	Public Class ServerConnection
		Inherits ConnectionBase

#Region "Constructors"
#End Region 'Constructors

#Region "Properties"
		Public Property ServerURL As String
			Get
				Return sServerURL
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sServerURL = value
				End If
			End Set
		End Property

		Public Property UseWindowsAuthentication As Boolean
			Get
				Return bUseWindowsAuthentication
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bUseWindowsAuthentication = value
				End If
			End Set
		End Property

		Public Property Domain As String
			Get
				Return sDomain
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sDomain = value
				End If
			End Set
		End Property

		Public Property UserName As String
			Get
				Return sUserName
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sUserName = value
				End If
			End Set
		End Property

		Public ReadOnly Property ResolvedUserName As String
			Get
				If UseWindowsAuthentication And Domain <> "" Then
					Return Domain & "\" & UserName
				Else
					Return UserName
				End If
			End Get
		End Property

		Public Property Password As String
			Get
				Return sPassword
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sPassword = value
				End If
			End Set
		End Property

		Public Property UseProxy As Boolean
			Get
				Return bUseProxy
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bUseProxy = value
				End If
			End Set
		End Property

		Public Property ProxyURL() As String
			Get
				Return sProxyURL
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sProxyURL = value
				End If
			End Set
		End Property

		Public Property ProxyPort As Integer
			Get
				Return iProxyPort
			End Get
			Set(ByVal value As Integer)
				If Not IsReadOnly Then
					iProxyPort = value
				End If
			End Set
		End Property

		Public Property ProxyUserName As String
			Get
				Return sProxyUserName
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sProxyUserName = value
				End If
			End Set
		End Property

		Public Property ProxyPassword As String
			Get
				Return sProxyPassword
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sProxyPassword = value
				End If
			End Set
		End Property

		Public Property UseSSLFlags As Boolean
			Get
				Return bUseSSLFlags
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bUseSSLFlags = value
				End If
			End Set
		End Property

		Public Property SSLFlag1 As Boolean
			Get
				Return bSSLIgnore1
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bSSLIgnore1 = value
				End If
			End Set
		End Property

		Public Property SSLFlag2 As Boolean
			Get
				Return bSSLIgnore2
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bSSLIgnore2 = value
				End If
			End Set
		End Property

		Public Property SSLFlag3 As Boolean
			Get
				Return bSSLIgnore3
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bSSLIgnore3 = value
				End If
			End Set
		End Property

		Public Property SSLFlag4 As Boolean
			Get
				Return bSSLIgnore4
			End Get
			Set(ByVal value As Boolean)
				If Not IsReadOnly Then
					bSSLIgnore4 = value
				End If
			End Set
		End Property

		Public ReadOnly Property SSLFlags As Short
			Get
				' The four flags are added into one value, so SSLFlag1 and SSLFlag3 together give
				' 256 + 4096 = 4352. The largest total, 13056, fits in a Short.
				Dim flags As Short = 0S
				If SSLFlag1 Then
					' Plain assignment works here because flags is still 0 at this point.
					flags = 256S ' SECURITY_FLAG_IGNORE_UNKNOWN_CA
				End If
				If SSLFlag2 Then
					flags = flags + 512S ' SECURITY_FLAG_IGNORE_WRONG_USAGE
				End If
				If SSLFlag3 Then
					flags = flags + 4096S ' SECURITY_FLAG_IGNORE_CERT_CN_INVALID
				End If
				If SSLFlag4 Then
					flags = flags + 8192S ' SECURITY_FLAG_IGNORE_CERT_DATE_INVALID
				End If
				Return flags
			End Get
		End Property

		''' <summary>
		''' Represents the name to be used for this connection in any list visible to the end user, ie the recent connections list
		''' </summary>
		Public Property Name As String
			Get
				' An empty or Nothing name falls back to ServerURL, so a connection without a name
				' shows its address.
				If sName = "" Then
					Return sServerURL
				Else
					Return sName
				End If
			End Get
			Set(ByVal Value As String)
				' This setter does not check IsReadOnly, so a locked connection can still be
				' renamed.
				sName = Value
			End Set
		End Property

		Public Property Project As Project
			Get
				Return oProject
			End Get
			Set(ByVal value As Project)
				' Nothing is ignored, so oProject is never Nothing when PropagateReadOnly locks
				' it. While locked, the owned project cannot be replaced.
				If Not IsReadOnly AndAlso value IsNot Nothing Then
					oProject = value
				End If
			End Set
		End Property

		Public Property ProjectCalculation As ProjectCalculation
			Get
				Return oProjectCalculation
			End Get
			Set(ByVal value As ProjectCalculation)
				If Not IsReadOnly AndAlso value IsNot Nothing Then
					oProjectCalculation = value
				End If
			End Set
		End Property

		Public Property ResolveTimeout As Integer
			Get
				' Any negative stored value reads back as -1, which is also the field default.
				' Setting -30 returns -1, and setting 5000 returns 5000. Like the other timeout
				' setters, this setter does not check the lock.
				If iResolveTimeout < 0 Then
					Return -1
				Else
					Return iResolveTimeout
				End If
			End Get
			Set(ByVal value As Integer)
				iResolveTimeout = value
			End Set
		End Property

		Public Property ConnectTimeout As Integer
			Get
				If iConnectTimeout < 0 Then
					Return -1
				Else
					Return iConnectTimeout
				End If
			End Get
			Set(ByVal value As Integer)
				iConnectTimeout = value
			End Set
		End Property

		Public Property SendTimeout As Integer
			Get
				If iSendTimeout < 0 Then
					Return -1
				Else
					Return iSendTimeout
				End If
			End Get
			Set(ByVal value As Integer)
				iSendTimeout = value
			End Set
		End Property

		Public Property ReceiveTimeout As Integer
			Get
				If iReceiveTimeout < 0 Then
					Return -1
				Else
					Return iReceiveTimeout
				End If
			End Get
			Set(ByVal value As Integer)
				iReceiveTimeout = value
			End Set
		End Property

#End Region 'Properties

#Region "Methods"
		Protected Overrides Function InitializeClone() As Object
			' The new instance starts unlocked, so every setter below takes effect, and the clone
			' is unlocked even when this connection is locked.
			Dim NewConnection As New ServerConnection

			NewConnection.ServerURL = ServerURL
			NewConnection.UseWindowsAuthentication = UseWindowsAuthentication
			NewConnection.Domain = Domain
			NewConnection.UserName = UserName
			NewConnection.Password = Password
			NewConnection.UseProxy = UseProxy
			NewConnection.ProxyURL = ProxyURL
			NewConnection.ProxyPort = ProxyPort
			NewConnection.ProxyUserName = ProxyUserName
			NewConnection.ProxyPassword = ProxyPassword
			NewConnection.UseSSLFlags = UseSSLFlags
			NewConnection.SSLFlag1 = SSLFlag1
			NewConnection.SSLFlag2 = SSLFlag2
			NewConnection.SSLFlag3 = SSLFlag3
			NewConnection.SSLFlag4 = SSLFlag4
			' This copies the Name getter, so when no name was set the clone stores ServerURL as
			' its own name. Changing ServerURL on either object afterwards does not change the
			' clone's Name.
			NewConnection.Name = Name
			' Project.Clone copies the project fields and tag lists but leaves ProjectCalculations
			' unset.
			NewConnection.Project = CType(Project.Clone, Project)
			NewConnection.ProjectCalculation = CType(ProjectCalculation.Clone, ProjectCalculation)
			NewConnection.ResolveTimeout = ResolveTimeout
			NewConnection.ConnectTimeout = ConnectTimeout
			NewConnection.SendTimeout = SendTimeout
			NewConnection.ReceiveTimeout = ReceiveTimeout

			Return NewConnection
		End Function

		''' <summary>
		''' Lock stores the key before calling this, and Unlock clears it only afterwards, so both
		''' children are locked and unlocked with the connection's key.
		''' </summary>
		Protected Overrides Sub PropagateReadOnly(ByVal Value As Boolean)
			If Value Then
				oProject.Lock(sLockKey)
				oProjectCalculation.Lock(sLockKey)
			Else
				oProject.Unlock(sLockKey)
				oProjectCalculation.Unlock(sLockKey)
			End If
		End Sub

#End Region 'Methods

#Region "Fields"
		Private sServerURL As String
		Private sDomain As String
		Private sUserName As String
		Private bUseWindowsAuthentication As Boolean
		Private sPassword As String
		Private bUseProxy As Boolean
		Private sProxyURL As String
		Private iProxyPort As Integer
		Private sProxyUserName As String
		Private sProxyPassword As String
		Private bUseSSLFlags As Boolean
		Private bSSLIgnore1 As Boolean
		Private bSSLIgnore2 As Boolean
		Private bSSLIgnore3 As Boolean
		Private bSSLIgnore4 As Boolean
		''' <summary>
		''' -1 marks a timeout that was never set or was set to a negative value; the getters return
		''' it for any negative value.
		''' </summary>
		Private iResolveTimeout As Integer = -1
		Private iConnectTimeout As Integer = -1
		Private iSendTimeout As Integer = -1
		Private iReceiveTimeout As Integer = -1
		Private sName As String
		Private oProject As New Project
		Private oProjectCalculation As New ProjectCalculation
#End Region 'Fields

	End Class
End Namespace

#Region "Documentation"
#End Region 'Documentation
