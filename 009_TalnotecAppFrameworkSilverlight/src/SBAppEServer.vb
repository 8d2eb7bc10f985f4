Imports System
Imports Talnotec.Common.Bus

''' <summary>
''' Application Data Area
''' </summary>
''' <typeparam name="MyNavigatorType"></typeparam>
''' <remarks>if services need (-&gt; Appadapter)
''' </remarks>
Public MustInherit Class SBAppEServer(Of MyNavigatorType)
    Implements IDisposable

    ''' <summary>
    ''' Application Area of the application
    ''' </summary>
    Protected _Navigator As MyNavigatorType
    Public ReadOnly Property Navigator() As MyNavigatorType
        Get
            Return Me._Navigator
        End Get
    End Property

    ''' <summary>
    ''' sets the AppArea for this element
    ''' </summary>
    ''' <param name="voNavigator"></param>
    Public Sub New(ByVal voNavigator As MyNavigatorType)
        ' The navigator is only referenced. Dispose does not release it, so its lifetime stays
        ' with whoever created it.
        Me._Navigator = voNavigator
    End Sub


#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' No cleanup is done here. Derived classes override Dispose(Boolean) and should call
            ' the base so that disposedValue is set.
            If disposing Then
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
