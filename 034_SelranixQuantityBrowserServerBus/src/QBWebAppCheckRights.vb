Imports Talnotec.Common.Bus

Public Class QBWebAppCheckRights

    ''' <summary>
    ''' Expects a bus whose role initialization succeeded, since BRights is used directly. vRoles is
    ''' a mask such as one from QBWebAppRights.GetRolesByMinimumRequired.
    ''' </summary>
    Public Shared Function CheckUserRole(voAppBus As QBWebAppBus, vRoles As Integer) As Boolean
        Return voAppBus.BRights.IsRole(vRoles)
    End Function

    Public Shared Function CheckProjectRights(vProjectID As Integer, voTCMDBRoles As TCMDBRoles) As SBFunctionResult(Of Boolean)
        Return New SBFunctionResult(Of Boolean)
    End Function

    Public Shared Function CheckTemporaryUserAndGetProjectID(voAppBus As QBWebAppBus, vProgramCode As String, vUserID As String, vPassword As String) As Integer?

        ' Opens the ProgramAccess model through its string key and takes the first row whose
        ' program code, user ID and password all match exactly.
        Using lContext As New Server.Model.TCMProgramAccessEntities(voAppBus.DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
            With lContext
                Dim lProjectID As Integer = 0
                Dim lTempUser = (From tempuser In .ProjectTemporaryUsers
                                Where tempuser.ProgramCode = vProgramCode And tempuser.UserID = vUserID And tempuser.Password = vPassword
                                Select tempuser).FirstOrDefault

                If IsNothing(lTempUser) = False Then
                    ' An entry with no expiry date never expires. One expiring today still passes,
                    ' because only the date part of now is compared.
                    If lTempUser.ExpireDate.HasValue = False OrElse lTempUser.ExpireDate.Value >= Date.Now.Date Then
                        lProjectID = lTempUser.Project_ID
                    End If
                End If

                lTempUser = Nothing
                ' Any non-zero ID counts as True, so a project ID of 0 returns Nothing, the same
                ' as no match or an expired entry.
                If lProjectID Then
                    Return lProjectID
                Else
                    Return Nothing
                End If

            End With

        End Using

    End Function

End Class
