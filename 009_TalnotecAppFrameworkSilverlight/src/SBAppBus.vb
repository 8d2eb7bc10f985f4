Imports Talnotec.Common

''' <summary>
''' Application Area
''' </summary>
Public MustInherit Class SBAppBus
    Implements IDisposable
    ''' <summary>
    ''' Result of functions
    ''' </summary>
    ''' <remarks>Use in functions to create result and to return</remarks>
    Public NewResult As New Bus.SBFunctionErrorResult

    ''' <summary>
    ''' Cleanup Applicaiton area Application
    ''' </summary>
    Public MustOverride Sub TerminateBApp()

    ''' <summary>
    ''' terminating base module (application area) and application specific area 
    ''' </summary>
    Protected Overridable Sub TerminateBAppBase()
        ' An override of TerminateBAppBase must call this base version, or the derived
        ' TerminateBApp never runs on Dispose.
        TerminateBApp()

    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                TerminateBAppBase()
            End If
        End If
        ' Set on every call, so TerminateBAppBase runs at most once, and only from Dispose(True).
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
