' Describes a cost class keyed by Code, with definition text, an optional percentage and a Boolean
' switch. The key may be given only as an initial value, and its setter only notifies listeners.
' The other three setters run the changing, validate, store, changed sequence, which feeds the
' entity's change tracking.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class ProjectCostClass
    Inherits Entity

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the Code value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     RoundtripOriginal()>
    Public Property Code() As String
        Get
            Return Me._code
        End Get
        Set(ByVal value As String)
            ' This key setter skips RaiseDataMemberChanging and RaiseDataMemberChanged and calls
            ' only RaisePropertyChanged. Changing Code notifies listeners without the data-member
            ' hooks that the ordinary fields use.
            If (Not String.Equals(Me._code, value)) Then
                Me.ValidateProperty("Code", value)
                Me._code = value
                Me.RaisePropertyChanged("Code")
            End If
        End Set
    End Property
    Private _code As String

    ''' <summary>
    ''' Gets or sets the Definition value.
    ''' </summary>
    <DataMember()>
    Public Property Definition() As String
        Get
            Return Me._definition
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._definition, value)) Then
                Me.RaiseDataMemberChanging("Definition")
                Me.ValidateProperty("Definition", value)
                Me._definition = value
                Me.RaiseDataMemberChanged("Definition")
            End If
        End Set
    End Property
    Private _definition As String

    ''' <summary>
    ''' Gets or sets the SocExpPercent value.
    ''' </summary>
    <DataMember()>
    Public Property SocExpPercent() As Nullable(Of Double)
        Get
            Return Me._socExpPercent
        End Get
        Set(ByVal value As Nullable(Of Double))
            ' Nullable Equals treats two empty values as equal and an empty value as unequal to
            ' any number, so switching between Nothing and 0 raises a change. It also makes NaN
            ' equal to NaN, so assigning NaN twice raises the events only once.
            If (Me._socExpPercent.Equals(value) = False) Then
                Me.RaiseDataMemberChanging("SocExpPercent")
                Me.ValidateProperty("SocExpPercent", value)
                Me._socExpPercent = value
                Me.RaiseDataMemberChanged("SocExpPercent")
            End If
        End Set
    End Property
    Private _socExpPercent? As Double

    ''' <summary>
    ''' Gets or sets the UseHours value.
    ''' </summary>
    <DataMember()>
    Public Property UseHours() As Boolean
        Get
            Return Me._useHours
        End Get
        Set(ByVal value As Boolean)
            ' The Boolean field starts False, so assigning False to a new instance raises no
            ' events.
            If (Me._useHours <> value) Then
                Me.RaiseDataMemberChanging("UseHours")
                Me.ValidateProperty("UseHours", value)
                Me._useHours = value
                Me.RaiseDataMemberChanged("UseHours")
            End If
        End Set
    End Property
    Private _useHours As Boolean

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
        ' Identity is the Code string, which stays Nothing until a code is assigned.
        Return Me._code
    End Function

#End Region

End Class
End Namespace
