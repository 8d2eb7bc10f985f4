Imports System
Imports System.IO.IsolatedStorage
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls

Imports Talnotec.Common
Imports Talnotec.Common.Bus
Imports Talnotec.Common.UI

''' <summary>
''' Client Side Settings System (Using IsolatedStore)
''' </summary>
''' <remarks>
''' Because the use of two different standard GetValue/SetValue interfaces, the derived class has to implement
''' this functions seperately and not could be used in the SBSettingsGeneric provider because this provider is 
''' derived from ?GenericSectionProvider.<br />
''' But GetValue/SetValue here should access the same settings object via the native interface (as its stored on the 
''' same main object).<br />
''' This is why calls are rooted through one function which automatically protects against multiple 
''' read/write threads in its own instances.
''' </remarks>
Public Class SBAppSettingClientSide
    Implements IDisposable

    ''' <summary>
    ''' Result of functions
    ''' </summary>
    ''' <remarks>Use in functions to create result and to return</remarks>
    Public NewResult As New Bus.SBFunctionErrorResult

    Private proSettings As SBSettingsIsolateStorage

    Public ReadOnly Property SettingsIsolateStorage() As SBSettingsIsolateStorage
        Get
            Return proSettings
        End Get
    End Property

    ''' <summary>
    ''' Cleanup Client Area Application
    ''' </summary>
    Protected Overridable Sub TerminateAppSettingsClient()
        ' After disposal NewResult and the settings reference are Nothing, so SavePassword then
        ' throws.
        Me.NewResult = Nothing
        If Not IsNothing(proSettings) Then
            ' Disposing only drops the store reference and never saves. With autosave off, call
            ' SaveSettings first or pending changes are not persisted by this path.
            proSettings.Dispose()
            proSettings = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Sets the Instance Identity to be used by the Settings Functions
    ''' </summary>
    ''' <param name="vAutosave">indicates if the changements should be automatically saved</param>
    Public Sub New(ByVal vAutosave As Boolean)
        ' With vAutosave True, every SetValue saves the whole store immediately.
        proSettings = New SBSettingsIsolateStorage(vAutosave)
    End Sub

#Region "Authentication Settings"
    Public Property SavePassword() As Boolean
        Get
            ' Stored under section AuthProperties. Returns False when the key was never written.
            Return Me.proSettings.GetValue(Of Boolean)("AuthProperties", "SavePassword", False)
        End Get
        Set(ByVal value As Boolean)
            Me.proSettings.SetValue(Of Boolean)("AuthProperties", "SavePassword", value)
        End Set
    End Property

#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                TerminateAppSettingsClient()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class

''' <summary>
''' Provides Settings via IsolatedStork
''' </summary>
''' <remarks>
''' <para>
''' <b>IsolateStorage access</b>
''' </para>
''' </remarks>
Public Class SBSettingsIsolateStorage
    Implements ISBSettingProvider, IDisposable

#Region " Internals "

    Private _AutoSave As Boolean

#End Region

#Region " Private Interface Functions "
    ''' <summary>
    ''' close the connection to the settings
    ''' </summary>
    ''' <remarks>
    ''' <para>
    ''' We need only a dereference to deactivate the object
    ''' </para>
    ''' </remarks>
    Private Sub TerminateSettingsIsolateStorage()
        ' Only the reference is dropped. A later GetValue or SetValue on this instance reopens the
        ' store.
        Me.proSettingsReco = Nothing
    End Sub
#End Region


    Sub New(ByVal vAutoSave As Boolean)
        Me._AutoSave = vAutoSave
    End Sub

#Region "GetValue SetValue via IsolatedStorage"

    Dim proSettingsReco As System.IO.IsolatedStorage.IsolatedStorageSettings = Nothing

    ''' <summary>
    ''' encapsulates the key generation
    ''' </summary>
    ''' <param name="vKey"></param>
    Private Function CreateKeyWithSectionName(ByVal vSection As String, ByVal vKey As String) As String
        ' GetValue and SetValue both build their keys here, so a section and key pair maps to the
        ' same stored entry for reads and writes.
        Return Common.Bus.SBYle.YLEYhdistaMJ(vSection, vKey, "_")

    End Function

    Private Function SettingsRecoFill() As Boolean
        ' ApplicationSettings is one store per application, so every instance of this class shares
        ' the same entries and the same SyncRoot.
        Me.proSettingsReco = System.IO.IsolatedStorage.IsolatedStorageSettings.ApplicationSettings
        Return True

    End Function

    ''' <summary>
    ''' Gets the Value stored in the Settings collection
    ''' </summary>
    ''' <param name="vSection">it's a section of the application configuration; only partial used</param>
    ''' <param name="vKey">the key to be looked out for; not Section optimized</param>
    ''' <param name="vDefault"></param>
    ''' <returns>the stored value or vDefault when not found</returns>
    ''' <remarks>opens the Settings store when needed</remarks>
    Public Function GetValue(Of mytype)(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As mytype) As mytype Implements ISBSettingProvider.GetValue
        Dim loReturn As mytype

        Dim loKey As String = CreateKeyWithSectionName(vSection, vKey)

        If OpenSettingsRecoIF() Then
            If proSettingsReco.Contains(loKey) Then
                ' The stored Object is converted to mytype, so a key should always be written and
                ' read with the same type.
                loReturn = proSettingsReco(loKey)
            Else
                loReturn = vDefault
            End If
        Else
            loReturn = vDefault
        End If

        Return loReturn
    End Function

    Private Function OpenSettingsRecoIF() As Boolean
        If IsNothing(proSettingsReco) Then
            If SettingsRecoFill() Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Sets a value to the Settings store
    ''' </summary>
    ''' <param name="vSection">currently unoptional section of configuration</param>
    ''' <param name="vKey">name of the setting</param>
    ''' <param name="vValue">value to be stored</param>
    Public Function SetValue(Of mytype)(ByVal vSection As String, ByVal vKey As String, ByVal vValue As mytype) As Boolean Implements ISBSettingProvider.SetValue

        Dim loKey As String = CreateKeyWithSectionName(vSection, vKey)

        If OpenSettingsRecoIF() Then
            ' Locking the shared collection keeps the Contains check and the write together across
            ' threads. Reads in GetValue take no lock.
            SyncLock DirectCast(proSettingsReco, System.Collections.ICollection).SyncRoot
                If proSettingsReco.Contains(loKey) Then
                    ' Add throws when the key already exists, so existing keys are overwritten
                    ' through the indexer instead.
                    proSettingsReco(loKey) = vValue
                Else
                    proSettingsReco.Add(loKey, vValue)
                End If
            End SyncLock
            ' Saving runs outside the lock and writes the whole store, not only this key.
            If _AutoSave Then
                Return SaveSettings()
            Else
                Return True
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' to be called when the settings store should be saved
    ''' </summary>
    ''' <remarks>
    ''' <para>Usingg Autosave:</para>
    ''' <para><c>With false the SaveSettings needs to be called manually,</c></para>
    ''' <para><c>with true it's called automatically</c></para>
    '''</remarks>
    Public Function SaveSettings() As Boolean Implements ISBSettingProvider.SaveSettings
        If Not IsNothing(proSettingsReco) Then
            ' A failed save surfaces as an exception from Save, never as a False result.
            proSettingsReco.Save()
            Return True
        Else
            ' No store opened through this instance means nothing was changed through it.
            Return True
        End If
    End Function
#End Region

#Region " Disposal Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Runs whether or not disposing is True, since only a reference is released.
            TerminateSettingsIsolateStorage()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
