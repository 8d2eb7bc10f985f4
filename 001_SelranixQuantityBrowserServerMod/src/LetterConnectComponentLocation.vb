' Three data classes for letter connection rows, each keyed by a Guid. The component and resource
' classes describe a letter's link to a component or to a resource. They carry calculation code,
' quantity, unit, price per unit, total sum and location fields, and their Display orders fix the
' column sequence. Both keep ChangeDate in a private nullable field and hand it back labelled as
' UTC. The rule list class pairs its Guid key with a collection of YleRule objects that is marked
' for inclusion when the list is sent.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Server
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

Public Class LetterConnectComponentLocation
    <Key>
    <Display(Order:=0)>
    Public Property LetterConnectID() As Guid

    <Display(Order:=1)>
    Public Property ComponentID() As Integer


    <Display(Order:=2)>
    Public Property CalculationCode() As String

    <Display(Order:=3)>
    Public Property Code() As String

    <Display(Order:=4)>
    Public Property Name() As String

    <Display(Order:=5)>
    Public Property Quantity() As Double

    <Display(Order:=6)>
    Public Property Unit() As String

    <Display(Order:=7)>
    <Editable(True)>
    Public Property Sum() As Boolean

    <Display(Order:=8)>
    Public Property TotalSum() As Double

    <Display(Order:=9)>
    Public Property PricePerUnit() As Double

    <Display(Order:=10)>
    Public Property LocationCode() As String

    <Display(Order:=11)>
    Public Property BuildingElement() As String

    <Display(Order:=12)>
    Public Property Space() As String


    <Display(Order:=13)>
    Public Property User() As String

    ''' <summary>
    ''' Backing field that holds the date exactly as assigned, so the getter can relabel its kind on
    ''' the way out.
    ''' </summary>
    Private _ChangeDate As Date?

    <Display(Order:=14)>
    Public Property ChangeDate() As Date?
        Get
            If _ChangeDate.HasValue Then
                ' SpecifyKind only changes the Kind label and does not shift the clock value. A
                ' stored 10:00 with Unspecified kind is returned as 10:00 UTC, so a local time
                ' stored here is read back with the same digits but marked UTC.
                Return DateTime.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)
            Else
                ' An unset date stays Nothing instead of becoming a default DateTime.
                Return Nothing
            End If
        End Get
        Set(value As Date?)
            _ChangeDate = value
        End Set
    End Property

End Class

Public Class LetterConnectResourceLocation
    <Key>
    <Display(Order:=0)>
    Public Property LetterConnectID() As Guid

    <Display(Order:=1)>
    Public Property ResourceID() As Integer

    <Display(Order:=2)>
    Public Property CalculationCode() As String
    <Display(Order:=3)>
    Public Property ResourceClass() As String

    <Display(Order:=4)>
    Public Property Resource() As String
    <Display(Order:=5)>
    Public Property ResourceGroup() As String
    <Display(Order:=6)>
    Public Property ResourceNumber() As String
    <Display(Order:=7)>
    Public Property Name() As String

    <Display(Order:=8)>
    Public Property Quantity() As Double

    <Display(Order:=9)>
    Public Property Unit() As String

    <Display(Order:=10)>
    <Editable(True)>
    Public Property Sum() As Boolean
    <Display(Order:=11)>
    Public Property PricePerUnit() As Double
    <Display(Order:=12)>
    Public Property TotalSum() As Double
    <Display(Order:=13)>
    Public Property Component() As String
    <Display(Order:=14)>
    Public Property BuildingElement() As String
    <Display(Order:=15)>
    Public Property Space() As String
    <Display(Order:=16)>
    Public Property LocationCode() As String
    <Display(Order:=17)>
    Public Property User() As String

    ''' <summary>
    ''' Same pattern as the component class: the value is stored as assigned and only relabelled as
    ''' UTC when read.
    ''' </summary>
    Private _ChangeDate As Date?

    <Display(Order:=18)>
    Public Property ChangeDate() As Date?
        Get
            If _ChangeDate.HasValue Then
                ' Relabels the stored value as UTC without converting it, so the digits stay
                ' unchanged.
                Return DateTime.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Date?)
            _ChangeDate = value
        End Set
    End Property

    ''' <summary>
    ''' This is the only property in the class with no Display order attribute.
    ''' </summary>
    Public Property PricingWithResources() As Boolean

End Class


Public Class LetterConnectRuleList
    <Key>
    Public Property ID() As Guid
    ''' <summary>
    ''' Include marks the associated YleRule collection so that it is serialized together with the
    ''' list rather than left out of what is sent.
    ''' </summary>
    <IncludeAttribute()>
    Public YleRulesCollection As List(Of YleRule)

End Class
