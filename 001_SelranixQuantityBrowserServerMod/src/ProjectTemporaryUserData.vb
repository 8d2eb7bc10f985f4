' Data record for a temporary user, keyed by email, with the display order set on each property.
Imports System.ComponentModel.DataAnnotations

Public Class ProjectTemporaryUserData

    Private _CreatedDate As Date

    <Key()>
    <Display(Order:=0)>
    Public Property Email As String

    <Display(Order:=1)>
    Public Property Password As String

    <Display(Order:=3)>
    Public Property CreatedDate As Date
        Get
            ' The stored value is returned marked as UTC without any conversion, whatever kind it
            ' was set with.
            Return DateTime.SpecifyKind(_CreatedDate, DateTimeKind.Utc)
        End Get
        Set(value As Date)
            _CreatedDate = value
        End Set
    End Property

    <Display(Order:=2)>
    Public Property ExpireDate As DateTime?

End Class
