Imports System.Data.EntityClient

''' <summary>
''' Connection data for Entity Framework contexts: the SQL Server connection of the base class plus
''' a map from a model key to the model's metadata (csdl|ssdl|msl resources).
''' </summary>
Public Class SBAppDataEFAuthProperties
    Inherits SBAppDataDBAuthProperties

    Public Property Metadata As Dictionary(Of String, String)

    Public Sub New(ByVal vAppTitle As String, ByVal vServerAddress As String, ByVal vDatabaseName As String, ByVal vUserIDStart As String,
                   ByVal vUserID As String, ByVal vPassword As String, ByVal vAuthMode As SBDBAuthMode, ByVal voMetadata As Dictionary(Of String, String))
        MyBase.New(vAppTitle, vServerAddress, vDatabaseName, vUserIDStart, vUserID, vPassword, vAuthMode)
        Metadata = voMetadata
    End Sub

    Public Sub New(ByVal vAppTitle As String, ByVal vConnectionStringTemplate As String, ByVal vUserID As String, ByVal vPassword As String,
                   ByVal vUserIDStart As String, ByVal vAuthMode As SBDBAuthMode, ByVal voMetadata As Dictionary(Of String, String))
        MyBase.New(vAppTitle, vConnectionStringTemplate, vUserID, vPassword, vUserIDStart, vAuthMode)
        Metadata = voMetadata
    End Sub

    Public Sub New(ByVal vAppTitle As String, ByVal vConnectionStringTemplate As String, ByVal vUserID As String, ByVal vPassword As String,
                   ByVal vUserIDStart As String, ByVal vAuthMode As SBDBAuthMode, ByVal vSBDBAuthUser As String, ByVal vSBDBAuthPassword As String,
                   ByVal voMetadata As Dictionary(Of String, String))
        MyBase.New(vAppTitle, vConnectionStringTemplate, vUserID, vPassword, vUserIDStart, vAuthMode, vSBDBAuthUser, vSBDBAuthPassword)
        Metadata = voMetadata
    End Sub

    ''' <summary>
    ''' An EntityClient connection string over System.Data.SqlClient for the model named by the key.
    ''' </summary>
    Public ReadOnly Property EntityConnectionString(ByVal vMetadataKey As String) As String
        Get
            Dim loBuilder As New EntityConnectionStringBuilder
            loBuilder.Provider = "System.Data.SqlClient"
            loBuilder.ProviderConnectionString = ConnectionString
            loBuilder.Metadata = Metadata(vMetadataKey)
            Return loBuilder.ToString
        End Get
    End Property

End Class
