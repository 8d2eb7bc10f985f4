Namespace Common.Bus

Public MustInherit Class SBErrorResultBase
   Implements IDisposable

   ''' <summary>
   ''' Every result starts with its own SBErr, which stays set until Dispose clears it.
   ''' </summary>
   Public SBErr As New SBErr

   Protected Sub New()
      MyBase.New()
   End Sub

   Public Function HasError() As Boolean
      ' Any non-zero ErrorNumber counts as an error.
      Return Not SBErr.ErrorNumber = 0
   End Function

   Public Function HasError(ByVal voErr As SBErr) As Boolean
      Dim vHasError As Boolean = HasError()

      If vHasError = True Then
         ' The error is handed to voErr only when one exists; otherwise voErr is left untouched.
         voErr.SetError(Me.SBErr)
      End If

      Return vHasError
   End Function

#Region " IDisposable Support "
   Private disposedValue As Boolean = False        ' To detect redundant calls

   ' IDisposable
   Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      ' Repeated Dispose calls skip cleanup.
      If Not Me.disposedValue Then
         If disposing Then
            ' Free other state (managed objects).
            If Not IsNothing(SBErr) Then
               SBErr.Dispose()
            End If
            SBErr = Nothing
         End If
      End If
      Me.disposedValue = True
   End Sub

   ' This code added by Visual Basic to correctly implement the disposable pattern.
   Public Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub
#End Region

End Class
End Namespace
