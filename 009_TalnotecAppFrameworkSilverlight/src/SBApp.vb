Imports Talnotec.Common

''' <summary>
''' Application Unit
''' </summary>
Public MustInherit Class SBApp
    Implements IDisposable
    ''' <summary>
    ''' Result of functions
    ''' </summary>
    ''' <remarks>Use in functions to create result and to return</remarks>
    Public NewResult As New Bus.SBFunctionErrorResult

    ''' <summary>
    ''' System area of application (error handling, etc)
    ''' </summary>
    Public MustOverride ReadOnly Property SBAppBus() As SBAppBus

    ''' <summary>
    ''' The application specific cleanup process
    ''' </summary>
    Protected MustOverride Sub TerminateBApp()

    ''' <summary>
    ''' Generic TerminateAPP
    ''' </summary>
    Public Sub TerminateTCMApp()
        ' Calling this directly does not mark the object disposed, so a later Dispose runs
        ' TerminateBApp a second time.
        TerminateBApp()

    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                TerminateTCMApp()
            End If
        End If
        ' Set even when disposing is False, so only the first Dispose(True) runs TerminateTCMApp
        ' and later calls do nothing.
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
