Option Strict Off
Option Explicit On
'Typed data set dsLibraryType in the generated style of System.Data.Design.TypedDataSetGenerator: the tables, columns and
'adapter queries that the code of this part calls.

Partial Public Class dsLibraryType
    Inherits Global.System.Data.DataSet

    Private tableYleNimikkeisto As YleNimikkeistoDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsLibraryType"
        Me.tableYleNimikkeisto = New YleNimikkeistoDataTable()
        MyBase.Tables.Add(Me.tableYleNimikkeisto)
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleNimikkeisto() As YleNimikkeistoDataTable
        Get
            Return Me.tableYleNimikkeisto
        End Get
    End Property

    Partial Public Class YleNimikkeistoDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleNimikkeistoRow)

        Private columnID As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleNimikkeisto"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleNimikkeistoRow
            Get
                Return CType(Me.Rows(index),YleNimikkeistoRow)
            End Get
        End Property

        Public Overloads Sub AddYleNimikkeistoRow(ByVal row As YleNimikkeistoRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleNimikkeistoRow() As YleNimikkeistoRow
            Return CType(Me.NewRow,YleNimikkeistoRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleNimikkeistoDataTable = CType(MyBase.Clone,YleNimikkeistoDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleNimikkeistoDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleNimikkeistoRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleNimikkeistoRow)
        End Function
    End Class

    Partial Public Class YleNimikkeistoRow
        Inherits Global.System.Data.DataRow

        Private tableYleNimikkeisto As YleNimikkeistoDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleNimikkeisto = CType(Me.Table,YleNimikkeistoDataTable)
        End Sub

        Public Property ID() As String
            Get
                If Me.IsNull(Me.tableYleNimikkeisto.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleNimikkeisto.IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleNimikkeisto.IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleNimikkeisto.IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableYleNimikkeisto.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableYleNimikkeisto.IDColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

End Class

Namespace dsLibraryTypeTableAdapters

    Partial Public Class YleNimikkeistoTableAdapter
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
            tableMapping.DataSetTable = "YleNimikkeisto"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = Global.selranix.common.My.MySettings.Default.TCM4_2005ConnectionString
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT * FROM YleNimikkeisto ORDER BY ID"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsLibraryType.YleNimikkeistoDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetData() As dsLibraryType.YleNimikkeistoDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As dsLibraryType.YleNimikkeistoDataTable = New dsLibraryType.YleNimikkeistoDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

End Namespace
