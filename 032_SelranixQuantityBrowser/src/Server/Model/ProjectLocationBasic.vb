' Describes a project location with a code and name that cannot be edited, an editable scale, unit
' and order number, and an integer key. Code, Name and the key raise only RaisePropertyChanged.
' Scale, Unit and OrderNo go through the changing, validate, store, changed sequence that feeds
' change tracking. Display Order places the columns as ID, code, name, scale, unit and order
' number.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class ProjectLocationBasic
    Inherits Entity

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the Code value.
    ''' </summary>
    <DataMember(),
     Editable(False),
     Display(Order:=1)>
    Public Property Code() As String
        Get
            Return Me._code
        End Get
        Set(ByVal value As String)
            ' Code is marked Editable(False) without AllowInitialValue. Its setter raises only a
            ' property-changed notice and never the data-member changing/changed pair.
            If (Not String.Equals(Me._code, value)) Then
                Me.ValidateProperty("Code", value)
                Me._code = value
                Me.RaisePropertyChanged("Code")
            End If
        End Set
    End Property
    Private _code As String

    ''' <summary>
    ''' Gets or sets the Name value.
    ''' </summary>
    <DataMember(),
     Editable(False),
     Display(Order:=2)>
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            ' Name follows the same non-editable pattern as Code. The ordinal comparison means a
            ' change in letter case alone still stores and notifies.
            If (Not String.Equals(Me._name, value)) Then
                Me.ValidateProperty("Name", value)
                Me._name = value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property
    Private _name As String

    ''' <summary>
    ''' Gets or sets the OrderNo value.
    ''' </summary>
    <DataMember(),
     Editable(True),
     Display(Order:=5)>
    Public Property OrderNo() As Double
        Get
            Return Me._orderNo
        End Get
        Set(ByVal value As Double)
            ' OrderNo is a Double compared with <>. NaN never equals itself, so assigning NaN
            ' again raises the events each time, while assigning 1.0 over 1.0 raises none.
            If (Me._orderNo <> value) Then
                Me.RaiseDataMemberChanging("OrderNo")
                Me.ValidateProperty("OrderNo", value)
                Me._orderNo = value
                Me.RaiseDataMemberChanged("OrderNo")
            End If
        End Set
    End Property
    Private _orderNo As Double

    ''' <summary>
    ''' Gets or sets the ProjectLocationID value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     Display(Order:=0),
     RoundtripOriginal()>
    Public Property ProjectLocationID() As Integer
        Get
            Return Me._projectLocationID
        End Get
        Set(ByVal value As Integer)
            If (Me._projectLocationID <> value) Then
                Me.ValidateProperty("ProjectLocationID", value)
                Me._projectLocationID = value
                Me.RaisePropertyChanged("ProjectLocationID")
            End If
        End Set
    End Property
    Private _projectLocationID As Integer

    ''' <summary>
    ''' Gets or sets the Scale value.
    ''' </summary>
    <DataMember(),
     Editable(True),
     Display(Order:=3)>
    Public Property Scale() As Integer
        Get
            Return Me._scale
        End Get
        Set(ByVal value As Integer)
            ' Scale starts at 0, so a first assignment of 0 raises nothing, while any other
            ' integer runs the full sequence.
            If (Me._scale <> value) Then
                Me.RaiseDataMemberChanging("Scale")
                Me.ValidateProperty("Scale", value)
                Me._scale = value
                Me.RaiseDataMemberChanged("Scale")
            End If
        End Set
    End Property
    Private _scale As Integer

    ''' <summary>
    ''' Gets or sets the Unit value.
    ''' </summary>
    <DataMember(),
     Editable(True),
     Display(Order:=4),
     StringLength(10)>
    Public Property Unit() As String
        Get
            Return Me._unit
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._unit, value)) Then
                Me.RaiseDataMemberChanging("Unit")
                ' ValidateProperty gets the new text while the old one is still stored, so the
                ' StringLength(10) limit is checked against the incoming unit. Ten characters are
                ' within the limit; eleven are over it.
                Me.ValidateProperty("Unit", value)
                Me._unit = value
                Me.RaiseDataMemberChanged("Unit")
            End If
        End Set
    End Property
    Private _unit As String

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
        ' Identity is the integer key, which is 0 for any instance whose key was never set.
        Return Me._projectLocationID
    End Function

#End Region

End Class
End Namespace
