Imports System.Data.EntityClient

''' <summary>
''' Builds the entity connection string of ProductionEntities from a SQL Server connection string: the model's
''' metadata resources embedded in this assembly (Models/ProductionModel.*) and the SqlClient provider.
''' </summary>
Public Class ProductionEntitiesConnection

    Public Const METADATA As String = "res://*/ProductionModel.csdl|res://*/ProductionModel.ssdl|res://*/ProductionModel.msl"

    Public Shared Function ReturnConnectionString(ByVal vProviderConnectionString As String) As String
        Dim loBuilder As New EntityConnectionStringBuilder()
        loBuilder.Metadata = METADATA
        loBuilder.Provider = "System.Data.SqlClient"
        loBuilder.ProviderConnectionString = vProviderConnectionString
        Return loBuilder.ToString()
    End Function

End Class
