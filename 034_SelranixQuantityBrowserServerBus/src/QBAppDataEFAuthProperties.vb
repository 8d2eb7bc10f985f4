Imports Talnotec.AppFramework

''' <summary>
''' Supplies Entity Framework metadata for three model names on top of the base auth properties;
''' each constructor forwards its arguments to the base and only then assigns Metadata, so Metadata
''' is not yet set while the base constructor runs.
''' </summary>
Public Class QBAppDataEFAuthProperties
    Inherits SBAppDataEFAuthProperties

    ''' <summary>
    ''' The argument order differs from the template-based constructors: here the user ID start
    ''' comes before the user ID and password.
    ''' </summary>
    Public Sub New(vAppTitle As String, vServerAddress As String, vDatabaseName As String, vUserIDStart As String, vUserID As String, vPassword As String, vAuthMode As SBAppDataDBAuthProperties.SBDBAuthMode)
        MyBase.New(vAppTitle, vServerAddress, vDatabaseName, vUserIDStart, vUserID, vPassword, vAuthMode, Nothing)

        Me.Metadata = GetMetadataList()

    End Sub

    Public Sub New(vAppTitle As String, vConnectionStringTemplate As String, vUserID As String, vPassword As String, vUserIDStart As String, vAuthMode As SBAppDataDBAuthProperties.SBDBAuthMode)
        MyBase.New(vAppTitle, vConnectionStringTemplate, vUserID, vPassword, vUserIDStart, vAuthMode, Nothing)

        Me.Metadata = GetMetadataList()

    End Sub

    ''' <summary>
    ''' QBWebAppSessionList uses this overload and passes the customer's SBDB user and password as
    ''' the two extra arguments.
    ''' </summary>
    Public Sub New(vAppTitle As String, vConnectionStringTemplate As String, vUserID As String, vPassword As String, vUserIDStart As String, vAuthMode As SBAppDataDBAuthProperties.SBDBAuthMode, vSBDBAuthUser As String, vSBDBAuthPassword As String)
        MyBase.New(vAppTitle, vConnectionStringTemplate, vUserID, vPassword, vUserIDStart, vAuthMode, vSBDBAuthUser, vSBDBAuthPassword, Nothing)

        Me.Metadata = GetMetadataList()

    End Sub

    Enum QBAppMetadata
        TCMModel
        TCMProgramAccess
    End Enum

    Private Function GetMetadataList() As Dictionary(Of String, String)

        Return New Dictionary(Of String, String) From {
            {"TCMModel", "res://*/Models.edmTCMModel.csdl|res://*/Models.edmTCMModel.ssdl|res://*/Models.edmTCMModel.msl"},
            {"ProgramAccess", "res://*/Models.edmTCMProgramAccess.csdl|res://*/Models.edmTCMProgramAccess.ssdl|res://*/Models.edmTCMProgramAccess.msl"},
            {"TCMBudgetModel", "res://*/Models.edmTCMBudget.csdl|res://*/Models.edmTCMBudget.ssdl|res://*/Models.edmTCMBudget.msl"}
             }

    End Function

    Public ReadOnly Property EntityConnectionString_TCMModel As String
        Get
            Return MyBase.EntityConnectionString(QBAppMetadata.TCMModel)

        End Get
    End Property

    Public ReadOnly Property EntityConnectionString_TCMProgramAccess As String
        Get
            Return MyBase.EntityConnectionString(QBAppMetadata.TCMProgramAccess)

        End Get
    End Property

End Class
