Option Strict Off
Option Explicit On
'Typed data set dsECE in the generated style of System.Data.Design.TypedDataSetGenerator: the tables, columns and
'adapter queries that the code of this part and the admin site's ECE batch pages (029) call.

Partial Public Class dsECE
    Inherits Global.System.Data.DataSet

    Private tableYleNimikkeistoRyhma As YleNimikkeistoRyhmaDataTable
    Private tableYleNimikkeistoRyhmaCalculationRule As YleNimikkeistoRyhmaCalculationRuleDataTable
    Private relationYleNimikkeistoRyhma_YleNimikkeistoRyhmaCalculationRule As Global.System.Data.DataRelation

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsECE"
        Me.tableYleNimikkeistoRyhma = New YleNimikkeistoRyhmaDataTable()
        MyBase.Tables.Add(Me.tableYleNimikkeistoRyhma)
        Me.tableYleNimikkeistoRyhmaCalculationRule = New YleNimikkeistoRyhmaCalculationRuleDataTable()
        MyBase.Tables.Add(Me.tableYleNimikkeistoRyhmaCalculationRule)
        Me.relationYleNimikkeistoRyhma_YleNimikkeistoRyhmaCalculationRule = New Global.System.Data.DataRelation("YleNimikkeistoRyhma_YleNimikkeistoRyhmaCalculationRule", New Global.System.Data.DataColumn() {Me.tableYleNimikkeistoRyhma.IDColumn}, New Global.System.Data.DataColumn() {Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn}, false)
        Me.Relations.Add(Me.relationYleNimikkeistoRyhma_YleNimikkeistoRyhmaCalculationRule)
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleNimikkeistoRyhma() As YleNimikkeistoRyhmaDataTable
        Get
            Return Me.tableYleNimikkeistoRyhma
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleNimikkeistoRyhmaCalculationRule() As YleNimikkeistoRyhmaCalculationRuleDataTable
        Get
            Return Me.tableYleNimikkeistoRyhmaCalculationRule
        End Get
    End Property

    Partial Public Class YleNimikkeistoRyhmaDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleNimikkeistoRyhmaRow)

        Private columnID As Global.System.Data.DataColumn
        Private columnYleNimikkeisto_ID As Global.System.Data.DataColumn
        Private columnTunnus As Global.System.Data.DataColumn
        Private columnSelite As Global.System.Data.DataColumn
        Private columnCalculateWithPercent As Global.System.Data.DataColumn
        Private columnIncludeVAT As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleNimikkeistoRyhma"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property YleNimikkeisto_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeisto_ID
            End Get
        End Property

        Public ReadOnly Property TunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTunnus
            End Get
        End Property

        Public ReadOnly Property SeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSelite
            End Get
        End Property

        Public ReadOnly Property CalculateWithPercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCalculateWithPercent
            End Get
        End Property

        Public ReadOnly Property IncludeVATColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIncludeVAT
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleNimikkeistoRyhmaRow
            Get
                Return CType(Me.Rows(index),YleNimikkeistoRyhmaRow)
            End Get
        End Property

        Public Overloads Sub AddYleNimikkeistoRyhmaRow(ByVal row As YleNimikkeistoRyhmaRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleNimikkeistoRyhmaRow() As YleNimikkeistoRyhmaRow
            Return CType(Me.NewRow,YleNimikkeistoRyhmaRow)
        End Function

        Public Function FindByID(ByVal ID As Integer) As YleNimikkeistoRyhmaRow
            Return CType(Me.Rows.Find(New Object() {ID}),YleNimikkeistoRyhmaRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleNimikkeistoRyhmaDataTable = CType(MyBase.Clone,YleNimikkeistoRyhmaDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleNimikkeistoRyhmaDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnYleNimikkeisto_ID = MyBase.Columns("YleNimikkeisto_ID")
            Me.columnTunnus = MyBase.Columns("Tunnus")
            Me.columnSelite = MyBase.Columns("Selite")
            Me.columnCalculateWithPercent = MyBase.Columns("CalculateWithPercent")
            Me.columnIncludeVAT = MyBase.Columns("IncludeVAT")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnYleNimikkeisto_ID = New Global.System.Data.DataColumn("YleNimikkeisto_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeisto_ID)
            Me.columnTunnus = New Global.System.Data.DataColumn("Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTunnus)
            Me.columnSelite = New Global.System.Data.DataColumn("Selite", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSelite)
            Me.columnCalculateWithPercent = New Global.System.Data.DataColumn("CalculateWithPercent", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCalculateWithPercent)
            Me.columnIncludeVAT = New Global.System.Data.DataColumn("IncludeVAT", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIncludeVAT)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleNimikkeistoRyhmaRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleNimikkeistoRyhmaRow)
        End Function
    End Class

    Partial Public Class YleNimikkeistoRyhmaRow
        Inherits Global.System.Data.DataRow

        Private tableYleNimikkeistoRyhma As YleNimikkeistoRyhmaDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleNimikkeistoRyhma = CType(Me.Table,YleNimikkeistoRyhmaDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.IDColumn) = value
            End Set
        End Property

        Public Property ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhma.IDColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhma.IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableYleNimikkeistoRyhma.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleNimikkeisto_ID() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsYleNimikkeisto_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn)
        End Function

        Public Sub SetYleNimikkeisto_IDNull()
            Me(Me.tableYleNimikkeistoRyhma.YleNimikkeisto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tunnus() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.TunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.TunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.TunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.TunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsTunnusNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.TunnusColumn)
        End Function

        Public Sub SetTunnusNull()
            Me(Me.tableYleNimikkeistoRyhma.TunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Selite() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.SeliteColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.SeliteColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhma.SeliteColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhma.SeliteColumn) = value
                End If
            End Set
        End Property

        Public Function IsSeliteNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.SeliteColumn)
        End Function

        Public Sub SetSeliteNull()
            Me(Me.tableYleNimikkeistoRyhma.SeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property CalculateWithPercent() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) = value
            End Set
        End Property

        Public Function IsCalculateWithPercentNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn)
        End Function

        Public Sub SetCalculateWithPercentNull()
            Me(Me.tableYleNimikkeistoRyhma.CalculateWithPercentColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property IncludeVAT() As Short
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn),Short)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) = value
            End Set
        End Property

        Public Function IsIncludeVATNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhma.IncludeVATColumn)
        End Function

        Public Sub SetIncludeVATNull()
            Me(Me.tableYleNimikkeistoRyhma.IncludeVATColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleNimikkeistoRyhmaCalculationRuleDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleNimikkeistoRyhmaCalculationRuleRow)

        Private columnYleNimikkeistoRyhmaCalculationRule_ID As Global.System.Data.DataColumn
        Private columnYleNimikkeistoRyhma_ID As Global.System.Data.DataColumn
        Private columnYleNimikkeistoRyhma_Rule_ID As Global.System.Data.DataColumn
        Private columnRuleCode As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleNimikkeistoRyhmaCalculationRule"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property YleNimikkeistoRyhmaCalculationRule_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeistoRyhmaCalculationRule_ID
            End Get
        End Property

        Public ReadOnly Property YleNimikkeistoRyhma_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeistoRyhma_ID
            End Get
        End Property

        Public ReadOnly Property YleNimikkeistoRyhma_Rule_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYleNimikkeistoRyhma_Rule_ID
            End Get
        End Property

        Public ReadOnly Property RuleCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRuleCode
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleNimikkeistoRyhmaCalculationRuleRow
            Get
                Return CType(Me.Rows(index),YleNimikkeistoRyhmaCalculationRuleRow)
            End Get
        End Property

        Public Overloads Sub AddYleNimikkeistoRyhmaCalculationRuleRow(ByVal row As YleNimikkeistoRyhmaCalculationRuleRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleNimikkeistoRyhmaCalculationRuleRow() As YleNimikkeistoRyhmaCalculationRuleRow
            Return CType(Me.NewRow,YleNimikkeistoRyhmaCalculationRuleRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleNimikkeistoRyhmaCalculationRuleDataTable = CType(MyBase.Clone,YleNimikkeistoRyhmaCalculationRuleDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleNimikkeistoRyhmaCalculationRuleDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnYleNimikkeistoRyhmaCalculationRule_ID = MyBase.Columns("YleNimikkeistoRyhmaCalculationRule_ID")
            Me.columnYleNimikkeistoRyhma_ID = MyBase.Columns("YleNimikkeistoRyhma_ID")
            Me.columnYleNimikkeistoRyhma_Rule_ID = MyBase.Columns("YleNimikkeistoRyhma_Rule_ID")
            Me.columnRuleCode = MyBase.Columns("RuleCode")
        End Sub

        Private Sub InitClass()
            Me.columnYleNimikkeistoRyhmaCalculationRule_ID = New Global.System.Data.DataColumn("YleNimikkeistoRyhmaCalculationRule_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeistoRyhmaCalculationRule_ID)
            Me.columnYleNimikkeistoRyhma_ID = New Global.System.Data.DataColumn("YleNimikkeistoRyhma_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeistoRyhma_ID)
            Me.columnYleNimikkeistoRyhma_Rule_ID = New Global.System.Data.DataColumn("YleNimikkeistoRyhma_Rule_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnYleNimikkeistoRyhma_Rule_ID)
            Me.columnRuleCode = New Global.System.Data.DataColumn("RuleCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRuleCode)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleNimikkeistoRyhmaCalculationRuleRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleNimikkeistoRyhmaCalculationRuleRow)
        End Function
    End Class

    Partial Public Class YleNimikkeistoRyhmaCalculationRuleRow
        Inherits Global.System.Data.DataRow

        Private tableYleNimikkeistoRyhmaCalculationRule As YleNimikkeistoRyhmaCalculationRuleDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleNimikkeistoRyhmaCalculationRule = CType(Me.Table,YleNimikkeistoRyhmaCalculationRuleDataTable)
        End Sub

        Public Property YleNimikkeistoRyhma_ID() As Integer
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn) = value
            End Set
        End Property

        Public Property YleNimikkeistoRyhma_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn) = value.Value
                Else
                    Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsYleNimikkeistoRyhma_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn)
        End Function

        Public Sub SetYleNimikkeistoRyhma_IDNull()
            Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property YleNimikkeistoRyhma_Rule_ID() As Integer
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_Rule_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_Rule_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_Rule_IDColumn) = value
            End Set
        End Property

        Public Function IsYleNimikkeistoRyhma_Rule_IDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_Rule_IDColumn)
        End Function

        Public Sub SetYleNimikkeistoRyhma_Rule_IDNull()
            Me(Me.tableYleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_Rule_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property RuleCode() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeistoRyhmaCalculationRule.RuleCodeColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeistoRyhmaCalculationRule.RuleCodeColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeistoRyhmaCalculationRule.RuleCodeColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeistoRyhmaCalculationRule.RuleCodeColumn) = value
                End If
            End Set
        End Property

        Public Function IsRuleCodeNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeistoRyhmaCalculationRule.RuleCodeColumn)
        End Function

        Public Sub SetRuleCodeNull()
            Me(Me.tableYleNimikkeistoRyhmaCalculationRule.RuleCodeColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

End Class

Namespace dsECETableAdapters

    Partial Public Class YleNimikkeistoRyhmaTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _transaction As Global.System.Data.SqlClient.SqlTransaction

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Public Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property

        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
            End Set
        End Property

        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "YleNimikkeistoRyhma"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(2) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT * FROM YleNimikkeistoRyhma WHERE (YleNimikkeisto_ID = @YleNimikkeisto_ID) ORDER BY Tunnus"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT * FROM YleNimikkeistoRyhma WHERE (YleNimikkeisto_ID = @YleNimikkeisto_ID) AND (IncludeVAT = 0 OR IncludeVAT IS NULL) ORDER BY Tunnus"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "SELECT * FROM YleNimikkeistoRyhma WHERE (YleNimikkeisto_ID = @YleNimikkeisto_ID) AND (CalculateWithPercent <> 0) ORDER BY Tunnus"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(2).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsECE.YleNimikkeistoRyhmaDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetData(ByVal YleNimikkeisto_ID As String) As dsECE.YleNimikkeistoRyhmaDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            Dim dataTable As dsECE.YleNimikkeistoRyhmaDataTable = New dsECE.YleNimikkeistoRyhmaDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function FillWithoutVAT(ByVal dataTable As dsECE.YleNimikkeistoRyhmaDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function FillCalculatedWithPercent(ByVal dataTable As dsECE.YleNimikkeistoRyhmaDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

    End Class

    Partial Public Class YleNimikkeistoRyhmaCalculationRuleTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _transaction As Global.System.Data.SqlClient.SqlTransaction

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Public Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property

        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
            End Set
        End Property

        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "YleNimikkeistoRyhmaCalculationRule"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(1) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT YleNimikkeistoRyhmaCalculationRule.*, RuleGroup.Tunnus AS RuleCode FROM YleNimikkeistoRyhmaCalculationRule INNER JOIN YleNimikkeistoRyhma ON YleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_ID = YleNimikkeistoRyhma.ID LEFT OUTER JOIN YleNimikkeistoRyhma AS RuleGroup ON YleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_Rule_ID = RuleGroup.ID WHERE (YleNimikkeistoRyhma.YleNimikkeisto_ID = @YleNimikkeisto_ID) ORDER BY RuleGroup.Tunnus"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeisto_ID", Global.System.Data.SqlDbType.NVarChar))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT YleNimikkeistoRyhmaCalculationRule.*, RuleGroup.Tunnus AS RuleCode FROM YleNimikkeistoRyhmaCalculationRule LEFT OUTER JOIN YleNimikkeistoRyhma AS RuleGroup ON YleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_Rule_ID = RuleGroup.ID WHERE (YleNimikkeistoRyhmaCalculationRule.YleNimikkeistoRyhma_ID = @YleNimikkeistoRyhma_ID) ORDER BY RuleGroup.Tunnus"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@YleNimikkeistoRyhma_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable, ByVal YleNimikkeisto_ID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetData(ByVal YleNimikkeisto_ID As String) As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (YleNimikkeisto_ID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeisto_ID,String)
            End If
            Dim dataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable = New dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function FillByYleNimikkeistoRyhmaID(ByVal dataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable, ByVal YleNimikkeistoRyhma_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeistoRyhma_ID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByYleNimikkeistoRyhmaID(ByVal YleNimikkeistoRyhma_ID As Integer) As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(YleNimikkeistoRyhma_ID,Integer)
            Dim dataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable = New dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

End Namespace
