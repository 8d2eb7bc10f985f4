' Carries summary data for one project. Its members are an integer key, a project number, version
' text, a name, an optional creation date, a read-only version string and six Boolean flags. The
' key and the read-only version string have setters that only raise RaisePropertyChanged. Every
' other property uses the changing, validate, store, changed sequence, so edits to it reach change
' tracking. Display Order sets the column order as key, number, version, name and creation date;
' the flags carry no Display attribute.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class QBProjectInfo
    Inherits Entity

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the CanEdit value.
    ''' </summary>
    <DataMember()>
    Public Property CanEdit() As Boolean
        Get
            Return Me._canEdit
        End Get
        Set(ByVal value As Boolean)
            ' Each Boolean flag defaults to False and is compared with <>. Only a real flip raises
            ' the changing and changed events, and assigning False to a new instance raises none.
            If (Me._canEdit <> value) Then
                ' The changing notice is raised before ValidateProperty, and the changed notice
                ' only after the field is stored, so the pair brackets the assignment.
                Me.RaiseDataMemberChanging("CanEdit")
                Me.ValidateProperty("CanEdit", value)
                Me._canEdit = value
                Me.RaiseDataMemberChanged("CanEdit")
            End If
        End Set
    End Property
    Private _canEdit As Boolean

    ''' <summary>
    ''' Gets or sets the CreationDate value.
    ''' </summary>
    <DataMember(),
     Display(Order:=4)>
    Public Property CreationDate() As Nullable(Of Date)
        Get
            Return Me._creationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Nullable(Of Date).Equals treats two empty values as equal and an empty value as
            ' different from any date. Dates with equal ticks but a different Kind also count as
            ' equal, so such an assignment is dropped.
            If (Me._creationDate.Equals(value) = False) Then
                Me.RaiseDataMemberChanging("CreationDate")
                Me.ValidateProperty("CreationDate", value)
                Me._creationDate = value
                Me.RaiseDataMemberChanged("CreationDate")
            End If
        End Set
    End Property
    Private _creationDate? As Date

    ''' <summary>
    ''' Gets or sets the HasBuildingElements value.
    ''' </summary>
    <DataMember()>
    Public Property HasBuildingElements() As Boolean
        Get
            Return Me._hasBuildingElements
        End Get
        Set(ByVal value As Boolean)
            ' Like CanEdit, this flag is only stored and reported; nothing in this class reads it.
            If (Me._hasBuildingElements <> value) Then
                Me.RaiseDataMemberChanging("HasBuildingElements")
                Me.ValidateProperty("HasBuildingElements", value)
                Me._hasBuildingElements = value
                Me.RaiseDataMemberChanged("HasBuildingElements")
            End If
        End Set
    End Property
    Private _hasBuildingElements As Boolean

    ''' <summary>
    ''' Gets or sets the HasComponents value.
    ''' </summary>
    <DataMember()>
    Public Property HasComponents() As Boolean
        Get
            Return Me._hasComponents
        End Get
        Set(ByVal value As Boolean)
            ' Same flag pattern: a flip from False to True runs the changing, validate, store,
            ' changed sequence once.
            If (Me._hasComponents <> value) Then
                Me.RaiseDataMemberChanging("HasComponents")
                Me.ValidateProperty("HasComponents", value)
                Me._hasComponents = value
                Me.RaiseDataMemberChanged("HasComponents")
            End If
        End Set
    End Property
    Private _hasComponents As Boolean

    ''' <summary>
    ''' Gets or sets the HasResources value.
    ''' </summary>
    <DataMember()>
    Public Property HasResources() As Boolean
        Get
            Return Me._hasResources
        End Get
        Set(ByVal value As Boolean)
            If (Me._hasResources <> value) Then
                Me.RaiseDataMemberChanging("HasResources")
                Me.ValidateProperty("HasResources", value)
                Me._hasResources = value
                Me.RaiseDataMemberChanged("HasResources")
            End If
        End Set
    End Property
    Private _hasResources As Boolean

    ''' <summary>
    ''' Gets or sets the IsFinished value.
    ''' </summary>
    <DataMember()>
    Public Property IsFinished() As Boolean
        Get
            Return Me._isFinished
        End Get
        Set(ByVal value As Boolean)
            ' IsFinished is independent of the other flags; setting it changes no other field.
            If (Me._isFinished <> value) Then
                Me.RaiseDataMemberChanging("IsFinished")
                Me.ValidateProperty("IsFinished", value)
                Me._isFinished = value
                Me.RaiseDataMemberChanged("IsFinished")
            End If
        End Set
    End Property
    Private _isFinished As Boolean

    ''' <summary>
    ''' Gets or sets the IsOwner value.
    ''' </summary>
    <DataMember()>
    Public Property IsOwner() As Boolean
        Get
            Return Me._isOwner
        End Get
        Set(ByVal value As Boolean)
            If (Me._isOwner <> value) Then
                Me.RaiseDataMemberChanging("IsOwner")
                Me.ValidateProperty("IsOwner", value)
                Me._isOwner = value
                Me.RaiseDataMemberChanged("IsOwner")
            End If
        End Set
    End Property
    Private _isOwner As Boolean

    ''' <summary>
    ''' Gets or sets the Name value.
    ''' </summary>
    <DataMember(),
     Display(Order:=3)>
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            ' Name is compared ordinally, so a change in letter case alone counts as a change.
            If (Not String.Equals(Me._name, value)) Then
                Me.RaiseDataMemberChanging("Name")
                Me.ValidateProperty("Name", value)
                Me._name = value
                Me.RaiseDataMemberChanged("Name")
            End If
        End Set
    End Property
    Private _name As String

    ''' <summary>
    ''' Gets or sets the ProjectID value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     Display(Order:=0),
     RoundtripOriginal()>
    Public Property ProjectID() As Integer
        Get
            Return Me._projectID
        End Get
        Set(ByVal value As Integer)
            ' ProjectID is the key and may be given only as an initial value. Its setter notifies
            ' through RaisePropertyChanged without the data-member changing/changed pair.
            If (Me._projectID <> value) Then
                Me.ValidateProperty("ProjectID", value)
                Me._projectID = value
                Me.RaisePropertyChanged("ProjectID")
            End If
        End Set
    End Property
    Private _projectID As Integer

    ''' <summary>
    ''' Gets or sets the ProjectNumber value.
    ''' </summary>
    <DataMember(),
     Display(Order:=1)>
    Public Property ProjectNumber() As String
        Get
            Return Me._projectNumber
        End Get
        Set(ByVal value As String)
            ' ProjectNumber carries only DataMember and Display, so ValidateProperty has no
            ' validation attribute of its own to check here.
            If (Not String.Equals(Me._projectNumber, value)) Then
                Me.RaiseDataMemberChanging("ProjectNumber")
                Me.ValidateProperty("ProjectNumber", value)
                Me._projectNumber = value
                Me.RaiseDataMemberChanged("ProjectNumber")
            End If
        End Set
    End Property
    Private _projectNumber As String

    ''' <summary>
    ''' Gets or sets the Version value.
    ''' </summary>
    <DataMember(),
     Display(Order:=2)>
    Public Property Version() As String
        Get
            Return Me._version
        End Get
        Set(ByVal value As String)
            ' Version and VersionAsString are separate fields, and setting one never updates the
            ' other.
            If (Not String.Equals(Me._version, value)) Then
                Me.RaiseDataMemberChanging("Version")
                Me.ValidateProperty("Version", value)
                Me._version = value
                Me.RaiseDataMemberChanged("Version")
            End If
        End Set
    End Property
    Private _version As String

    ''' <summary>
    ''' Gets or sets the VersionAsString value.
    ''' </summary>
    <DataMember(),
     Editable(False),
     [ReadOnly](True)>
    Public Property VersionAsString() As String
        Get
            Return Me._versionAsString
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._versionAsString, value)) Then
                ' Editable(False) with ReadOnly(True) marks this value as not for user editing.
                ' The setter still validates and stores what it is given, then raises just
                ' RaisePropertyChanged.
                Me.ValidateProperty("VersionAsString", value)
                Me._versionAsString = value
                Me.RaisePropertyChanged("VersionAsString")
            End If
        End Set
    End Property
    Private _versionAsString As String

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
        ' Identity is the integer ProjectID boxed as Object, so all unset instances share identity
        ' 0.
        Return Me._projectID
    End Function

#End Region

End Class
End Namespace
