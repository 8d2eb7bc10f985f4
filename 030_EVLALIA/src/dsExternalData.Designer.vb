' Typed data set dsExternalData (generated-style, as the data set designer writes it): the tables, rows and
' row change events its table adapters and callers use.

Partial Public Class dsExternalData
    Inherits Global.System.Data.DataSet

    Private tableExternalData As ExternalDataDataTable

    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub

    Public ReadOnly Property ExternalData() As ExternalDataDataTable
        Get
            Return Me.tableExternalData
        End Get
    End Property

    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As dsExternalData = CType(MyBase.Clone, dsExternalData)
        cln.InitVars
        Return cln
    End Function

    Friend Sub InitVars()
        Me.tableExternalData = CType(MyBase.Tables("ExternalData"), ExternalDataDataTable)
        If (Not (Me.tableExternalData) Is Nothing) Then
            Me.tableExternalData.InitVars
        End If
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "dsExternalData"
        Me.Namespace = "http://tempuri.org/dsExternalData.xsd"
        Me.EnforceConstraints = true
        Me.tableExternalData = New ExternalDataDataTable()
        MyBase.Tables.Add(Me.tableExternalData)
    End Sub

    Public Delegate Sub ExternalDataRowChangeEventHandler(ByVal sender As Object, ByVal e As ExternalDataRowChangeEvent)

    Partial Public Class ExternalDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of ExternalDataRow)

        Private columnName As Global.System.Data.DataColumn
        Private columnSource As Global.System.Data.DataColumn
        Private columnUser As Global.System.Data.DataColumn
        Private columnCreationTime As Global.System.Data.DataColumn
        Private columnData As Global.System.Data.DataColumn
        Private columnPropertySet_ID As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "ExternalData"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property

        Public ReadOnly Property SourceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSource
            End Get
        End Property

        Public ReadOnly Property UserColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser
            End Get
        End Property

        Public ReadOnly Property CreationTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCreationTime
            End Get
        End Property

        Public ReadOnly Property DataColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnData
            End Get
        End Property

        Public ReadOnly Property PropertySet_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPropertySet_ID
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As ExternalDataRow
            Get
                Return CType(Me.Rows(index), ExternalDataRow)
            End Get
        End Property

        Public Event ExternalDataRowChanging As ExternalDataRowChangeEventHandler
        Public Event ExternalDataRowChanged As ExternalDataRowChangeEventHandler
        Public Event ExternalDataRowDeleting As ExternalDataRowChangeEventHandler
        Public Event ExternalDataRowDeleted As ExternalDataRowChangeEventHandler

        Public Overloads Sub AddExternalDataRow(ByVal row As ExternalDataRow)
            Me.Rows.Add(row)
        End Sub

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ExternalDataDataTable = CType(MyBase.Clone, ExternalDataDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ExternalDataDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnName = MyBase.Columns("Name")
            Me.columnSource = MyBase.Columns("Source")
            Me.columnUser = MyBase.Columns("User")
            Me.columnCreationTime = MyBase.Columns("CreationTime")
            Me.columnData = MyBase.Columns("Data")
            Me.columnPropertySet_ID = MyBase.Columns("PropertySet_ID")
        End Sub

        Private Sub InitClass()
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnName.AllowDBNull = false
            Me.columnSource = New Global.System.Data.DataColumn("Source", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSource)
            Me.columnUser = New Global.System.Data.DataColumn("User", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser)
            Me.columnCreationTime = New Global.System.Data.DataColumn("CreationTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCreationTime)
            Me.columnData = New Global.System.Data.DataColumn("Data", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnData)
            Me.columnPropertySet_ID = New Global.System.Data.DataColumn("PropertySet_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPropertySet_ID)
            Me.columnPropertySet_ID.AllowDBNull = false
        End Sub

        Public Function NewExternalDataRow() As ExternalDataRow
            Return CType(Me.NewRow, ExternalDataRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ExternalDataRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ExternalDataRow)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ExternalDataRowChanged(Me, New ExternalDataRowChangeEvent(CType(e.Row, ExternalDataRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ExternalDataRowChanging(Me, New ExternalDataRowChangeEvent(CType(e.Row, ExternalDataRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ExternalDataRowDeleted(Me, New ExternalDataRowChangeEvent(CType(e.Row, ExternalDataRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent ExternalDataRowDeleting(Me, New ExternalDataRowChangeEvent(CType(e.Row, ExternalDataRow), e.Action))
        End Sub

        Public Sub RemoveExternalDataRow(ByVal row As ExternalDataRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    Partial Public Class ExternalDataRow
        Inherits Global.System.Data.DataRow

        Private tableExternalData As ExternalDataDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableExternalData = CType(Me.Table, ExternalDataDataTable)
        End Sub

        Public Property Name() As String
            Get
                Return CType(Me(Me.tableExternalData.NameColumn), String)
            End Get
            Set
                Me(Me.tableExternalData.NameColumn) = value
            End Set
        End Property

        Public Property Source() As String
            Get
                Try
                    Return CType(Me(Me.tableExternalData.SourceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Source' in table 'ExternalData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableExternalData.SourceColumn) = value
            End Set
        End Property

        Public Property User() As String
            Get
                Try
                    Return CType(Me(Me.tableExternalData.UserColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'User' in table 'ExternalData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableExternalData.UserColumn) = value
            End Set
        End Property

        Public Property CreationTime() As Date
            Get
                Try
                    Return CType(Me(Me.tableExternalData.CreationTimeColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CreationTime' in table 'ExternalData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableExternalData.CreationTimeColumn) = value
            End Set
        End Property

        Public Property Data() As String
            Get
                Try
                    Return CType(Me(Me.tableExternalData.DataColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Data' in table 'ExternalData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableExternalData.DataColumn) = value
            End Set
        End Property

        Public Property PropertySet_ID() As Integer
            Get
                Return CType(Me(Me.tableExternalData.PropertySet_IDColumn), Integer)
            End Get
            Set
                Me(Me.tableExternalData.PropertySet_IDColumn) = value
            End Set
        End Property

        Public Function IsSourceNull() As Boolean
            Return Me.IsNull(Me.tableExternalData.SourceColumn)
        End Function

        Public Sub SetSourceNull()
            Me(Me.tableExternalData.SourceColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsUserNull() As Boolean
            Return Me.IsNull(Me.tableExternalData.UserColumn)
        End Function

        Public Sub SetUserNull()
            Me(Me.tableExternalData.UserColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsCreationTimeNull() As Boolean
            Return Me.IsNull(Me.tableExternalData.CreationTimeColumn)
        End Function

        Public Sub SetCreationTimeNull()
            Me(Me.tableExternalData.CreationTimeColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsDataNull() As Boolean
            Return Me.IsNull(Me.tableExternalData.DataColumn)
        End Function

        Public Sub SetDataNull()
            Me(Me.tableExternalData.DataColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Public Class ExternalDataRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As ExternalDataRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As ExternalDataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As ExternalDataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
