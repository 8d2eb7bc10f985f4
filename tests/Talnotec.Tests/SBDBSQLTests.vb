Imports talnotec.Common.Bus
Imports talnotec.db.SQL
Imports Xunit

''' <summary>
''' SBDBSQL.DBDAOSQLToADO: Access (DAO) SQL rewritten for SQL Server.
''' </summary>
Public Class SBDBSQLTests

    ''' <summary>
    ''' The join moves from after UPDATE into a FROM clause behind SET, IIF becomes CASE WHEN ...
    ''' THEN ... ELSE ... END with a space before CASE, the trailing semicolon is dropped and True
    ''' becomes -1.
    ''' </summary>
    <Fact>
    Public Sub DBDAOSQLToADO_RewritesUpdateJoinAndTruthValues()
        Dim aSQL As String = SBDBSQL.DBDAOSQLToADO(
            "UPDATE a INNER JOIN b ON a.id=b.id SET a.x=IIF(b.y>0,b.y,0) WHERE b.z=True;",
            SBConst.SBADODatabaseType.SQLServer)

        Assert.Equal("UPDATE a SET a.x= CASE WHEN b.y>0 THEN b.y ELSE 0 END FROM a INNER JOIN b ON a.id=b.id WHERE b.z=-1", aSQL)
    End Sub

    ''' <summary>
    ''' Without a WHERE clause, the moved FROM clause ends the statement.
    ''' </summary>
    <Fact>
    Public Sub DBDAOSQLToADO_RewritesUpdateJoinWithoutWhere()
        Assert.Equal("UPDATE a SET a.x=b.y FROM a INNER JOIN b ON a.id=b.id",
                     SBDBSQL.DBDAOSQLToADO("UPDATE a INNER JOIN b ON a.id=b.id SET a.x=b.y", SBConst.SBADODatabaseType.SQLServer))
    End Sub

    ''' <summary>
    ''' The DAO form "t.*" after DELETE becomes the bare table name, so the statement keeps SQL
    ''' Server's DELETE t FROM t shape.
    ''' </summary>
    <Fact>
    Public Sub DBDAOSQLToADO_DeleteStarFromTable()
        Assert.Equal("DELETE t FROM t WHERE t.k='x'",
                     SBDBSQL.DBDAOSQLToADO("DELETE t.* FROM t WHERE t.k='x'", SBConst.SBADODatabaseType.SqlServer2000))
    End Sub

    ''' <summary>
    ''' With no FROM clause there is nothing to rewrite, so the text comes back unchanged.
    ''' </summary>
    <Fact>
    Public Sub DBDAOSQLToADO_DeleteWithoutFromIsKept()
        Assert.Equal("DELETE t WHERE t.k='x'",
                     SBDBSQL.DBDAOSQLToADO("DELETE t WHERE t.k='x'", SBConst.SBADODatabaseType.SqlServer2000))
    End Sub

    ''' <summary>
    ''' Only the SB_SRVC marker naming the target database keeps its expression; the ACCESS branch
    ''' disappears entirely.
    ''' </summary>
    <Fact>
    Public Sub DBDAOSQLToADO_KeepsOnlyTheBranchOfThisDatabase()
        Assert.Equal("SELECT GETDATE() AS d",
                     SBDBSQL.DBDAOSQLToADO("SELECT SB_SRVC(SQLSERVER,GETDATE())SB_SRVC(ACCESS,Now()) AS d", SBConst.SBADODatabaseType.SQLServer))
    End Sub

End Class
