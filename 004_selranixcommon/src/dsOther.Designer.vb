Option Strict Off
Option Explicit On
'Typed data set dsOther in the generated style of System.Data.Design.TypedDataSetGenerator: the tables, columns and
'adapter queries that the code of this part calls.

Partial Public Class dsOther
    Inherits Global.System.Data.DataSet

    Private tableProgramAccessLog As ProgramAccessLogDataTable
    Private tableYleHankeTyyppi As YleHankeTyyppiDataTable
    Private tableYleRakennusTyyppi As YleRakennusTyyppiDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsOther"
        Me.tableProgramAccessLog = New ProgramAccessLogDataTable()
        MyBase.Tables.Add(Me.tableProgramAccessLog)
        Me.tableYleHankeTyyppi = New YleHankeTyyppiDataTable()
        MyBase.Tables.Add(Me.tableYleHankeTyyppi)
        Me.tableYleRakennusTyyppi = New YleRakennusTyyppiDataTable()
        MyBase.Tables.Add(Me.tableYleRakennusTyyppi)
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ProgramAccessLog() As ProgramAccessLogDataTable
        Get
            Return Me.tableProgramAccessLog
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleHankeTyyppi() As YleHankeTyyppiDataTable
        Get
            Return Me.tableYleHankeTyyppi
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property YleRakennusTyyppi() As YleRakennusTyyppiDataTable
        Get
            Return Me.tableYleRakennusTyyppi
        End Get
    End Property

    Partial Public Class ProgramAccessLogDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProgramAccessLogRow)

        Private columnProgramCode As Global.System.Data.DataColumn
        Private columnUserID As Global.System.Data.DataColumn
        Private columnUserType As Global.System.Data.DataColumn
        Private columnFirstAccessDate As Global.System.Data.DataColumn
        Private columnLastAccessDate As Global.System.Data.DataColumn
        Private columnActive As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "ProgramAccessLog"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property ProgramCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProgramCode
            End Get
        End Property

        Public ReadOnly Property UserIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUserID
            End Get
        End Property

        Public ReadOnly Property UserTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUserType
            End Get
        End Property

        Public ReadOnly Property FirstAccessDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFirstAccessDate
            End Get
        End Property

        Public ReadOnly Property LastAccessDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLastAccessDate
            End Get
        End Property

        Public ReadOnly Property ActiveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnActive
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As ProgramAccessLogRow
            Get
                Return CType(Me.Rows(index),ProgramAccessLogRow)
            End Get
        End Property

        Public Overloads Sub AddProgramAccessLogRow(ByVal row As ProgramAccessLogRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewProgramAccessLogRow() As ProgramAccessLogRow
            Return CType(Me.NewRow,ProgramAccessLogRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProgramAccessLogDataTable = CType(MyBase.Clone,ProgramAccessLogDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProgramAccessLogDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnProgramCode = MyBase.Columns("ProgramCode")
            Me.columnUserID = MyBase.Columns("UserID")
            Me.columnUserType = MyBase.Columns("UserType")
            Me.columnFirstAccessDate = MyBase.Columns("FirstAccessDate")
            Me.columnLastAccessDate = MyBase.Columns("LastAccessDate")
            Me.columnActive = MyBase.Columns("Active")
        End Sub

        Private Sub InitClass()
            Me.columnProgramCode = New Global.System.Data.DataColumn("ProgramCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProgramCode)
            Me.columnUserID = New Global.System.Data.DataColumn("UserID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUserID)
            Me.columnUserType = New Global.System.Data.DataColumn("UserType", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUserType)
            Me.columnFirstAccessDate = New Global.System.Data.DataColumn("FirstAccessDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstAccessDate)
            Me.columnLastAccessDate = New Global.System.Data.DataColumn("LastAccessDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastAccessDate)
            Me.columnActive = New Global.System.Data.DataColumn("Active", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnActive)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnProgramCode, Me.columnUserID, Me.columnUserType}, true))
            Me.columnProgramCode.AllowDBNull = false
            Me.columnUserID.AllowDBNull = false
            Me.columnUserType.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProgramAccessLogRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProgramAccessLogRow)
        End Function
    End Class

    Partial Public Class ProgramAccessLogRow
        Inherits Global.System.Data.DataRow

        Private tableProgramAccessLog As ProgramAccessLogDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProgramAccessLog = CType(Me.Table,ProgramAccessLogDataTable)
        End Sub

        Public Property ProgramCode() As String
            Get
                If Me.IsNull(Me.tableProgramAccessLog.ProgramCodeColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.ProgramCodeColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProgramAccessLog.ProgramCodeColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProgramAccessLog.ProgramCodeColumn) = value
                End If
            End Set
        End Property

        Public Function IsProgramCodeNull() As Boolean
            Return Me.IsNull(Me.tableProgramAccessLog.ProgramCodeColumn)
        End Function

        Public Sub SetProgramCodeNull()
            Me(Me.tableProgramAccessLog.ProgramCodeColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property UserID() As String
            Get
                If Me.IsNull(Me.tableProgramAccessLog.UserIDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.UserIDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableProgramAccessLog.UserIDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableProgramAccessLog.UserIDColumn) = value
                End If
            End Set
        End Property

        Public Function IsUserIDNull() As Boolean
            Return Me.IsNull(Me.tableProgramAccessLog.UserIDColumn)
        End Function

        Public Sub SetUserIDNull()
            Me(Me.tableProgramAccessLog.UserIDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property UserType() As Short
            Get
                If Me.IsNull(Me.tableProgramAccessLog.UserTypeColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProgramAccessLog.UserTypeColumn),Short)
            End Get
            Set
                Me(Me.tableProgramAccessLog.UserTypeColumn) = value
            End Set
        End Property

        Public Property UserType_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProgramAccessLog.UserTypeColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.UserTypeColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProgramAccessLog.UserTypeColumn) = value.Value
                Else
                    Me(Me.tableProgramAccessLog.UserTypeColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsUserTypeNull() As Boolean
            Return Me.IsNull(Me.tableProgramAccessLog.UserTypeColumn)
        End Function

        Public Sub SetUserTypeNull()
            Me(Me.tableProgramAccessLog.UserTypeColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property FirstAccessDate() As Date
            Get
                If Me.IsNull(Me.tableProgramAccessLog.FirstAccessDateColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.FirstAccessDateColumn),Date)
            End Get
            Set
                Me(Me.tableProgramAccessLog.FirstAccessDateColumn) = value
            End Set
        End Property

        Public Property FirstAccessDate_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableProgramAccessLog.FirstAccessDateColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.FirstAccessDateColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProgramAccessLog.FirstAccessDateColumn) = value.Value
                Else
                    Me(Me.tableProgramAccessLog.FirstAccessDateColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsFirstAccessDateNull() As Boolean
            Return Me.IsNull(Me.tableProgramAccessLog.FirstAccessDateColumn)
        End Function

        Public Sub SetFirstAccessDateNull()
            Me(Me.tableProgramAccessLog.FirstAccessDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property LastAccessDate() As Date
            Get
                If Me.IsNull(Me.tableProgramAccessLog.LastAccessDateColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.LastAccessDateColumn),Date)
            End Get
            Set
                Me(Me.tableProgramAccessLog.LastAccessDateColumn) = value
            End Set
        End Property

        Public Property LastAccessDate_Nullable() As Global.System.Nullable(Of Date)
            Get
                If Me.IsNull(Me.tableProgramAccessLog.LastAccessDateColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.LastAccessDateColumn),Date)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProgramAccessLog.LastAccessDateColumn) = value.Value
                Else
                    Me(Me.tableProgramAccessLog.LastAccessDateColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsLastAccessDateNull() As Boolean
            Return Me.IsNull(Me.tableProgramAccessLog.LastAccessDateColumn)
        End Function

        Public Sub SetLastAccessDateNull()
            Me(Me.tableProgramAccessLog.LastAccessDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Active() As Short
            Get
                If Me.IsNull(Me.tableProgramAccessLog.ActiveColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableProgramAccessLog.ActiveColumn),Short)
            End Get
            Set
                Me(Me.tableProgramAccessLog.ActiveColumn) = value
            End Set
        End Property

        Public Property Active_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableProgramAccessLog.ActiveColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableProgramAccessLog.ActiveColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableProgramAccessLog.ActiveColumn) = value.Value
                Else
                    Me(Me.tableProgramAccessLog.ActiveColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsActiveNull() As Boolean
            Return Me.IsNull(Me.tableProgramAccessLog.ActiveColumn)
        End Function

        Public Sub SetActiveNull()
            Me(Me.tableProgramAccessLog.ActiveColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleHankeTyyppiDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleHankeTyyppiRow)

        Private columnID As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleHankeTyyppi"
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

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleHankeTyyppiRow
            Get
                Return CType(Me.Rows(index),YleHankeTyyppiRow)
            End Get
        End Property

        Public Overloads Sub AddYleHankeTyyppiRow(ByVal row As YleHankeTyyppiRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleHankeTyyppiRow() As YleHankeTyyppiRow
            Return CType(Me.NewRow,YleHankeTyyppiRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleHankeTyyppiDataTable = CType(MyBase.Clone,YleHankeTyyppiDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleHankeTyyppiDataTable()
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
            Return New YleHankeTyyppiRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleHankeTyyppiRow)
        End Function
    End Class

    Partial Public Class YleHankeTyyppiRow
        Inherits Global.System.Data.DataRow

        Private tableYleHankeTyyppi As YleHankeTyyppiDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleHankeTyyppi = CType(Me.Table,YleHankeTyyppiDataTable)
        End Sub

        Public Property ID() As String
            Get
                If Me.IsNull(Me.tableYleHankeTyyppi.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleHankeTyyppi.IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleHankeTyyppi.IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleHankeTyyppi.IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableYleHankeTyyppi.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableYleHankeTyyppi.IDColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class YleRakennusTyyppiDataTable
        Inherits Global.System.Data.TypedTableBase(Of YleRakennusTyyppiRow)

        Private columnID As Global.System.Data.DataColumn
        Private columnTunnus As Global.System.Data.DataColumn
        Private columnOtsikko As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "YleRakennusTyyppi"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property TunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTunnus
            End Get
        End Property

        Public ReadOnly Property OtsikkoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOtsikko
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As YleRakennusTyyppiRow
            Get
                Return CType(Me.Rows(index),YleRakennusTyyppiRow)
            End Get
        End Property

        Public Overloads Sub AddYleRakennusTyyppiRow(ByVal row As YleRakennusTyyppiRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewYleRakennusTyyppiRow() As YleRakennusTyyppiRow
            Return CType(Me.NewRow,YleRakennusTyyppiRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As YleRakennusTyyppiDataTable = CType(MyBase.Clone,YleRakennusTyyppiDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New YleRakennusTyyppiDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnTunnus = MyBase.Columns("Tunnus")
            Me.columnOtsikko = MyBase.Columns("Otsikko")
        End Sub

        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnTunnus = New Global.System.Data.DataColumn("Tunnus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTunnus)
            Me.columnOtsikko = New Global.System.Data.DataColumn("Otsikko", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOtsikko)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New YleRakennusTyyppiRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(YleRakennusTyyppiRow)
        End Function
    End Class

    Partial Public Class YleRakennusTyyppiRow
        Inherits Global.System.Data.DataRow

        Private tableYleRakennusTyyppi As YleRakennusTyyppiDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableYleRakennusTyyppi = CType(Me.Table,YleRakennusTyyppiDataTable)
        End Sub

        Public Property ID() As String
            Get
                If Me.IsNull(Me.tableYleRakennusTyyppi.IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleRakennusTyyppi.IDColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleRakennusTyyppi.IDColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleRakennusTyyppi.IDColumn) = value
                End If
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableYleRakennusTyyppi.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tableYleRakennusTyyppi.IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Tunnus() As String
            Get
                If Me.IsNull(Me.tableYleRakennusTyyppi.TunnusColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleRakennusTyyppi.TunnusColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableYleRakennusTyyppi.TunnusColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableYleRakennusTyyppi.TunnusColumn) = value
                End If
            End Set
        End Property

        Public Function IsTunnusNull() As Boolean
            Return Me.IsNull(Me.tableYleRakennusTyyppi.TunnusColumn)
        End Function

        Public Sub SetTunnusNull()
            Me(Me.tableYleRakennusTyyppi.TunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Otsikko() As Short
            Get
                If Me.IsNull(Me.tableYleRakennusTyyppi.OtsikkoColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableYleRakennusTyyppi.OtsikkoColumn),Short)
            End Get
            Set
                Me(Me.tableYleRakennusTyyppi.OtsikkoColumn) = value
            End Set
        End Property

        Public Property Otsikko_Nullable() As Global.System.Nullable(Of Short)
            Get
                If Me.IsNull(Me.tableYleRakennusTyyppi.OtsikkoColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableYleRakennusTyyppi.OtsikkoColumn),Short)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableYleRakennusTyyppi.OtsikkoColumn) = value.Value
                Else
                    Me(Me.tableYleRakennusTyyppi.OtsikkoColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsOtsikkoNull() As Boolean
            Return Me.IsNull(Me.tableYleRakennusTyyppi.OtsikkoColumn)
        End Function

        Public Sub SetOtsikkoNull()
            Me(Me.tableYleRakennusTyyppi.OtsikkoColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

End Class

Namespace dsOtherTableAdapters

    Partial Public Class YleHankeTyyppiTableAdapter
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
            tableMapping.DataSetTable = "YleHankeTyyppi"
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
            Me._commandCollection(0).CommandText = "SELECT * FROM YleHankeTyyppi ORDER BY ID"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsOther.YleHankeTyyppiDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetData() As dsOther.YleHankeTyyppiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As dsOther.YleHankeTyyppiDataTable = New dsOther.YleHankeTyyppiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Partial Public Class YleRakennusTyyppiTableAdapter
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
            tableMapping.DataSetTable = "YleRakennusTyyppi"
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
            Me._commandCollection(0).CommandText = "SELECT * FROM YleRakennusTyyppi ORDER BY ID"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT * FROM YleRakennusTyyppi WHERE (Otsikko <> 0) ORDER BY ID"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsOther.YleRakennusTyyppiDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetData() As dsOther.YleRakennusTyyppiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As dsOther.YleRakennusTyyppiDataTable = New dsOther.YleRakennusTyyppiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function FillByOnlyTitles(ByVal dataTable As dsOther.YleRakennusTyyppiDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetDataByOnlyTitles() As dsOther.YleRakennusTyyppiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Dim dataTable As dsOther.YleRakennusTyyppiDataTable = New dsOther.YleRakennusTyyppiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

End Namespace
