' Represents one letter library entry of a project. It is identified by an integer ID that may
' only be set as an initial value, and carries the owning project ID, a name and two Short
' settings. Display Order lays out columns as ID, project, name, type and sum level for any UI
' that reads the attribute. Every non-key setter runs the changing notice, validation, assignment
' and changed notice in that order. The key setter notifies only through RaisePropertyChanged.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class ProjectLetterLibraryBasic
    Inherits Entity

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the LetterLibraryType value.
    ''' </summary>
    <DataMember(),
     Display(Order:=3)>
    Public Property LetterLibraryType() As Short
        Get
            Return Me._letterLibraryType
        End Get
        Set(ByVal value As Short)
            ' The Short is compared with <>, and the field defaults to 0. Assigning 0 to a fresh
            ' instance therefore raises no events.
            If (Me._letterLibraryType <> value) Then
                Me.RaiseDataMemberChanging("LetterLibraryType")
                ' Validation receives the incoming value while the old one is still in the field,
                ' so attribute checks see the new value before it is stored.
                Me.ValidateProperty("LetterLibraryType", value)
                Me._letterLibraryType = value
                Me.RaiseDataMemberChanged("LetterLibraryType")
            End If
        End Set
    End Property
    Private _letterLibraryType As Short

    ''' <summary>
    ''' Gets or sets the Name value.
    ''' </summary>
    <DataMember(),
     Display(Order:=2)>
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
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
     Display(Order:=1)>
    Public Property ProjectID() As Integer
        Get
            Return Me._projectID
        End Get
        Set(ByVal value As Integer)
            ' ProjectID is an ordinary data member here, not part of the key. Changing it goes
            ' through change tracking like any other non-key field.
            If (Me._projectID <> value) Then
                Me.RaiseDataMemberChanging("ProjectID")
                Me.ValidateProperty("ProjectID", value)
                Me._projectID = value
                Me.RaiseDataMemberChanged("ProjectID")
            End If
        End Set
    End Property
    Private _projectID As Integer

    ''' <summary>
    ''' Gets or sets the ProjectLetterLibraryID value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     Display(Order:=0),
     RoundtripOriginal()>
    Public Property ProjectLetterLibraryID() As Integer
        Get
            Return Me._projectLetterLibraryID
        End Get
        Set(ByVal value As Integer)
            If (Me._projectLetterLibraryID <> value) Then
                ' Editable(False, AllowInitialValue:=True) lets the ID be supplied as the entity's
                ' starting value. The setter then notifies through RaisePropertyChanged only, with
                ' no changing/changed pair.
                Me.ValidateProperty("ProjectLetterLibraryID", value)
                Me._projectLetterLibraryID = value
                Me.RaisePropertyChanged("ProjectLetterLibraryID")
            End If
        End Set
    End Property
    Private _projectLetterLibraryID As Integer

    ''' <summary>
    ''' Gets or sets the QuantitySumLevel value.
    ''' </summary>
    <DataMember(),
     Display(Order:=4)>
    Public Property QuantitySumLevel() As Short
        Get
            Return Me._quantitySumLevel
        End Get
        Set(ByVal value As Short)
            If (Me._quantitySumLevel <> value) Then
                Me.RaiseDataMemberChanging("QuantitySumLevel")
                Me.ValidateProperty("QuantitySumLevel", value)
                Me._quantitySumLevel = value
                ' The changed notice comes only after the field is stored, so handlers reading
                ' QuantitySumLevel see the new Short.
                Me.RaiseDataMemberChanged("QuantitySumLevel")
            End If
        End Set
    End Property
    Private _quantitySumLevel As Short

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
        ' Identity is the integer ID boxed as Object. An instance whose ID was never set has
        ' identity 0, the same as every other unset instance.
        Return Me._projectLetterLibraryID
    End Function

#End Region

End Class
End Namespace
