' Client copy of the session-creation result: the session ID, the user's role, a project ID for
' temporary users, and a flag limiting the session to user management. It is a ComplexObject whose
' data members map onto the server type through the data contract namespace. Every setter follows
' the same order. It returns early on an equal value, then raises DataMemberChanging, validates,
' stores, and raises DataMemberChanged. Listeners are therefore told only about real changes.
Imports System.ServiceModel.DomainServices.Client
Imports System.Runtime.Serialization

Namespace Server
''' <summary>
''' Serialized members map to the server type only while this namespace matches the server's
''' contract namespace.
''' </summary>
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server")>
Public NotInheritable Class CreateSessionResult
    Inherits ComplexObject

    Private _hasOnlyAccessToUserManagement As Boolean
    Private _sessionID As String
    Private _temporaryUserProjectID As Integer
    Private _userRole As UserRoleEnum

    ''' <summary>
    ''' Jos trueksi asetettu, tulkitaan istunnon vain olevan käyttäjänhallintaa varten
    ''' </summary>
    <DataMember()>
    Public Property [HasOnlyAccessToUserManagement] As Boolean
        Get
            Return Me._hasOnlyAccessToUserManagement
        End Get
        Set(ByVal value As Boolean)
            ' Assigning the current value again raises no notifications and skips validation.
            If (Me._hasOnlyAccessToUserManagement <> value) Then
                Me.RaiseDataMemberChanging("HasOnlyAccessToUserManagement")
                ' Validation runs before the field is stored, so the field is updated only after
                ' the check.
                Me.ValidateProperty("HasOnlyAccessToUserManagement", value)
                Me._hasOnlyAccessToUserManagement = value
                Me.RaiseDataMemberChanged("HasOnlyAccessToUserManagement")
            End If
        End Set
    End Property

    <DataMember()>
    Public Property SessionID As String
        Get
            Return Me._sessionID
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side, so going from Nothing to a
            ' value, or back, counts as a change.
            If (String.Equals(Me._sessionID, value) = False) Then
                Me.RaiseDataMemberChanging("SessionID")
                Me.ValidateProperty("SessionID", value)
                Me._sessionID = value
                Me.RaiseDataMemberChanged("SessionID")
            End If
        End Set
    End Property

    <DataMember()>
    Public Property TemporaryUserProjectID As Integer
        Get
            Return Me._temporaryUserProjectID
        End Get
        Set(ByVal value As Integer)
            If (Me._temporaryUserProjectID <> value) Then
                Me.RaiseDataMemberChanging("TemporaryUserProjectID")
                Me.ValidateProperty("TemporaryUserProjectID", value)
                Me._temporaryUserProjectID = value
                Me.RaiseDataMemberChanged("TemporaryUserProjectID")
            End If
        End Set
    End Property

    <DataMember()>
    Public Property UserRole As UserRoleEnum
        Get
            Return Me._userRole
        End Get
        Set(ByVal value As UserRoleEnum)
            If (Me._userRole <> value) Then
                Me.RaiseDataMemberChanging("UserRole")
                Me.ValidateProperty("UserRole", value)
                Me._userRole = value
                Me.RaiseDataMemberChanged("UserRole")
            End If
        End Set
    End Property
End Class
End Namespace
