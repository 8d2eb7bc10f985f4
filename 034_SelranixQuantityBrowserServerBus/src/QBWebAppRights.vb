Imports Talnotec.Common.Bus

''' <summary>
''' Holds a session's single role and, for temporary users, their project. Role masks are built and
''' tested through SBBitMask, using each role's enum value as the bit index.
''' </summary>
Public Class QBWebAppRights

    Private _UserRole As UserRoleEnum
    Private _RightsNumber As Long

    Public Enum UserRoleEnum
        None = 0
        TemporaryUser '1
        RestrictedUser '2
        NormalUser    '3
        Administrator  '4

    End Enum

    ''' <summary>
    ''' Stays 0 when the constructor receives Nothing, as it does for every non-temporary role.
    ''' </summary>
    Private _TemporaryUserProjectID As Integer = 0

    Public Sub New(vUserRole As UserRoleEnum, vTemporaryUserProjectID As Integer?)

        _UserRole = vUserRole


        If vTemporaryUserProjectID.HasValue Then
            _TemporaryUserProjectID = vTemporaryUserProjectID.Value
        End If

    End Sub

    ''' <summary>
    ''' Adds the bit for each role at or above the minimum: NormalUser gives the bits for indexes 3
    ''' and 4, and None gives all five. The sum is cast to the enum only to be read back as Integer.
    ''' </summary>
    Private Shared Function ReturnEnumBitSumByMinimumValue(vMinimumRole As UserRoleEnum) As UserRoleEnum
        Dim returnValue As Integer

        For Each lRole As UserRoleEnum In [Enum].GetValues(GetType(UserRoleEnum))
            If lRole >= vMinimumRole Then
                returnValue += SBBitMask.GetBitNumberByIndex(CInt(lRole))
            End If
        Next

        Return CType(returnValue, UserRoleEnum)

    End Function

    Public Shared Function GetRolesByMinimumRequired(vMinimumRequiredRole As UserRoleEnum) As Integer

        Return ReturnEnumBitSumByMinimumValue(vMinimumRequiredRole)

    End Function

    Public ReadOnly Property UserRole As UserRoleEnum
        Get
            Return _UserRole
        End Get
    End Property

    Public ReadOnly Property TemporaryUserProjectID As Integer
        Get
            Return _TemporaryUserProjectID
        End Get
    End Property

    ''' <summary>
    ''' Passes the user's role value as the index and vNumber as the mask, so the result is True
    ''' when the mask includes this role.
    ''' </summary>
    Public Function IsRole(vNumber As Integer) As Boolean
        Return SBBitMask.HasIndexOnBitMask(Me.UserRole, vNumber)

    End Function


End Class
