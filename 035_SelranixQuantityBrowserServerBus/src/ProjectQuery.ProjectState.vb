' Marks a project as finished or unfinished for QBrowser, records the state as a boolean customer
' field, and logs recently opened projects per user. Finishing first deactivates the program
' access of QBrowser temporary users who have no other project. It then deletes the project's
' temporary users and stores the flag. The flag and its deletion share one TCMEntities context,
' while the access-log work uses a separate ProgramAccess context.
Imports System.Data.Objects
Imports System.Data.Objects.SqlClient

Imports Talnotec.AppFramework
Imports Selranix.QuantityBrowser.Server.Model

''' <summary>
''' Misc LINQ to Entities queres
''' </summary>
''' <remarks>
''' Create using ManagerFacade.CreateInstance(Of ProjectQuery)() so that some common things can be initialised. 
''' </remarks>
Partial Public Class ProjectQuery
    Implements System.IDisposable

    '*********************************************************************
    '* Global Application Classes
    '*********************************************************************

    Public Sub SetQBrowserProjectFinished(ByVal vProjectID As Integer, ByVal vFinished As Boolean)
        ' The access-log clean-up must run before the temporary-user rows are deleted below,
        ' because it reads those rows to find the users to deactivate.
        If vFinished = True Then
            Using lobjDB As New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
                Dim RemoveList = (From T In lobjDB.ProjectTemporaryUsers
                                 Where T.Project_ID = vProjectID And T.ProgramCode = "QBrowser"
                                 Select T.UserID).ToList
                If Not IsNothing(RemoveList) AndAlso RemoveList.Count > 0 Then
                    For Each UserID As String In RemoveList
                        'for each temp user... if
                        If (From tempuser In lobjDB.ProjectTemporaryUsers
                                Where tempuser.ProgramCode = "QBrowser" And tempuser.UserID = UserID And tempuser.Project_ID <> vProjectID).Count = 0 Then
                            'are users active
                            Dim user_program As ProgramAccessLog = (From user In lobjDB.ProgramAccessLogs
                           Where user.UserID = UserID And user.Active = True And user.ProgramCode = "QBrowser" _
                                    And user.UserType = 0).SingleOrDefault

                            If Not IsNothing(user_program) Then
                                user_program.Active = False
                                lobjDB.SaveChanges()
                            End If
                        End If
                    Next
                End If
            End Using
        End If
        ' The deletion happens only when the project is finished, but the flag is written either
        ' way, so unfinishing leaves temporary users in place.
        Using lDB As New TCMEntities(_DataDB.SourceProperties.EntityConnectionString("TCMModel"))
            If vFinished Then
                'delete all temp users
                lDB.DeleteProjectTemporaryUsers(vProjectID, "QBrowser")
            End If
            SetCustomerFieldBooleanValue(vProjectID, vFinished, "enuAKPROJQBrowserFinished", lDB)
        End Using
    End Sub

    Public Sub SetCustomerFieldBooleanValue(ByVal vProjectID As Integer, ByVal vValue As Boolean, ByVal vKey As String, ByVal voContext As Model.TCMEntities)
        ' True is stored as -1 and False as 0; for example, vValue True gives ArvoN = -1.
        Dim liValue As Int16
        If vValue Then
            liValue = -1
        Else
            liValue = 0
        End If
        'Check is row existing, if not to create one.
        Dim r = (From AK In voContext.Asiakaskenttas
                Where (AK.Projekti_ID = vProjectID And AK.Tunnus = vKey)
                Select AK).FirstOrDefault

        ' An existing row is updated only when its value differs. With no row for this project and
        ' key, the stored procedure creates one, and FirstOrDefault makes the call run.
        If Not IsNothing(r) Then
            If r.ArvoN = liValue Then Return 'no change
            r.ArvoN = liValue
            voContext.SaveChanges()
        Else
            'new row 
            voContext.spAsiakaskentta_InsertAll(vProjectID, Nothing, vKey, 11, Nothing, liValue, Nothing).FirstOrDefault()
        End If
    End Sub


    Public Sub AddToRecentProjects(ByVal ProjectID As Integer, ByVal vRecentProjectSettingsKey As String)
        Using lDB As New TCMEntities(_DataDB.SourceProperties.EntityConnectionString("TCMModel"))
            ' Each call inserts a new row for the current data-source user without checking for an
            ' existing entry, and DateValue stamps it with UTC time.
            Dim nItem = ProjectUserSetting.CreateProjectUserSetting(vRecentProjectSettingsKey, _DataDB.SourceProperties.UserID, ProjectID, String.Empty, 0)
            nItem.DateValue = DateTime.UtcNow
            lDB.ProjectUserSettings.AddObject(nItem)
            lDB.SaveChanges()
        End Using
    End Sub

End Class
