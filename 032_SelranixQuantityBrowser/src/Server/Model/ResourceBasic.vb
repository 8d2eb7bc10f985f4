' Describes a resource row whose identity combines class code, name and unit. It also holds a
' per-unit cost, an optional cost percentage, a quantity and a total cost. The three key parts
' accept only an initial value, and their setters, like the read-only CostPerUnit, just raise
' RaisePropertyChanged. The three nullable numbers run the changing, validate, store, changed
' sequence. GetIdentity joins the three key strings into one EntityKey, so all three must be set
' before an instance has an identity.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class ResourceBasic
    Inherits Entity

#Region "Primitive Properties"

    ''' <summary>
    ''' Gets or sets the ClassCode value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     RoundtripOriginal()>
    Public Property ClassCode() As String
        Get
            Return Me._classCode
        End Get
        Set(ByVal value As String)
            ' Ordinal comparison of the class code. Nothing and an empty string count as
            ' different, which matters because a Nothing key part yields no identity.
            If (Not String.Equals(Me._classCode, value)) Then
                Me.ValidateProperty("ClassCode", value)
                Me._classCode = value
                Me.RaisePropertyChanged("ClassCode")
            End If
        End Set
    End Property
    Private _classCode As String

    ''' <summary>
    ''' Gets or sets the CostPercent value.
    ''' </summary>
    <DataMember()>
    Public Property CostPercent() As Nullable(Of Double)
        Get
            Return Me._costPercent
        End Get
        Set(ByVal value As Nullable(Of Double))
            ' Nullable Equals treats Nothing as equal only to Nothing and makes NaN equal to NaN.
            ' Clearing the percent raises the events, but repeating NaN does not.
            If (Me._costPercent.Equals(value) = False) Then
                Me.RaiseDataMemberChanging("CostPercent")
                Me.ValidateProperty("CostPercent", value)
                Me._costPercent = value
                Me.RaiseDataMemberChanged("CostPercent")
            End If
        End Set
    End Property
    Private _costPercent? As Double

    ''' <summary>
    ''' Gets or sets the CostPerUnit value.
    ''' </summary>
    <DataMember(),
     Editable(False),
     [ReadOnly](True)>
    Public Property CostPerUnit() As Double
        Get
            Return Me._costPerUnit
        End Get
        Set(ByVal value As Double)
            ' CostPerUnit is a plain Double compared with <>. Unlike the nullable fields, a
            ' repeated NaN is always treated as a change.
            If (Me._costPerUnit <> value) Then
                Me.ValidateProperty("CostPerUnit", value)
                Me._costPerUnit = value
                Me.RaisePropertyChanged("CostPerUnit")
            End If
        End Set
    End Property
    Private _costPerUnit As Double

    ''' <summary>
    ''' Gets or sets the Name value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     RoundtripOriginal()>
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            ' Name is the second key part; its setter skips the data-member changing/changed pair
            ' just like ClassCode and Unit.
            If (Not String.Equals(Me._name, value)) Then
                Me.ValidateProperty("Name", value)
                Me._name = value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property
    Private _name As String

    ''' <summary>
    ''' Gets or sets the Quantity value.
    ''' </summary>
    <DataMember()>
    Public Property Quantity() As Nullable(Of Double)
        Get
            Return Me._quantity
        End Get
        Set(ByVal value As Nullable(Of Double))
            ' Quantity and TotalCost are stored independently. No setter here recomputes one from
            ' the other or from CostPerUnit.
            If (Me._quantity.Equals(value) = False) Then
                Me.RaiseDataMemberChanging("Quantity")
                Me.ValidateProperty("Quantity", value)
                Me._quantity = value
                Me.RaiseDataMemberChanged("Quantity")
            End If
        End Set
    End Property
    Private _quantity? As Double

    ''' <summary>
    ''' Gets or sets the TotalCost value.
    ''' </summary>
    <DataMember()>
    Public Property TotalCost() As Nullable(Of Double)
        Get
            Return Me._totalCost
        End Get
        Set(ByVal value As Nullable(Of Double))
            If (Me._totalCost.Equals(value) = False) Then
                Me.RaiseDataMemberChanging("TotalCost")
                Me.ValidateProperty("TotalCost", value)
                Me._totalCost = value
                Me.RaiseDataMemberChanged("TotalCost")
            End If
        End Set
    End Property
    Private _totalCost? As Double

    ''' <summary>
    ''' Gets or sets the Unit value.
    ''' </summary>
    <DataMember(),
     Key,
     Editable(False, AllowInitialValue:=True),
     RoundtripOriginal()>
    Public Property Unit() As String
        Get
            Return Me._unit
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._unit, value)) Then
                Me.ValidateProperty("Unit", value)
                Me._unit = value
                Me.RaisePropertyChanged("Unit")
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
        Dim key As EntityKey

        ' Any missing key part means no identity. With ClassCode and Name set but Unit still
        ' Nothing, this returns Nothing rather than a partial key.
        If (Me._classCode Is Nothing OrElse Me._name Is Nothing OrElse Me._unit Is Nothing) Then
            key = Nothing
        Else
            ' EntityKey.Create joins the three strings in this order. Class code A1, name Steel
            ' and unit kg form one key, and any other instance with those same three strings has
            ' the same identity.
            key = EntityKey.Create(Me._classCode, Me._name, Me._unit)
        End If

        Return key
    End Function

#End Region

End Class
End Namespace
