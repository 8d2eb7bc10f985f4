' A client-side data-service entity holding one cost class's code, a flag for whether hours are
' used, and hour and money totals, all serialized by data contract. Each setter skips a value
' equal to the current one, validates the new value through the base Entity, then stores it and
' raises a change notification. The key code raises plain property-changed, while the other
' members raise the data-member changing and changed pair around the store. Identity follows the
' key field.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model


    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class CostClassBasic
        Inherits Entity

        Private _costClassCode As String = Nothing

        ''' <summary>
        ''' Key with Editable(False, AllowInitialValue:=True) lets the code be set on a new entity
        ''' but not edited afterwards, and RoundtripOriginal sends its original value back with
        ''' updates.
        ''' </summary>
        <DataMember()>
        <Display(Order:=0)>
        <[Editable](False, AllowInitialValue:=True)>
        <Key()>
        <RoundtripOriginal()>
        Public Property CostClassCode() As String
            Get
                Return Me._costClassCode
            End Get
            Set(ByVal value As String)
                ' String.Equals treats two Nothing values as equal, so assigning Nothing to a
                ' fresh entity raises no notification.
                If (String.Equals(Me._costClassCode, value) = False) Then
                    ' Validation precedes the store, so a rejected value throws and leaves the
                    ' field unchanged.
                    Me.ValidateProperty("CostClassCode", value)
                    Me._costClassCode = value
                    Me.RaisePropertyChanged("CostClassCode")
                End If
            End Set
        End Property

        Private _letterID As Integer

        <DataMember()>
        Public Property LetterID() As Integer
            Get
                Return Me._letterID
            End Get
            Set(ByVal value As Integer)
                If ((Me._letterID = value) = False) Then
                    Me.RaiseDataMemberChanging("LetterID")
                    Me.ValidateProperty("LetterID", value)
                    Me._letterID = value
                    Me.RaiseDataMemberChanged("LetterID")
                End If
            End Set
        End Property

        Private _totalHours As Double

        <DataMember()>
        <Display(Order:=2)>
        Public Property TotalHours() As Double
            Get
                Return Me._totalHours
            End Get
            Set(ByVal value As Double)
                ' Exact Double comparison: NaN never equals itself, so assigning NaN again still
                ' validates and notifies.
                If ((Me._totalHours = value) = False) Then
                    Me.RaiseDataMemberChanging("TotalHours")
                    Me.ValidateProperty("TotalHours", value)
                    Me._totalHours = value
                    Me.RaiseDataMemberChanged("TotalHours")
                End If
            End Set
        End Property

        Private _totalSum As Double

        <DataMember()>
        <Display(Order:=3)>
        Public Property TotalSum() As Double
            Get
                Return Me._totalSum
            End Get
            Set(ByVal value As Double)
                If ((Me._totalSum = value) = False) Then
                    Me.RaiseDataMemberChanging("TotalSum")
                    Me.ValidateProperty("TotalSum", value)
                    Me._totalSum = value
                    Me.RaiseDataMemberChanged("TotalSum")
                End If
            End Set
        End Property

        Private _useHours As Boolean

        <DataMember()>
        <Display(Order:=1)>
        Public Property UseHours() As Boolean
            Get
                Return Me._useHours
            End Get
            Set(ByVal value As Boolean)
                If ((Me._useHours = value) = False) Then
                    Me.RaiseDataMemberChanging("UseHours")
                    Me.ValidateProperty("UseHours", value)
                    Me._useHours = value
                    Me.RaiseDataMemberChanged("UseHours")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until CostClassCode has been assigned.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._costClassCode
        End Function
    End Class
End Namespace
