' Project summary record keyed by ProjectID. It holds ordered display fields, flags about the
' project's content and the user's rights, and a formatted version label.
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Server

Public Class QBProjectInfo

    <Key()>
    <Display(Order:=0)>
    Public Property ProjectID As Integer

    <Display(Order:=1)>
    Public Property ProjectNumber As String

    <Display(Order:=2)>
    Public Property Version() As String

    <Display(Order:=3)>
    Public Property Name As String

    <Display(Order:=4)>
    Public Property CreationDate As DateTime?

    Public Property HasBuildingElements As Boolean

    Public Property HasComponents As Boolean

    Public Property HasResources As Boolean

    Public Property IsFinished As Boolean

    Public Property IsOwner As Boolean

    Public Property CanEdit As Boolean

    Public ReadOnly Property VersionAsString() As String
        Get
            ' A Version of "2" gives "Ver 2", while a null Version gives "Ver " because
            ' String.Format writes null as empty.
            Return String.Format("Ver {0}", Version)
        End Get
    End Property

End Class
