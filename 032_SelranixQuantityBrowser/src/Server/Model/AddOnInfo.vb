' Describes one add-on on the client: a string key, a name, a default file extension, a file-type
' filter and two flags for reading and writing. Every setter follows the same order. It skips when
' the value is unchanged, validates the incoming value against the property's attributes, stores
' it, then raises a notification so bindings and the entity's change handling see the new value.
' The key raises only a plain property-changed notification, while the other members go through
' the data-member changing/changed pair. GetIdentity hands the key back to the entity framework so
' it can tell instances apart.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    ''' <summary>
    ''' Only the members marked DataMember are serialized under this contract namespace.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class AddOnInfo
        Inherits Entity
        
        '''<summary>
        ''' Creates new AddOnInfo instance.
        '''</summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        ''' Gets or sets  the AddOnID value.
        '''</summary>
        <DataMember(),  _
         Key(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property AddOnID() As String
            Get
                Return Me._addOnID
            End Get
            Set
                ' String.Equals is ordinal and treats Nothing and "" as different, so moving the
                ' key from Nothing to "" still validates and notifies.
                If Not String.Equals(Me._addOnID, value) Then
                    ' Unlike the other setters, the key skips RaiseDataMemberChanging/Changed and
                    ' raises only PropertyChanged, so the assignment reaches bindings without the
                    ' data-member change processing.
                    Me.ValidateProperty("AddOnID", value)
                    Me._addOnID = value
                    Me.RaisePropertyChanged("AddOnID")
                End If
            End Set
        End Property
        Private _addOnID As String
        
        <DataMember()>  _
        Public Property FileDefaultExtension() As String
            Get
                Return Me._fileDefaultExtension
            End Get
            Set
                If Not String.Equals(Me._fileDefaultExtension, value) Then
                    ' Changing is raised before validation and before the field is written, so
                    ' pre-change processing still sees the old extension; Changed follows only
                    ' once the new value is stored.
                    Me.RaiseDataMemberChanging("FileDefaultExtension")
                    Me.ValidateProperty("FileDefaultExtension", value)
                    Me._fileDefaultExtension = value
                    Me.RaiseDataMemberChanged("FileDefaultExtension")
                End If
            End Set
        End Property
        Private _fileDefaultExtension As String
        
        <DataMember()>  _
        Public Property FileTypeFilter() As String
            Get
                Return Me._fileTypeFilter
            End Get
            Set
                If Not String.Equals(Me._fileTypeFilter, value) Then
                    Me.RaiseDataMemberChanging("FileTypeFilter")
                    Me.ValidateProperty("FileTypeFilter", value)
                    Me._fileTypeFilter = value
                    Me.RaiseDataMemberChanged("FileTypeFilter")
                End If
            End Set
        End Property
        Private _fileTypeFilter As String
        
        <DataMember()>  _
        Public Property IsReader() As Boolean
            Get
                Return Me._isReader
            End Get
            Set
                ' Booleans compare with <>, so assigning the value the flag already holds raises
                ' nothing.
                If (Me._isReader <> value) Then
                    Me.RaiseDataMemberChanging("IsReader")
                    Me.ValidateProperty("IsReader", value)
                    Me._isReader = value
                    Me.RaiseDataMemberChanged("IsReader")
                End If
            End Set
        End Property
        Private _isReader As Boolean
        
        <DataMember()>  _
        Public Property IsWriter() As Boolean
            Get
                Return Me._isWriter
            End Get
            Set
                If (Me._isWriter <> value) Then
                    Me.RaiseDataMemberChanging("IsWriter")
                    Me.ValidateProperty("IsWriter", value)
                    Me._isWriter = value
                    Me.RaiseDataMemberChanged("IsWriter")
                End If
            End Set
        End Property
        Private _isWriter As Boolean
        
        <DataMember()>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If Not String.Equals(Me._name, value) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        Private _name As String
        
        '''<summary>
        ''' Returns the values of the identifying properties of this AddOnInfo instance.
        '''</summary>
        '''<returns>
        ''' An object whose value is the current value of the <see cref="AddOnID"/> property.
        ''' In instances of types derived from this one, this value includes the values of the
        ''' properties identifying this base-type portion of the derived type.
        '''</returns>
        Public Overrides Function GetIdentity() As Object
            ' Returns the backing field rather than the property, boxing the String; a new
            ' instance whose key was never set reports Nothing as its identity.
            Return Me._addOnID
        End Function
    End Class
End Namespace
