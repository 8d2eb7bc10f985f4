' A client-side RIA Services entity for a letter record: its key LetterID, Code, Name and Unit,
' plus a computed display string. The settable members use the same pattern of equality check,
' changing notification, validation, store and changed notification. GetIdentity makes LetterID
' the identity.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class LetterBasic
        Inherits Entity

        Private _code As String

        Private _letterID As Integer

        Private _name As String

        Private _unit As String

        ''' <summary>
        ''' CodeAndName is computed on each read and is not a data member, so it is neither
        ''' serialized nor announced when Code or Name change. Code "A1" with Name "" gives "A1"
        ''' because Trim drops the trailing space. A Nothing Code with Name "Wall" gives "Wall",
        ''' since &amp; treats Nothing as an empty string.
        ''' </summary>
        Public ReadOnly Property CodeAndName() As String
            Get
                Return (Code & " " & Name).Trim
            End Get
        End Property

        <DataMember()>
        <Display(Order:=1)>
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set(value As String)
                If Not String.Equals(Me._code, value) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property

        ''' <summary>
        ''' LetterID is the key, settable only as an initial value. Its original value is sent back
        ''' to the server.
        ''' </summary>
        <DataMember()>
        <Display(Order:=0)>
        <Key()>
        <Editable(False, AllowInitialValue:=True)>
        <RoundtripOriginal()>
        Public Property LetterID() As Integer
            Get
                Return Me._letterID
            End Get
            Set(value As Integer)
                ' The key setter raises only a plain property change.
                If (Me._letterID <> value) Then
                    Me.ValidateProperty("LetterID", value)
                    Me._letterID = value
                    Me.RaisePropertyChanged("LetterID")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=2)>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(value As String)
                If Not String.Equals(Me._name, value) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=3)>
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set(value As String)
                If Not String.Equals(Me._unit, value) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the boxed LetterID, so letters with equal IDs are treated as the same entity.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._letterID
        End Function
    End Class
End Namespace
