' Reads and writes program-access log rows and per-project temporary-user rows through Entity
' Framework contexts built from the "ProgramAccess" connection string of the supplied data object.
' Read methods share one long-lived context created in the constructor. Each write opens its own
' context in a Using block, so it never touches entities tracked by the shared context. Methods
' returning IQueryable run only when the caller enumerates them, so the shared context must still
' be usable at that point.
Imports System.Data.Entity
Imports System.Data.Objects
Imports System.Data.Objects.SqlClient
Imports System.Linq
Imports System.ServiceModel.DomainServices.EntityFramework
Imports Talnotec.AppFramework
Imports Selranix.QuantityBrowser.Server.Model

Public Class ProgramAccessQuery
	Implements IDisposable

       ''' <summary>
       ''' Shared by every read method; created once in the constructor and never rebuilt.
       ''' </summary>
       Private _ObjectContext As TCMProgramAccessEntities
       ''' <summary>
       ''' Kept so each write method can open a fresh context on the same connection string.
       ''' </summary>
       Private _DataDB As SBAppDataEF

       Public Sub New(ByVal voDataDB As SBAppDataEF)
           _DataDB = voDataDB
           ' voDataDB must not be Nothing, because its SourceProperties are read here.
           _ObjectContext = New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
	End Sub

       ''' <summary>
       ''' Delegates the insert-or-update to a stored procedure; the return value carries no count
       ''' from it.
       ''' </summary>
       Public Function AddProgramAccessLog(ByVal vProgramCode As String, ByVal vUserID As String, ByVal vUserType As Int16) As Integer

           Using newObjectContext As New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))

               newObjectContext.spProgramAccessLog_InsertOrUpdate(vProgramCode, vUserID, vUserType)
           End Using

           ' Returning Nothing from an Integer function yields 0, so callers always get 0 here.
           Return Nothing
       End Function

       ''' <summary>
       ''' Soft delete of a non-temporary entry: the first row matching user and program with a
       ''' nonzero UserType gets Active = 0. Returns the SaveChanges count, or 0 when no row
       ''' matched. Any further matching rows stay untouched.
       ''' </summary>
       Public Function DeleteNormalUser(ByVal vProgramCode As String, ByVal vUserID As String) As Integer
           Using newObjectContext As New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
               Dim aUser As ProgramAccessLog

               aUser = (From user In newObjectContext.ProgramAccessLogs
                           Where user.UserID = vUserID And
                                 user.ProgramCode = vProgramCode And user.UserType <> 0).FirstOrDefault

               If IsNothing(aUser) = False Then
                   aUser.Active = 0
                   Return newObjectContext.SaveChanges
               End If
           End Using

           Return Nothing
       End Function


       ''' <summary>
       ''' Same soft delete as DeleteNormalUser, but only for the row with UserType = 0.
       ''' </summary>
       Public Function DeleteTemporaryUserProgramAccess(ByVal vProgramCode As String, ByVal vUserID As String) As Integer
           Using newObjectContext As New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
               Dim aUser As ProgramAccessLog

               aUser = (From user In newObjectContext.ProgramAccessLogs
                           Where user.UserID = vUserID And
                                 user.ProgramCode = vProgramCode And user.UserType = 0).FirstOrDefault

               If IsNothing(aUser) = False Then
                   aUser.Active = 0
                   Return newObjectContext.SaveChanges
               End If
           End Using

           Return Nothing
       End Function


       ''' <summary>
       ''' Runs immediately on the shared context and counts active rows for the program, skipping
       ''' one user. Example: rows A active, B active and C inactive, excluding A, gives 1. Any
       ''' nonzero Active value counts as active after the Integer cast.
       ''' </summary>
       Public Function GetActiveProgramAccessLogCount(ByVal vProgramCode As String, ByVal vExcludeThisUser As String) As Integer
           With _ObjectContext.ProgramAccessLogs

               Return ( _
                   From pa As ProgramAccessLog In .AsQueryable _
                   Where pa.ProgramCode = vProgramCode And _
                       CType(pa.Active, Integer) <> 0 And _
                       pa.UserID <> vExcludeThisUser).Count
      
           End With

       End Function

       ''' <summary>
       ''' Deferred query listing active rows of UserType 1 or 2 only, ordered by UserID. UserType 0
       ''' rows, the ones DeleteTemporaryUserProgramAccess handles, never appear.
       ''' </summary>
       Public Function GetNormalUsers(ByVal vProgramCode As String) As IQueryable(Of NormalUserData)
           With _ObjectContext.ProgramAccessLogs
               Return ( _
                   From pa As ProgramAccessLog In .AsQueryable
                   Where pa.ProgramCode = vProgramCode And _
                         CType(pa.Active, Integer) <> 0 And _
                         (pa.UserType = 1 Or pa.UserType = 2) _
                   Order By pa.UserID _
                   Select New NormalUserData _
                   With {.UserID = pa.UserID, _
                         .FirstAccess = pa.FirstAccessDate, _
                         .LastAccess = pa.LastAccessDate})
           End With

       End Function


       ''' <summary>
       ''' Matches on all three key fields and includes the stored Password. Returns Nothing when no
       ''' row matches. Email is filled from UserID.
       ''' </summary>
       Public Function GetProjectTemporaryUserInfo(ByVal vProgramCode As String, ByVal vProjectID As Integer, ByVal vUserID As String) As ProjectTemporaryUserData
           With _ObjectContext.ProjectTemporaryUsers
               Return _
                   (From tempuser As ProjectTemporaryUser In .AsQueryable _
                       Where tempuser.ProgramCode = vProgramCode And _
                           tempuser.Project_ID = vProjectID And _
                           tempuser.UserID = vUserID _
                       Order By tempuser.UserID _
                       Select New ProjectTemporaryUserData _
                       With {.Email = tempuser.UserID, _
                           .CreatedDate = tempuser.CreatedDate, _
                           .ExpireDate = tempuser.ExpireDate, _
                           .Password = tempuser.Password} _
                       ).FirstOrDefault
           End With
       End Function
       ''' <summary>
       ''' Deferred listing for one project; unlike GetProjectTemporaryUserInfo, every entry carries
       ''' an empty Password.
       ''' </summary>
       Public Function GetProjectTemporaryUsers(ByVal vProgramCode As String, ByVal vProjectID As Integer) As IQueryable(Of ProjectTemporaryUserData)
           With _ObjectContext.ProjectTemporaryUsers
               Return _
                   From tempuser As ProjectTemporaryUser In .AsQueryable _
                   Where tempuser.ProgramCode = vProgramCode And _
                         tempuser.Project_ID = vProjectID _
                   Order By tempuser.UserID _
                   Select New ProjectTemporaryUserData _
                   With {.Email = tempuser.UserID, _
                         .CreatedDate = tempuser.CreatedDate, _
                         .ExpireDate = tempuser.ExpireDate, _
                         .Password = ""}
           End With

       End Function

       ''' <summary>
       ''' Deletes by key without loading the row first. A stub holding only the key fields is
       ''' attached, then marked deleted. If no row has that key, the ObjectContext treats zero
       ''' affected rows as a concurrency failure and throws.
       ''' </summary>
       Public Function DeleteProjectTemporaryUser(ByVal vProgramCode As String, ByVal vProjectID As Integer, ByVal vUserID As String) As Integer
           Using newObjectContext As New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
               Dim aUser As ProjectTemporaryUser

               aUser = New ProjectTemporaryUser()

               aUser.ProgramCode = vProgramCode
               aUser.Project_ID = vProjectID
               aUser.UserID = vUserID

               ' DeleteObject needs the entity to be tracked by this context, hence the attach
               ' first.
               newObjectContext.ProjectTemporaryUsers.AttachAsModified(aUser)

               newObjectContext.ProjectTemporaryUsers.DeleteObject(aUser)

               Return newObjectContext.SaveChanges()
           End Using

       End Function

       ''' <summary>
       ''' Count is evaluated on the server, so only the number of matching rows is fetched.
       ''' </summary>
       Public Function DoesTemporaryUserExist(ByVal vProgramCode As String, ByVal vProjectID As Integer, ByVal vUserID As String) As Boolean
           With _ObjectContext.ProjectTemporaryUsers
               If ( _
                   From tempuser In .AsQueryable _
                   Where tempuser.ProgramCode = vProgramCode And _
                         tempuser.Project_ID = vProjectID And _
                         tempuser.UserID = vUserID _
                   Select tempuser).Count > 0 Then
                   Return True
               Else
                   Return False
               End If
           End With
       End Function

       ''' <summary>
       ''' Without a project filter this is true when the user is a temporary user on any project of
       ''' the program.
       ''' </summary>
       Public Function DoesTemporaryUserExist(ByVal vProgramCode As String, ByVal vUserID As String) As Boolean
           With _ObjectContext.ProjectTemporaryUsers
               If ( _
                   From tempuser In .AsQueryable _
                   Where tempuser.ProgramCode = vProgramCode And _
                         tempuser.UserID = vUserID _
                   Select tempuser).Count > 0 Then
                   Return True
               Else
                   Return False
               End If
           End With
       End Function

       ''' <summary>
       ''' Builds the entity with the generated factory, then sets ExpireDate and a UTC CreatedDate
       ''' before saving through the entity overload. Returns the rows written, and a duplicate key
       ''' makes SaveChanges throw.
       ''' </summary>
       Public Function AddProjectTemporaryUser(ByVal vProgramCode As String, ByVal vProjectID As Integer, ByVal vUserID As String, ByVal vPassword As String, ByVal vExpireDate As Nullable(Of Date)) As Integer
           Dim newTempUser As ProjectTemporaryUser
           Dim result As Integer

           newTempUser = ProjectTemporaryUser.CreateProjectTemporaryUser(vProjectID, vUserID, vProgramCode, vPassword, Nothing)

           newTempUser.ExpireDate = vExpireDate
           newTempUser.CreatedDate = Date.UtcNow

           result = AddProjectTemporaryUser(newTempUser)
           newTempUser = Nothing

           Return result

       End Function

       ''' <summary>
       ''' Updates only ExpireDate of an existing row by key, without reading it first. No value is
       ''' returned explicitly, so callers get 0.
       ''' </summary>
       Public Function EditProjectTemporaryUser(ByVal vProgramCode As String, ByVal vProjectID As Integer, ByVal vUserID As String, ByVal vExpireDate As Nullable(Of Date)) As Integer
           Dim tempUserDb As ProjectTemporaryUser

           tempUserDb = New ProjectTemporaryUser

           Using newObjectContext As New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))

               tempUserDb.Project_ID = vProjectID
               tempUserDb.ProgramCode = vProgramCode
               tempUserDb.UserID = vUserID

               newObjectContext.ProjectTemporaryUsers.AttachAsModified(tempUserDb)
               ' Resetting the attached stub to Unchanged clears the modified marks on its key
               ' fields. The assignment below is then the only change sent.
               newObjectContext.ObjectStateManager.ChangeObjectState(tempUserDb, EntityState.Unchanged)

               ' Marks only ExpireDate as modified, so SaveChanges writes just this column.
               ' Passing Nothing stores a null expiry.
               tempUserDb.ExpireDate = vExpireDate
               newObjectContext.SaveChanges()
           End Using

       End Function

       ''' <summary>
       ''' Adds and saves in a context of its own. voUser stays attached to that context after the
       ''' Using block disposes it.
       ''' </summary>
       Public Function AddProjectTemporaryUser(ByVal voUser As ProjectTemporaryUser) As Integer
           Using newObjectContext As New TCMProgramAccessEntities(_DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
               newObjectContext.ProjectTemporaryUsers.AddObject(voUser)

               Return newObjectContext.SaveChanges()
           End Using

       End Function

       ''' <summary>
       ''' Set after the first call so later Dispose calls skip the cleanup.
       ''' </summary>
       Private disposedValue As Boolean '' To detect redundant calls

       ''' <summary>
       ''' Cleanup only drops the references to the shared context and the data object; the context
       ''' itself is not disposed here.
       ''' </summary>
       Protected Overridable Sub Dispose(ByVal disposing As Boolean)
           If Not Me.disposedValue Then
               If disposing Then
                   _ObjectContext = Nothing
                   _DataDB = Nothing
               End If
           End If
           Me.disposedValue = True
       End Sub

#Region " IDisposable Support "

       Public Sub Dispose() Implements IDisposable.Dispose
           ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
           Dispose(True)
           GC.SuppressFinalize(Me)
       End Sub

#End Region

   End Class
