Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Typed data set of the ECE batch pages: the groups (YleNimikkeistoRyhma) of one classification system
''' and their calculation rules (YleNimikkeistoRyhmaCalculationRule, with the rule group's code as RuleCode).
''' The adapters select every column of the group table, so columns not declared here are added by Fill.
''' </summary>
<Serializable()>
Partial Public Class dsECE
    Inherits DataSet

    Private tableYleNimikkeistoRyhma As YleNimikkeistoRyhmaDataTable
    Private tableYleNimikkeistoRyhmaCalculationRule As YleNimikkeistoRyhmaCalculationRuleDataTable

    Public Sub New()
        MyBase.New()
        DataSetName = "dsECE"
        tableYleNimikkeistoRyhma = New YleNimikkeistoRyhmaDataTable()
        Tables.Add(tableYleNimikkeistoRyhma)
        tableYleNimikkeistoRyhmaCalculationRule = New YleNimikkeistoRyhmaCalculationRuleDataTable()
        Tables.Add(tableYleNimikkeistoRyhmaCalculationRule)
        ' No constraint: the group table may be filtered while the rules cover the whole system.
        Relations.Add(New DataRelation("YleNimikkeistoRyhma_YleNimikkeistoRyhmaCalculationRule",
                                       tableYleNimikkeistoRyhma.Columns("ID"),
                                       tableYleNimikkeistoRyhmaCalculationRule.Columns("YleNimikkeistoRyhma_ID"), False))
    End Sub

    Public ReadOnly Property YleNimikkeistoRyhma() As YleNimikkeistoRyhmaDataTable
        Get
            Return tableYleNimikkeistoRyhma
        End Get
    End Property

    Public ReadOnly Property YleNimikkeistoRyhmaCalculationRule() As YleNimikkeistoRyhmaCalculationRuleDataTable
        Get
            Return tableYleNimikkeistoRyhmaCalculationRule
        End Get
    End Property

    Public Class YleNimikkeistoRyhmaDataTable
        Inherits TypedTableBase(Of YleNimikkeistoRyhmaRow)

        Public Sub New()
            TableName = "YleNimikkeistoRyhma"
            Columns.Add("ID", GetType(Integer))
            Columns.Add("YleNimikkeisto_ID", GetType(String))
            Columns.Add("Tunnus", GetType(String))
            Columns.Add("Selite", GetType(String))
            Columns.Add("CalculateWithPercent", GetType(Short))
            Columns.Add("IncludeVAT", GetType(Short))
            PrimaryKey = New DataColumn() {Columns("ID")}
        End Sub

        Public Function FindByID(ByVal ID As Integer) As YleNimikkeistoRyhmaRow
            Return CType(Rows.Find(New Object() {ID}), YleNimikkeistoRyhmaRow)
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New YleNimikkeistoRyhmaDataTable()
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New YleNimikkeistoRyhmaRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(YleNimikkeistoRyhmaRow)
        End Function
    End Class

    Public Class YleNimikkeistoRyhmaCalculationRuleDataTable
        Inherits TypedTableBase(Of YleNimikkeistoRyhmaCalculationRuleRow)

        Public Sub New()
            TableName = "YleNimikkeistoRyhmaCalculationRule"
            Columns.Add("YleNimikkeistoRyhmaCalculationRule_ID", GetType(Integer))
            Columns.Add("YleNimikkeistoRyhma_ID", GetType(Integer))
            Columns.Add("YleNimikkeistoRyhma_Rule_ID", GetType(Integer))
            Columns.Add("RuleCode", GetType(String))
        End Sub

        Protected Overrides Function CreateInstance() As DataTable
            Return New YleNimikkeistoRyhmaCalculationRuleDataTable()
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New YleNimikkeistoRyhmaCalculationRuleRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(YleNimikkeistoRyhmaCalculationRuleRow)
        End Function
    End Class

    Public Class YleNimikkeistoRyhmaRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property ID() As Integer
            Get
                Return CType(Me("ID"), Integer)
            End Get
        End Property

        Public ReadOnly Property Tunnus() As String
            Get
                Return CType(Me("Tunnus"), String)
            End Get
        End Property

        Public ReadOnly Property Selite() As String
            Get
                Return If(IsDBNull(Me("Selite")), "", CType(Me("Selite"), String))
            End Get
        End Property

        Public ReadOnly Property CalculateWithPercent() As Short
            Get
                Return If(IsDBNull(Me("CalculateWithPercent")), 0S, CType(Me("CalculateWithPercent"), Short))
            End Get
        End Property

        Public ReadOnly Property IncludeVAT() As Short
            Get
                Return If(IsDBNull(Me("IncludeVAT")), 0S, CType(Me("IncludeVAT"), Short))
            End Get
        End Property
    End Class

    Public Class YleNimikkeistoRyhmaCalculationRuleRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property YleNimikkeistoRyhma_ID() As Integer
            Get
                Return CType(Me("YleNimikkeistoRyhma_ID"), Integer)
            End Get
        End Property

        Public ReadOnly Property YleNimikkeistoRyhma_Rule_ID() As Integer
            Get
                Return CType(Me("YleNimikkeistoRyhma_Rule_ID"), Integer)
            End Get
        End Property

        Public ReadOnly Property RuleCode() As String
            Get
                Return If(IsDBNull(Me("RuleCode")), "", CType(Me("RuleCode"), String))
            End Get
        End Property
    End Class

End Class

Namespace dsECETableAdapters

    ''' <summary>Fills the groups of one classification system, ordered by code so a parent comes before its children.</summary>
    Partial Public Class YleNimikkeistoRyhmaTableAdapter
        Inherits System.ComponentModel.Component

        Private ReadOnly prConnection As New SqlConnection

        Public Property Connection() As SqlConnection
            Get
                Return prConnection
            End Get
            Set(ByVal value As SqlConnection)
                prConnection.ConnectionString = value.ConnectionString
            End Set
        End Property

        Private Function FillWhere(ByVal dataTable As dsECE.YleNimikkeistoRyhmaDataTable, ByVal vCondition As String, ByVal vYleNimikkeisto_ID As String) As Integer
            Using loCommand As New SqlCommand("SELECT * FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = @YleNimikkeisto_ID" & vCondition & " ORDER BY Tunnus", prConnection)
                loCommand.Parameters.AddWithValue("@YleNimikkeisto_ID", vYleNimikkeisto_ID)
                Using loAdapter As New SqlDataAdapter(loCommand)
                    Return loAdapter.Fill(dataTable)
                End Using
            End Using
        End Function

        Public Function Fill(ByVal dataTable As dsECE.YleNimikkeistoRyhmaDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Return FillWhere(dataTable, "", YleNimikkeisto_ID)
        End Function

        Public Function FillWithoutVAT(ByVal dataTable As dsECE.YleNimikkeistoRyhmaDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Return FillWhere(dataTable, " AND IncludeVAT = 0", YleNimikkeisto_ID)
        End Function

        Public Function FillCalculatedWithPercent(ByVal dataTable As dsECE.YleNimikkeistoRyhmaDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Return FillWhere(dataTable, " AND CalculateWithPercent <> 0", YleNimikkeisto_ID)
        End Function
    End Class

    ''' <summary>Fills calculation rules with the code of the rule group.</summary>
    Partial Public Class YleNimikkeistoRyhmaCalculationRuleTableAdapter
        Inherits System.ComponentModel.Component

        Private ReadOnly prConnection As New SqlConnection

        Public Property Connection() As SqlConnection
            Get
                Return prConnection
            End Get
            Set(ByVal value As SqlConnection)
                prConnection.ConnectionString = value.ConnectionString
            End Set
        End Property

        Private Function FillWhere(ByVal dataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable, ByVal vWhere As String, ByVal vName As String, ByVal vValue As Object) As Integer
            Using loCommand As New SqlCommand("SELECT R.YleNimikkeistoRyhmaCalculationRule_ID, R.YleNimikkeistoRyhma_ID, R.YleNimikkeistoRyhma_Rule_ID, G.Tunnus AS RuleCode " &
                                              "FROM YleNimikkeistoRyhmaCalculationRule R INNER JOIN YleNimikkeistoRyhma G ON G.ID = R.YleNimikkeistoRyhma_Rule_ID " &
                                              "WHERE " & vWhere & " ORDER BY G.Tunnus", prConnection)
                loCommand.Parameters.AddWithValue(vName, vValue)
                Using loAdapter As New SqlDataAdapter(loCommand)
                    Return loAdapter.Fill(dataTable)
                End Using
            End Using
        End Function

        Public Function Fill(ByVal dataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Return FillWhere(dataTable, "G.YleNimikkeisto_ID = @YleNimikkeisto_ID", "@YleNimikkeisto_ID", YleNimikkeisto_ID)
        End Function

        Public Function FillByYleNimikkeistoRyhmaID(ByVal dataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable, ByVal YleNimikkeistoRyhma_ID As Integer) As Integer
            Return FillWhere(dataTable, "R.YleNimikkeistoRyhma_ID = @YleNimikkeistoRyhma_ID", "@YleNimikkeistoRyhma_ID", YleNimikkeistoRyhma_ID)
        End Function
    End Class

End Namespace
