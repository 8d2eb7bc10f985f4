' Wraps a per-user isolated store, opened as application or site scope, to read, write, check and
' delete one file named by FilePath. Construction does not throw; failures are kept in
' ConstructorException and reported by WasInitializationSuccesful, and ISFile stays Nothing after
' one. Write copies the bytes of DataToWrite into the file, first asking for a larger quota when
' free space is short. Write, Read and DeleteFile report errors through result objects rather than
' exceptions. Dispose releases the store and clears DataToWrite and ISFile.
Imports Talnotec.Common.Bus
Imports System.IO.IsolatedStorage

Namespace FileSystem
Public Class SBIsolatedStorage
   Implements ISBSilverlightFileSystem

   Public Enum IsolatedStorageType As Integer
      Application = 1
      Site = 2
   End Enum

   ''' <summary>
   ''' KILO is 1,024 bytes and MEGA is 1,048,576 bytes.
   ''' </summary>
   Public Const KILO As Long = 1024
   Public Const MEGA As Long = KILO * 1024

   Protected _DataToWrite As System.IO.Stream

   Public Overridable Property DataToWrite As System.IO.Stream Implements ISBSilverlightFileSystem.DataToWrite
      Get
         Return _DataToWrite
      End Get
      Set(ByVal value As System.IO.Stream)
         _DataToWrite = value
      End Set
   End Property

   Public Property FilePath As String Implements ISBSilverlightFileSystem.FilePath
   ''' <summary>
   ''' Extra bytes added on top of every quota request in IncreaseIsolatedStorageQuota; zero by
   ''' default.
   ''' </summary>
   Public Property QuotaIncrementPlus As Long = 0


   Private _ISFile As IsolatedStorageFile

   Public Property ISFile As IsolatedStorageFile
      Get
         Return _ISFile
      End Get
      Protected Set(ByVal value As IsolatedStorageFile)
         _ISFile = value
      End Set
   End Property

   ''' <summary>
   ''' Holds any exception raised while opening the store, so the constructor itself never throws.
   ''' </summary>
   Private _ConstructorException As Exception = Nothing


   Public Sub New(ByVal vIsolatedStorageType As IsolatedStorageType)
      Try
         ' An enum value other than Application or Site leaves ISFile as Nothing with no exception
         ' recorded, so WasInitializationSuccesful still returns True.
         Select Case vIsolatedStorageType
            Case IsolatedStorageType.Application
               ISFile = SilverlightIsolatedStorageFile.GetUserStoreForApplication()

            Case IsolatedStorageType.Site
               ISFile = SilverlightIsolatedStorageFile.GetUserStoreForSite()

         End Select

      Catch ex As Exception
         _ConstructorException = ex
      End Try

   End Sub

   Public ReadOnly Property ConstructorException As Exception
      Get
         Return _ConstructorException
      End Get
   End Property

   Public Function WasInitializationSuccesful() As Boolean
      If Me.ConstructorException Is Nothing Then
         Return True
      Else
         Return False
      End If
   End Function

   Public Sub New(ByVal vIsolatedStorageType As IsolatedStorageType, ByVal voStream As System.IO.MemoryStream)
      Me.New(vIsolatedStorageType)
      Me.DataToWrite = voStream
   End Sub

   ''' <summary>
   ''' The MemoryStream wraps this same array, so later changes to the array show up in what Write
   ''' stores.
   ''' </summary>
   Public Sub New(ByVal vIsolatedStorageType As IsolatedStorageType, ByVal voBuffer As Byte())
      Me.New(vIsolatedStorageType, New System.IO.MemoryStream(voBuffer))
   End Sub

   ''' <summary>
   ''' Readability is judged only by whether the file at FilePath exists.
   ''' </summary>
   Public Overridable Function CanRead() As Boolean Implements ISBSilverlightFileSystem.CanRead
      Return Me.FileExists()
   End Function

   ''' <summary>
   ''' Depends only on the platform's enabled flag, not on free space or quota.
   ''' </summary>
   Public Overridable Function CanWrite() As Boolean Implements ISBSilverlightFileSystem.CanWrite
      Dim vCanWrite As Boolean = False
      If Me.IsFileSystemEnabled Then
         vCanWrite = True
      End If
      Return vCanWrite
   End Function

   Public Overridable Function HasEnoughFreeSpace() As Boolean

      Dim vHasEnoughFreeSpace As Boolean

      ' Compares the full stream length, not just the bytes after its position, with the store's
      ' free bytes; e.g. 2,000 bytes against 1,500 free gives False.
      If Me.DataToWrite.Length <= Me.ISFile.AvailableFreeSpace Then
         vHasEnoughFreeSpace = True
      Else
         vHasEnoughFreeSpace = False
      End If

      Return vHasEnoughFreeSpace

   End Function

   Public Overridable Function IncreaseIsolatedStorageQuota(ByVal vAddedBytes As Long) As Boolean
      Dim vNewDSQuota As Long = Nothing

      ' Requests the current quota plus the needed bytes plus QuotaIncrementPlus; e.g. quota
      ' 1,048,576, 2,000 added and 0 extra asks for 1,050,576. IncreaseQuotaTo returns False when
      ' the increase is not granted.
      vNewDSQuota = Me.ISFile.Quota + vAddedBytes + Me.QuotaIncrementPlus
      Return Me.ISFile.IncreaseQuotaTo(vNewDSQuota)
   End Function

   ''' <summary>
   ''' A missing file or an uninitialized store ends up as an error in the result's SBErr instead of
   ''' being thrown.
   ''' </summary>
   Public Overridable Function DeleteFile() As SBFunctionErrorResult Implements ISBSilverlightFileSystem.DeleteFile
      Dim vSBTempOperationResult As New SBFunctionErrorResult

      Try
         Me.ISFile.DeleteFile(Me.FilePath)
      Catch ex As Exception
         vSBTempOperationResult.SBErr.SetError(ex)
      End Try

      Return vSBTempOperationResult
   End Function

   Public Overridable ReadOnly Property IsFileSystemEnabled As Boolean Implements ISBSilverlightFileSystem.IsFileSystemEnabled
      Get
         Return IsolatedStorageFile.IsEnabled
      End Get
   End Property

   Public Overridable Function FileExists() As Boolean Implements ISBSilverlightFileSystem.FileExists
      Dim vResult As Boolean = False

      ' A null or empty path short-circuits to False before the store is queried.
      If Not String.IsNullOrEmpty(Me.FilePath) AndAlso Me.ISFile.FileExists(Me.FilePath) = True Then
         vResult = True
      End If

      Return vResult
   End Function

   Public Overridable Function Read() As SBFunctionResult(Of System.IO.Stream) Implements ISBSilverlightFileSystem.Read

      Dim voResult As New SBFunctionResult(Of System.IO.Stream)

      Try
         ' FileMode.Open needs an existing file; a missing one raises an exception that lands in
         ' SBErr and leaves ReturnValue as Nothing.
         Using vReadStream As IsolatedStorageFileStream = Me.ISFile.OpenFile(Me.FilePath, IO.FileMode.Open)
            ' New Byte(n - 1) gives n elements, so the buffer matches the file size and an empty
            ' file gives an empty array.
            Dim vByteDataBuffer As Byte() = New Byte(vReadStream.Length - 1) {}

            vReadStream.Read(vByteDataBuffer, 0, CInt(vReadStream.Length))
            voResult.ReturnValue = New System.IO.MemoryStream(vByteDataBuffer)
            vReadStream.Flush()
            vReadStream.Close()
         End Using
      Catch ex As Exception
         voResult.SBErr.SetError(ex)
      End Try

      Return voResult
   End Function


   Private Shared prFirstTime As Boolean = Nothing
   ''' <summary>
   ''' The lock is per instance, so Write calls on one instance run one at a time, while separate
   ''' instances are not serialized against each other.
   ''' </summary>
   Private prLock As Object = New Object

   Public Overridable Function Write() As SBFunctionErrorResult Implements ISBSilverlightFileSystem.Write
      SyncLock prLock
         Dim vSBTempOperationResult As New SBFunctionErrorResult

         Try
            ' When space is short, the quota is raised by the full data length, and a refused
            ' increase records an error that skips the write below.
            If Not Me.HasEnoughFreeSpace Then
               prFirstTime = False
               If Not Me.IncreaseIsolatedStorageQuota(Me.DataToWrite.Length) Then
                  If Not prFirstTime Then
                     vSBTempOperationResult.SBErr.SetError(New IsolatedStorageException("Tallennustila ei riitä."))
                  End If
               End If
            End If

            If Not vSBTempOperationResult.HasError Then
               If prFirstTime = False Then
                  ' FileMode.Create replaces any existing file, so the stored file holds only this
                  ' data.
                  Using vWriteStream As IsolatedStorageFileStream = Me.ISFile.OpenFile(Me.FilePath, IO.FileMode.Create)
                     Dim vByteDataBuffer As Byte() = New Byte(Me.DataToWrite.Length - 1) {}
                     Dim vTotalRead As Integer = 0
                     Dim vBytesRead As Integer = -1
                     ' Rewinds so that the whole stream is copied even if it was read before, for
                     ' example by an earlier Write.
                     Me.DataToWrite.Position = 0
                     ' Loops because Read may return fewer bytes than asked, stopping once the
                     ' buffer is full or Read returns 0 at end of stream; vBytesRead starts at -1
                     ' so the loop is entered.
                     Do While vTotalRead < vByteDataBuffer.Length AndAlso vBytesRead <> 0
                        vBytesRead = Me.DataToWrite.Read(vByteDataBuffer, vTotalRead, vByteDataBuffer.Length - vTotalRead)
                        vTotalRead += vBytesRead
                     Loop
                     vWriteStream.Write(vByteDataBuffer, 0, vTotalRead)
                     vWriteStream.Flush()
                     vWriteStream.Close()
                  End Using
               Else
                  prFirstTime = Nothing
               End If
            End If
         Catch ex As Exception
            vSBTempOperationResult.SBErr.SetError(ex)
         End Try
         Return vSBTempOperationResult
      End SyncLock
   End Function

#Region " IDisposable Support "
   Private disposedValue As Boolean ' To detect redundant calls

   ' IDisposable
   Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      ' The disposedValue guard makes repeat calls do nothing; the fields are cleared even when
      ' disposing is False.
      If Not Me.disposedValue Then
         If disposing Then
            ' Dispose other state (managed objects).
            If Me.ISFile IsNot Nothing Then Me.ISFile.Dispose()
         End If

         ' Set large fields to null.
         Me.DataToWrite = Nothing
         Me.ISFile = Nothing
      End If
      Me.disposedValue = True
   End Sub


   ' This code added by Visual Basic to correctly implement the disposable pattern.
   Public Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
      Me.Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub
#End Region

End Class
End Namespace
