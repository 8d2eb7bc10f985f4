Imports Talnotec.Common

''' <summary>
''' Handler/Helper for service references
''' </summary>
''' <typeparam name="MyServiceType"></typeparam>
Public MustInherit Class SBAppDataWS(Of MyServiceType)
    Implements IDisposable


    ''' <summary>
    ''' Check if Connection can be made, throwing exceptions if needed
    ''' </summary>
    Public MustOverride Function CheckConnection(ByVal voWSProperties As SBAppDataWSAuthProperties) As Bus.SBFunctionErrorResult

    ''' <summary>
    ''' The source which holds the connection data
    ''' </summary>
    Public SourceProperties As SBAppDataWSAuthProperties

    ''' <summary>
    ''' Create a new Connection object
    ''' </summary>
    Public MustOverride Function CreateConnection() As MyServiceType

    Private Sub TerminateSBDataWebService()
        ' Only the properties reference is released. Connections returned by CreateConnection are
        ' not tracked here and stay with the caller.
        SourceProperties = Nothing

    End Sub

    ''' <summary>
    ''' Initialize the web service
    ''' </summary>
    ''' <remarks>Intentionally not overridable, to force the use of the actual CheckConnection implementation</remarks>
    Public Function InitializeConnection(ByVal voWSProperties As SBAppDataWSAuthProperties) As Bus.SBFunctionErrorResult

        Dim loResult As New Bus.SBFunctionErrorResult

        ' Stored before validation, so SourceProperties is replaced even when the address check or
        ' CheckConnection fails. A Nothing argument throws on the next call.
        Me.SourceProperties = voWSProperties

        If Not Me.SourceProperties.IsValidServerAddress() Then
            loResult.SBErr.SetError(Bus.SBErr.TalnotecErrors.enuGeneralError, "Palvelinpolku virheellinen.", "", "Palvelinpolku virheellinen.")
        End If

        ' CheckConnection is only called for a valid address. An invalid one returns only the
        ' address error.
        If Not loResult.HasError Then
            Dim loRes As Bus.SBFunctionErrorResult = Me.CheckConnection(Me.SourceProperties)

            If loRes.HasError Then
                ' Only the error is copied; any other content of the CheckConnection result is
                ' dropped.
                loResult.SBErr = loRes.SBErr
            End If
        End If

        Return loResult
    End Function

    Public Overridable Sub TerminateConnection(ByVal voConnection As MyServiceType)
        voConnection = Nothing

    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                TerminateSBDataWebService()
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
