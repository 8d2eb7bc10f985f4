' Plain data holders for the user report: TcmUser carries a user's identity, role flags, WIN group
' and group rights. UserGroupRight pairs a group name with a rights code that the report matches
' against enuGroupRights. TcmUserGroup holds just a name.
Option Strict On
Imports selranix.common

Public Class TcmUser
    Public Name As String
    Public UserID As String ' Maximum length is 50
    Public Type As String ' maximum is 50
    Public TCMSystemAdministrator As Boolean
    Public ItemTemplateListAdmin As Boolean
    Public RestrictedUser As Boolean
    Public TCMProduction As Boolean
    Public TCMBrowser As Boolean
    Public HasOwnProjectRights As Boolean
    ''' <summary>
    ''' Created with the user, so AddGroup and the report's loop work on a new user without setup.
    ''' </summary>
    Public Groups As New List(Of UserGroupRight)
    Public WinGroup As String

    Public Sub AddGroup(ByVal vGroup As UserGroupRight)
        Groups.Add(vGroup)
    End Sub

End Class
Public Class UserGroupRight
    Public Group As String
    ''' <summary>
    ''' Rights code that the report compares with the consultant, modifier and admin values.
    ''' </summary>
    Public Rights As Short
    Public Sub New(vGroup As String, vRights As Short)
        Group = vGroup
        Rights = vRights
    End Sub
End Class
Public Class TcmUserGroup
    Public Name As String
    Public Sub New(vName As String)
        Name = vName
    End Sub
End Class
