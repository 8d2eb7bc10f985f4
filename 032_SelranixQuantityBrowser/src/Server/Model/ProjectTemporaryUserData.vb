' Holds a temporary user record keyed by an email string that can only be set as an initial value.
' It also has a password, a creation date and an optional expiry date. Changes to the key notify
' listeners only, while the other three setters run the changing, validate, store, changed
' sequence. Display Order lists email, password, expiry and creation date in that order.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class ProjectTemporaryUserData
    Inherits Entity

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the CreatedDate value.
    ''' </summary>
    <DataMember(),
     Display(Order:=3)>
    Public Property CreatedDate() As Date
        Get
            Return Me._createdDate
        End Get
        Set(ByVal value As Date)
            ' Date <> compares ticks only and ignores DateTimeKind. A value with the same ticks
            ' but a different Kind is taken as unchanged and is not stored.
            If (Me._createdDate <> value) Then
                Me.RaiseDataMemberChanging("CreatedDate")
                Me.ValidateProperty("CreatedDate", value)
                Me._createdDate = value
                Me.RaiseDataMemberChanged("CreatedDate")
            End If
        End Set
    End Property
    Private _createdDate As Date

    ''' <summary>
    ''' Gets or sets the Email value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     Display(Order:=0),
     RoundtripOriginal()>
    Public Property Email() As String
        Get
            Return Me._email
        End Get
        Set(ByVal value As String)
            ' Email is compared ordinally and case-sensitively, so changing only the letter case
            ' counts as a new key value.
            If (Not String.Equals(Me._email, value)) Then
                Me.ValidateProperty("Email", value)
                Me._email = value
                Me.RaisePropertyChanged("Email")
            End If
        End Set
    End Property
    Private _email As String

    ''' <summary>
    ''' Gets or sets the ExpireDate value.
    ''' </summary>
    <DataMember(),
     Display(Order:=2)>
    Public Property ExpireDate() As Nullable(Of Date)
        Get
            Return Me._expireDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Nullable Equals treats Nothing as equal only to Nothing, so setting or clearing the
            ' expiry raises the events. As with CreatedDate, equal ticks with a different Kind
            ' count as no change.
            If (Me._expireDate.Equals(value) = False) Then
                Me.RaiseDataMemberChanging("ExpireDate")
                Me.ValidateProperty("ExpireDate", value)
                Me._expireDate = value
                Me.RaiseDataMemberChanged("ExpireDate")
            End If
        End Set
    End Property
    Private _expireDate? As Date

    ''' <summary>
    ''' Gets or sets the Password value.
    ''' </summary>
    <DataMember(),
     Display(Order:=1)>
    Public Property Password() As String
        Get
            Return Me._password
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._password, value)) Then
                Me.RaiseDataMemberChanging("Password")
                ' The password text is validated and stored exactly as given, with the same
                ' changing/changed pair as the other non-key fields.
                Me.ValidateProperty("Password", value)
                Me._password = value
                Me.RaiseDataMemberChanged("Password")
            End If
        End Set
    End Property
    Private _password As String

#End Region

#Region "Extensibility Method Definitions"

#End Region

#Region "Complex Objects"

#End Region

#Region "Foreign Keys"

#End Region

#Region "Identity"

    ''' <summary>
    ''' Returns the value of this object's identifying property(s).
    ''' </summary>
    Public Overrides Function GetIdentity() As Object
        ' Identity is the email string, which is Nothing until an email is assigned.
        Return Me._email
    End Function

#End Region

End Class
End Namespace
