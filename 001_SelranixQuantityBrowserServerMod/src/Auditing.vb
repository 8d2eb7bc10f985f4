' Defines two Entity Framework entity classes for the program-access model. One holds a row per
' program, user and user type, with first and last access times and an active flag. The other
' holds a row per project, user and program, with a temporary user's password and its creation and
' expiry dates. Every property setter writes between ReportPropertyChanging and
' ReportPropertyChanged so that an attached object context's change tracker records the edit. Each
' setter also passes the value through StructuralObject.SetValidValue, which rejects Nothing for
' the strings marked non-nullable. The shared Create methods fill the required members and leave
' the nullable dates unset.
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Server

''' <summary>
''' This class is used to record activity for accounting purposes. 
''' </summary>
<Serializable()>
<EdmEntityTypeAttribute(NamespaceName:="DRAROVOProgramAccessModel", Name:="ProgramAccessLog")>
<DataContractAttribute(IsReference:=True)>
Public Class ProgramAccessLog
    Inherits EntityObject

    ''' <summary>
    ''' These backing fields are meant to be written only through the property setters below,
    ''' because assigning them directly skips the change reporting and the context never sees the
    ''' edit.
    ''' </summary>
    Private _ProgramCode As String
    Private _UserID As String
    Private _UserType As Short
    Private _FirstAccessDate As Nullable(Of DateTime)
    Private _LastAccessDate As Nullable(Of DateTime)
    Private _Active As Short

    ''' <summary>
    ''' The three key values and Active are assigned through their setters, so each raises change
    ''' notifications. FirstAccessDate and LastAccessDate stay Nothing until a caller assigns them.
    ''' </summary>
    Public Shared Function CreateProgramAccessLog(programCode As String, userID As String, userType As Short, active As Short) As ProgramAccessLog
        Return New ProgramAccessLog() With {.ProgramCode = programCode, .UserID = userID, .UserType = userType, .Active = active}
    End Function

    ''' <summary>
    ''' ProgramCode, UserID and UserType all carry EntityKeyProperty:=True, so the three together
    ''' form the composite key of an access-log row. Two rows may share a program and user if their
    ''' UserType differs.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ProgramCode() As String
        Get
            Return _ProgramCode
        End Get
        Set(value As String)
            ' The setter does nothing when the value is unchanged, so re-assigning the same key
            ' raises no change notification. VB string comparison treats Nothing and "" as equal,
            ' so assigning Nothing when the field is Nothing or empty is skipped and never reaches
            ' the null check below.
            If (_ProgramCode <> value) Then
                ReportPropertyChanging("ProgramCode")
                ' SetValidValue with False throws a constraint exception for Nothing. Because of
                ' the guard above, that can only happen here when the old value was a non-empty
                ' string.
                _ProgramCode = StructuralObject.SetValidValue(value, False, "ProgramCode")
                ReportPropertyChanged("ProgramCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the username or email address that is associated to a user in the login database. 
    ''' </summary>
    ''' <value>
    ''' A String.
    ''' </value>
    ''' <remarks>
    ''' This value is used as a key to the database. Keys are data that is used to query a database table to 
    ''' retrieve a single entry. 
    ''' </remarks>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(value As String)
            If (_UserID <> value) Then
                ReportPropertyChanging("UserID")
                _UserID = StructuralObject.SetValidValue(value, False, "UserID")
                ReportPropertyChanged("UserID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' UserType is a numeric key part, and SetValidValue for a Short only passes the value through,
    ''' so any Short, including 0, is accepted.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property UserType() As Short
        Get
            Return _UserType
        End Get
        Set(value As Short)
            If (_UserType <> value) Then
                ReportPropertyChanging("UserType")
                _UserType = StructuralObject.SetValidValue(value, "UserType")
                ReportPropertyChanged("UserType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing passes straight through SetValidValue, which is how an access time that has not been
    ''' recorded is held.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property FirstAccessDate() As Nullable(Of DateTime)
        Get
            Return _FirstAccessDate
        End Get
        Set(value As Nullable(Of DateTime))
            ' Unlike the key setters, this one has no equality check, so every assignment raises
            ' both notifications even when the value is the same.
            ReportPropertyChanging("FirstAccessDate")
            _FirstAccessDate = StructuralObject.SetValidValue(value, "FirstAccessDate")
            ReportPropertyChanged("FirstAccessDate")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property LastAccessDate() As Nullable(Of DateTime)
        Get
            Return _LastAccessDate
        End Get
        Set(value As Nullable(Of DateTime))
            ReportPropertyChanging("LastAccessDate")
            _LastAccessDate = StructuralObject.SetValidValue(value, "LastAccessDate")
            ReportPropertyChanged("LastAccessDate")
        End Set
    End Property

    ''' <summary>
    ''' Active is a non-nullable Short rather than a Boolean, and nothing in this class limits it to
    ''' particular values.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property Active() As Short
        Get
            Return _Active
        End Get
        Set(value As Short)
            ReportPropertyChanging("Active")
            _Active = StructuralObject.SetValidValue(value, "Active")
            ReportPropertyChanged("Active")
        End Set
    End Property

End Class

''' <summary>
''' The class to store names of temporary users that are created for a specific project in a program. 
''' </summary>
<Serializable()>
<EdmEntityTypeAttribute(NamespaceName:="DRAROVOProgramAccessModel", Name:="ProjectTemporaryUser")>
<DataContractAttribute(IsReference:=True)>
Public Class ProjectTemporaryUser
    Inherits EntityObject

    Private _Project_ID As Integer
    Private _UserID As String
    Private _ProgramCode As String
    Private _Password As String
    Private _CreatedDate As DateTime
    Private _ExpireDate As Nullable(Of DateTime)

    ''' <summary>
    ''' The three key members, the password and the creation time are set through their setters.
    ''' ExpireDate stays Nothing, so a user created this way has no expiry date until one is
    ''' assigned.
    ''' </summary>
    Public Shared Function CreateProjectTemporaryUser(project_ID As Integer, userID As String, programCode As String, password As String, createdDate As DateTime) As ProjectTemporaryUser
        Return New ProjectTemporaryUser() With {.Project_ID = project_ID, .UserID = userID, .ProgramCode = programCode, .Password = password, .CreatedDate = createdDate}
    End Function

    ''' <summary>
    ''' Project_ID, UserID and ProgramCode are marked as key properties, so each project, user and
    ''' program combination identifies one temporary-user row. The integer comparison skips
    ''' notifications for an unchanged ID.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property Project_ID() As Integer
        Get
            Return _Project_ID
        End Get
        Set(value As Integer)
            If (_Project_ID <> value) Then
                ReportPropertyChanging("Project_ID")
                _Project_ID = StructuralObject.SetValidValue(value, "Project_ID")
                ReportPropertyChanged("Project_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the username of the user.
    ''' </summary>
    ''' <value>
    ''' A String.
    ''' </value>
    ''' <remarks>
    ''' This value is used as a key to the database. Keys are data that is used to query a database table to 
    ''' retrieve a single entry. 
    ''' </remarks>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(value As String)
            If (_UserID <> value) Then
                ReportPropertyChanging("UserID")
                _UserID = StructuralObject.SetValidValue(value, False, "UserID")
                ReportPropertyChanged("UserID")
            End If
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ProgramCode() As String
        Get
            Return _ProgramCode
        End Get
        Set(value As String)
            If (_ProgramCode <> value) Then
                ReportPropertyChanging("ProgramCode")
                _ProgramCode = StructuralObject.SetValidValue(value, False, "ProgramCode")
                ReportPropertyChanged("ProgramCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Password is not part of the key, and its setter has no equality check, so SetValidValue runs
    ''' on every assignment and throws whenever the value is Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(value As String)
            ReportPropertyChanging("Password")
            _Password = StructuralObject.SetValidValue(value, False, "Password")
            ReportPropertyChanged("Password")
        End Set
    End Property

    ''' <summary>
    ''' CreatedDate is a non-nullable DateTime, so if neither the factory nor a caller sets it, it
    ''' holds DateTime.MinValue.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property CreatedDate() As DateTime
        Get
            Return _CreatedDate
        End Get
        Set(value As DateTime)
            ReportPropertyChanging("CreatedDate")
            _CreatedDate = StructuralObject.SetValidValue(value, "CreatedDate")
            ReportPropertyChanged("CreatedDate")
        End Set
    End Property

    ''' <summary>
    ''' ExpireDate accepts Nothing, which leaves the row without an expiry date.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ExpireDate() As Nullable(Of DateTime)
        Get
            Return _ExpireDate
        End Get
        Set(value As Nullable(Of DateTime))
            ReportPropertyChanging("ExpireDate")
            _ExpireDate = StructuralObject.SetValidValue(value, "ExpireDate")
            ReportPropertyChanged("ExpireDate")
        End Set
    End Property

End Class
