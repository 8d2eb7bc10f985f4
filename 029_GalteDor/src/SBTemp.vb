' Removes a database user from a role by running sp_droprolemember on the caller's connection
' through SBDBUser.SQLExecute, and returns that helper's result as is.
Imports talnotec.Common
Imports talnotec.Common.Bus
Imports talnotec.db

Public Class SBTemp
    Public Shared Function RemoveDBRoleFromUser(ByVal vUserName As String, ByVal vRole As String, _
                                        voConnection As SqlClient.SqlConnection) As SBSQLClientFunctionResult

        Dim oReturnValue As New SBSQLClientFunctionResult
        ' Apostrophes in the role are doubled so the name stays one quoted literal; the member
        ' name is formatted by BusToSQL_S_DB.
        oReturnValue = User.SBDBUser.SQLExecute("EXEC sp_droprolemember @rolename = '" & Replace(vRole, "'", "''") & "', @membername =" & Bus.SBFormat.BusToSQL_S_DB(vUserName), _
                                                    voConnection, Nothing)
        Return oReturnValue
    End Function
End Class
