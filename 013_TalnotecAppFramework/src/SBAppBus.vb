Imports talnotec.Common.Bus

''' <summary>
''' Application area (the server-side business object of one session). The .NET twin of the
''' Silverlight framework's SBAppBus.
''' </summary>
Public MustInherit Class SBAppBus
    Implements IDisposable

    ''' <summary>
    ''' Result of the construction; derived constructors copy their errors here.
    ''' </summary>
    Public NewResult As New SBFunctionErrorResult

    ''' <summary>
    ''' Cleanup of the application specific area.
    ''' </summary>
    Public MustOverride Sub TerminateBApp()

    ''' <summary>
    ''' Terminates the base module and the application specific area. An override must call this
    ''' base version, or TerminateBApp never runs on Dispose.
    ''' </summary>
    Protected Overridable Sub TerminateBAppBase()
        TerminateBApp()
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                TerminateBAppBase()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
