Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    ''' <summary>
    ''' Letter library entry keyed by YleLetterLibraryID. Display orders 0, 1 and 2 place ID, Name
    ''' and DefaultSelect in that sequence.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class YleLetterLibraryBasic
        Inherits Entity
        
        ''' <summary>
        ''' DefaultSelect starts as False and the ID starts at zero, so a new entry is neither
        ''' flagged nor given a nonzero key until these are set.
        ''' </summary>
        Private _defaultSelect As Boolean
        
        Private _name As String
        
        Private _yleLetterLibraryID As Integer
        
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property DefaultSelect() As Boolean
            Get
                Return Me._defaultSelect
            End Get
            Set
                ' The flag belongs to this row only. Setting it here leaves other libraries'
                ' DefaultSelect values unchanged.
                If Not (Me._defaultSelect = value) Then
                    Me.RaiseDataMemberChanging("DefaultSelect")
                    Me.ValidateProperty("DefaultSelect", value)
                    Me._defaultSelect = value
                    Me.RaiseDataMemberChanged("DefaultSelect")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                ' The comparison is ordinal, case-sensitive and accepts Nothing, so changing only
                ' the case of a name is tracked, and so is moving between Nothing and "".
                If Not (String.Equals(Me._name, value)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Key makes this the entry's identity. Editable with AllowInitialValue permits a first
        ''' value on a new entry, and RoundtripOriginal sends the original value back with updates.
        ''' </summary>
        <Key(),  _
         DataMember(),  _
         Display(Order:=0),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property YleLetterLibraryID() As Integer
            Get
                Return Me._yleLetterLibraryID
            End Get
            Set
                ' Like the Guid key in the cost item class, this setter skips the data-member
                ' change calls and raises only RaisePropertyChanged. Assigning 0 to a fresh entry
                ' does nothing, because the field already holds 0.
                If Not (Me._yleLetterLibraryID = value) Then
                    Me.ValidateProperty("YleLetterLibraryID", value)
                    Me._yleLetterLibraryID = value
                    Me.RaisePropertyChanged("YleLetterLibraryID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The boxed Integer must stay in step with the single Key member.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' The Integer is boxed anew on each call, so two identities holding 7 are equal by
            ' Equals but are different objects.
            Return Me._yleLetterLibraryID
        End Function
    End Class
End Namespace
