''' <summary>
''' Data area for Entity Framework: the SQL Server data area whose connection data also gives the
''' entity connection strings (SourceProperties.EntityConnectionString(key)).
''' </summary>
Public Class SBAppDataEF
    Inherits SBAppDataDB

    Public Shadows Property SourceProperties As SBAppDataEFAuthProperties
        Get
            Return CType(MyBase.SourceProperties, SBAppDataEFAuthProperties)
        End Get
        Set(value As SBAppDataEFAuthProperties)
            MyBase.SourceProperties = value
        End Set
    End Property

End Class
