Imports System.Data.SqlClient
Imports talnotec.Common.Bus

''' <summary>
''' Data area of a session: holds the connection data and makes the SQL Server connections. The
''' connections are not kept; each job makes its own and closes it.
''' </summary>
Public Class SBAppDataDB
    Implements IDisposable

    ''' <summary>
    ''' The source which holds the connection data.
    ''' </summary>
    Public SourceProperties As SBAppDataDBAuthProperties

    ''' <summary>
    ''' Stores the connection data and checks that a connection can be made with it.
    ''' </summary>
    Public Function InitializeConnection(ByVal voDBProperties As SBAppDataDBAuthProperties) As SBFunctionErrorResult
        Dim loResult As New SBFunctionErrorResult
        SourceProperties = voDBProperties
        Try
            Using loConnection As SqlConnection = CreateConnection(True)
                TerminateConnectionIF(loConnection)
            End Using
        Catch ex As Exception
            loResult.SBErr.SetError(ex)
            If loResult.SBErr.ErrorNumber = 0 Then
                loResult.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, ex.Message, ex.ToString)
            End If
        End Try
        Return loResult
    End Function

    ''' <summary>
    ''' A new connection with the session's connection string; opened when vOpen is True. The caller
    ''' owns it.
    ''' </summary>
    Public Function CreateConnection(ByVal vOpen As Boolean) As SqlConnection
        Dim loConnection As New SqlConnection(SourceProperties.ConnectionString)
        If vOpen Then
            loConnection.Open()
        End If
        Return loConnection
    End Function

    ''' <summary>
    ''' Closes the connection if it is there and not closed.
    ''' </summary>
    Public Sub TerminateConnectionIF(ByVal voConnection As SqlConnection)
        If Not IsNothing(voConnection) AndAlso voConnection.State <> ConnectionState.Closed Then
            voConnection.Close()
        End If
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                SourceProperties = Nothing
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
