' An Entity Framework object context over two entity sets, program access logs and temporary
' project users, plus a wrapper that calls a stored function to insert or update an access-log
' entry. Each constructor names the same default container and turns on lazy loading. Each set
' property creates its ObjectSet on first read and reuses it for the life of the context. New
' entities added here are only queued; they reach the database when the caller saves changes on
' the context.
Option Strict On
Option Explicit On


Public Class TCMProgramAccessEntities
    Inherits System.Data.Objects.ObjectContext
    Public Sub New()
        ' The "name=" form makes Entity Framework look up the connection string with that name in
        ' the application configuration.
        MyBase.New("name=TCMProgramAccessEntities", "TCMProgramAccessEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString, "TCMProgramAccessEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Public Sub New(ByVal connection As System.Data.EntityClient.EntityConnection)
        MyBase.New(connection, "TCMProgramAccessEntities")
        Me.ContextOptions.LazyLoadingEnabled = True
    End Sub

    Private _ProgramAccessLogs As System.Data.Objects.ObjectSet(Of ProgramAccessLog)

    Public ReadOnly Property ProgramAccessLogs() As System.Data.Objects.ObjectSet(Of ProgramAccessLog)
        Get
            ' The set is created only on first access and cached in the field, so repeated reads
            ' return the same instance.
            If (Me._ProgramAccessLogs Is Nothing) Then
                Me._ProgramAccessLogs = MyBase.CreateObjectSet(Of ProgramAccessLog)("ProgramAccessLogs")
            End If
            Return Me._ProgramAccessLogs
        End Get
    End Property

    Private _ProjectTemporaryUsers As System.Data.Objects.ObjectSet(Of ProjectTemporaryUser)

    Public ReadOnly Property ProjectTemporaryUsers() As System.Data.Objects.ObjectSet(Of ProjectTemporaryUser)
        Get
            If (Me._ProjectTemporaryUsers Is Nothing) Then
                Me._ProjectTemporaryUsers = MyBase.CreateObjectSet(Of ProjectTemporaryUser)("ProjectTemporaryUsers")
            End If
            Return Me._ProjectTemporaryUsers
        End Get
    End Property

    Public Sub AddToProgramAccessLogs(ByVal programAccessLog As ProgramAccessLog)
        ' The set name must match the one used in CreateObjectSet, or AddObject cannot find the
        ' entity set.
        MyBase.AddObject("ProgramAccessLogs", programAccessLog)
    End Sub

    Public Sub AddToProjectTemporaryUsers(ByVal projectTemporaryUser As ProjectTemporaryUser)
        MyBase.AddObject("ProjectTemporaryUsers", projectTemporaryUser)
    End Sub

    Public Function spProgramAccessLog_InsertOrUpdate(ByVal programCode As String, ByVal userID As String, ByVal userType As Global.System.Nullable(Of Short)) As Integer
        Dim programCodeParameter As System.Data.Objects.ObjectParameter
        ' When a value is Nothing, the parameter is built from its type so the function still
        ' receives a typed null.
        If (Not (programCode) Is Nothing) Then
            programCodeParameter = New System.Data.Objects.ObjectParameter("ProgramCode", programCode)
        Else
            programCodeParameter = New System.Data.Objects.ObjectParameter("ProgramCode", GetType(String))
        End If
        Dim userIDParameter As System.Data.Objects.ObjectParameter
        If (Not (userID) Is Nothing) Then
            userIDParameter = New System.Data.Objects.ObjectParameter("UserID", userID)
        Else
            userIDParameter = New System.Data.Objects.ObjectParameter("UserID", GetType(String))
        End If
        Dim userTypeParameter As System.Data.Objects.ObjectParameter
        ' For example, a userType without a value still sends UserType, typed as Short, with a
        ' null value.
        If (userType.HasValue) Then
            userTypeParameter = New System.Data.Objects.ObjectParameter("UserType", userType)
        Else
            userTypeParameter = New System.Data.Objects.ObjectParameter("UserType", GetType(Short))
        End If
        ' The returned Integer is the row count that the store reports for the call.
        Return MyBase.ExecuteFunction("spProgramAccessLog_InsertOrUpdate", programCodeParameter, userIDParameter, userTypeParameter)
    End Function
End Class
