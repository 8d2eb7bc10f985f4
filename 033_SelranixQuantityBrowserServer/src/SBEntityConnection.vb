Imports System.Data.EntityClient
Imports System.Data.SqlClient

Public Class SBEntityConnection

    ''' <summary>
    ''' Wraps an existing SQL Server connection string as the provider part of an Entity Framework
    ''' connection string, with System.Data.SqlClient as the provider and vMetaData as the model
    ''' metadata.
    ''' </summary>
    Public Shared Function ReturnEntitySQLClientConnectionString(ByVal vMetaData As String, ByVal vDBConnectionString As String) As String
        Dim vEntityConnectionBuilder As EntityConnectionStringBuilder
        vEntityConnectionBuilder = New EntityConnectionStringBuilder()
        vEntityConnectionBuilder.Provider = "System.Data.SqlClient"
        vEntityConnectionBuilder.ProviderConnectionString = vDBConnectionString
        vEntityConnectionBuilder.Metadata = vMetaData
        Return vEntityConnectionBuilder.ToString
    End Function

    ''' <summary>
    ''' Builds the provider connection string from the server, database and credentials, then passes
    ''' it with the metadata to the overload above.
    ''' </summary>
    Public Shared Function ReturnEntitySQLClientConnectionString(ByVal vMetadata As String, ByVal vServer As String, ByVal vDB As String, ByVal vUser As String, ByVal vPW As String, ByVal vUseWinAuthentication As Boolean) As String
        Dim vConnectionBuilder As SqlConnectionStringBuilder
        vConnectionBuilder = New SqlConnectionStringBuilder
        vConnectionBuilder.DataSource = vServer
        vConnectionBuilder.InitialCatalog = vDB

        ' Windows authentication puts integrated security into the string and leaves the user and
        ' password out.
        If vUseWinAuthentication Then
            vConnectionBuilder.IntegratedSecurity = True
        Else
            vConnectionBuilder.UserID = vUser
            vConnectionBuilder.Password = vPW
        End If

        Dim vConStr As String = vConnectionBuilder.ToString
        vConnectionBuilder = Nothing
        Return ReturnEntitySQLClientConnectionString(vMetadata, vConStr)
    End Function

End Class
