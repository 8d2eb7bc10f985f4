' Describes one row of a procurement task: its identity and text, a quantity with unit and cost
' per unit, and a separate set of sales figures kept as plain numbers and a unit string. A
' read-only ProcurementTaskRowCollection can list rows. ProcurementTaskRowListResult carries a
' ProcurementTaskRowDictionary as a result payload, the same type ProcurementTask uses for its
' TaskRows.
Imports Altalin.Enumerations
Imports System.Collections.ObjectModel
Imports Altalin.Models.Library


Namespace Models.Project

Public Class ProcurementTaskRow
    Private _id As String
    Private _type As String
    Private _code As String
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Quantity, unit and cost per unit are objects created up front. The setters of the last two
    ''' ignore Nothing, so those getters never return Nothing.
    ''' </summary>
    Private _quantity As New Quantity(0)
    Private _unitDefinition As New Library.UnitDefinition("")
    Private _costPerUnit As New Library.UnitCost

    ''' <summary>
    ''' The sales fields are plain values with no Nothing checks; SalesUnitDefinition is a string
    ''' rather than a UnitDefinition and starts as Nothing.
    ''' </summary>
    Private _salesQuantity As Double
    Private _salesUnitDefinition As String
    Private _salesCostPerUnit As Double


    Property ID As String
        Get
            ' Reading ID, Code or Type turns Nothing into "", so those getters never return
            ' Nothing.
            If _id Is Nothing Then _id = ""
            Return _id
        End Get
        Set(ByVal Value As String)
            _id = Value
        End Set
    End Property

    Property Code As String
        Get
            If _code Is Nothing Then _code = ""
            Return _code
        End Get
        Set(ByVal Value As String)
            _code = Value
        End Set
    End Property

    Property Type As String
        Get
            If _type Is Nothing Then _type = ""
            Return _type
        End Get
        Set(ByVal Value As String)
            _type = Value
        End Set
    End Property

    Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing and "" compare equal in Visual Basic, so setting "" on a row whose Name is
            ' still Nothing stores nothing and the getter keeps returning Nothing.
            If value <> _name Then
                _name = value
            End If
        End Set
    End Property

    Property Description As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If _description <> value Then
                _description = value
            End If
        End Set
    End Property

    Property Quantity As Double
        Get
            Return _quantity.d
        End Get
        Set(ByVal value As Double)
            ' Writes go into the existing Quantity object's d value rather than replacing the
            ' object.
            _quantity.d = value

        End Set
    End Property


    Property UnitDefinition As Library.UnitDefinition
        Get
            Return _unitDefinition
        End Get
        Set(ByVal value As Library.UnitDefinition)
            If value Is Nothing Then Exit Property
            _unitDefinition = value

        End Set
    End Property

    Property CostPerUnit As Library.UnitCost
        Get
            Return _costPerUnit
        End Get
        Set(ByVal value As Library.UnitCost)
            If value Is Nothing Then Exit Property
            _costPerUnit = value
        End Set
    End Property

    Property SalesQuantity As Double
        Get
            Return _salesQuantity
        End Get
        Set(ByVal value As Double)
            _salesQuantity = value
        End Set
    End Property

    Property SalesUnitDefinition As String
        Get
            Return _salesUnitDefinition
        End Get
        Set(ByVal value As String)
            _salesUnitDefinition = value
        End Set
    End Property

    Property SalesCostPerUnit As Double
        Get
            Return _salesCostPerUnit
        End Get
        Set(ByVal value As Double)
            _salesCostPerUnit = value
        End Set
    End Property


End Class

Public Class ProcurementTaskRowCollection
    Inherits ReadOnlyCollectionBase

    'Constructor
    Friend Sub New()
    End Sub

    ' Add method is declared Friend so it cannot be called from outside
    'this assembly. This is to keep the collection read-only to outsiders.
    Friend Function Add(ByRef procurementTaskRow As ProcurementTaskRow) As Boolean
        ' Exceptions from the inner list are turned into a False result.
        Try
            Me.InnerList.Add(procurementTaskRow)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ProcurementTaskRow
        Get
            ' An out-of-range index raises the inner list's exception.
            Return CType(Me.InnerList(Index), ProcurementTaskRow)
        End Get
    End Property

    Public Function IndexOf(ByVal Value As ProcurementTaskRow) As Integer
        Return Me.InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As ProcurementTaskRow) As Boolean
        Return Me.InnerList.Contains(Value)
    End Function

    Public Sub CopyTo(ByRef array() As ProcurementTaskRow, ByVal index As Integer)
        Me.InnerList.CopyTo(array, index)
    End Sub

End Class

Public Class ProcurementTaskRowListResult
    Inherits Result

    Private oInstanceDictionary As New ProcurementTaskRowDictionary

    Public Property Payload As ProcurementTaskRowDictionary
        Get
            Return oInstanceDictionary
        End Get
        Set(ByVal Value As ProcurementTaskRowDictionary)
            ' Because Nothing is ignored, Payload is never Nothing and starts as an empty
            ' dictionary.
            If Value Is Nothing Then Exit Property
            oInstanceDictionary = Value
        End Set
    End Property

End Class

End Namespace
