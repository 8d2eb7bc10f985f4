Option Strict Off
Option Explicit On
'Typed data set dsZalrorio in the generated style of System.Data.Design.TypedDataSetGenerator: the tables, columns and
'adapter queries that the code of this part calls.

Partial Public Class dsZalrorio
    Inherits Global.System.Data.DataSet

    Private tableZalrorioWorkingGroup As ZalrorioWorkingGroupDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsZalrorio"
        Me.tableZalrorioWorkingGroup = New ZalrorioWorkingGroupDataTable()
        MyBase.Tables.Add(Me.tableZalrorioWorkingGroup)
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ZalrorioWorkingGroup() As ZalrorioWorkingGroupDataTable
        Get
            Return Me.tableZalrorioWorkingGroup
        End Get
    End Property

    Partial Public Class ZalrorioWorkingGroupDataTable
        Inherits Global.System.Data.TypedTableBase(Of ZalrorioWorkingGroupRow)

        Private columnZalrorioWorkingGroup_ID As Global.System.Data.DataColumn
        Private columnZalrorioLitterarivi_ID As Global.System.Data.DataColumn
        Private columnZalrorioResourceTitle_ID As Global.System.Data.DataColumn
        Private columnAmount As Global.System.Data.DataColumn
        Private columnParticipantPercent As Global.System.Data.DataColumn
        Private columnWorkingConsumption As Global.System.Data.DataColumn
        Private columnUnit As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "ZalrorioWorkingGroup"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property ZalrorioWorkingGroup_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnZalrorioWorkingGroup_ID
            End Get
        End Property

        Public ReadOnly Property ZalrorioLitterarivi_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnZalrorioLitterarivi_ID
            End Get
        End Property

        Public ReadOnly Property ZalrorioResourceTitle_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnZalrorioResourceTitle_ID
            End Get
        End Property

        Public ReadOnly Property AmountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property

        Public ReadOnly Property ParticipantPercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnParticipantPercent
            End Get
        End Property

        Public ReadOnly Property WorkingConsumptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWorkingConsumption
            End Get
        End Property

        Public ReadOnly Property UnitColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnit
            End Get
        End Property

        <Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As ZalrorioWorkingGroupRow
            Get
                Return CType(Me.Rows(index),ZalrorioWorkingGroupRow)
            End Get
        End Property

        Public Overloads Sub AddZalrorioWorkingGroupRow(ByVal row As ZalrorioWorkingGroupRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewZalrorioWorkingGroupRow() As ZalrorioWorkingGroupRow
            Return CType(Me.NewRow,ZalrorioWorkingGroupRow)
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ZalrorioWorkingGroupDataTable = CType(MyBase.Clone,ZalrorioWorkingGroupDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ZalrorioWorkingGroupDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnZalrorioWorkingGroup_ID = MyBase.Columns("ZalrorioWorkingGroup_ID")
            Me.columnZalrorioLitterarivi_ID = MyBase.Columns("ZalrorioLitterarivi_ID")
            Me.columnZalrorioResourceTitle_ID = MyBase.Columns("ZalrorioResourceTitle_ID")
            Me.columnAmount = MyBase.Columns("Amount")
            Me.columnParticipantPercent = MyBase.Columns("ParticipantPercent")
            Me.columnWorkingConsumption = MyBase.Columns("WorkingConsumption")
            Me.columnUnit = MyBase.Columns("Unit")
        End Sub

        Private Sub InitClass()
            Me.columnZalrorioWorkingGroup_ID = New Global.System.Data.DataColumn("ZalrorioWorkingGroup_ID", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnZalrorioWorkingGroup_ID)
            Me.columnZalrorioLitterarivi_ID = New Global.System.Data.DataColumn("ZalrorioLitterarivi_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnZalrorioLitterarivi_ID)
            Me.columnZalrorioResourceTitle_ID = New Global.System.Data.DataColumn("ZalrorioResourceTitle_ID", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnZalrorioResourceTitle_ID)
            Me.columnAmount = New Global.System.Data.DataColumn("Amount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAmount)
            Me.columnParticipantPercent = New Global.System.Data.DataColumn("ParticipantPercent", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnParticipantPercent)
            Me.columnWorkingConsumption = New Global.System.Data.DataColumn("WorkingConsumption", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWorkingConsumption)
            Me.columnUnit = New Global.System.Data.DataColumn("Unit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnit)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnZalrorioWorkingGroup_ID}, true))
            Me.columnZalrorioWorkingGroup_ID.AllowDBNull = false
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ZalrorioWorkingGroupRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ZalrorioWorkingGroupRow)
        End Function
    End Class

    Partial Public Class ZalrorioWorkingGroupRow
        Inherits Global.System.Data.DataRow

        Private tableZalrorioWorkingGroup As ZalrorioWorkingGroupDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableZalrorioWorkingGroup = CType(Me.Table,ZalrorioWorkingGroupDataTable)
        End Sub

        Public Property ZalrorioWorkingGroup_ID() As Global.System.Guid
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn) Then
                    Return Global.System.Guid.Empty
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn),Global.System.Guid)
            End Get
            Set
                Me(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn) = value
            End Set
        End Property

        Public Property ZalrorioWorkingGroup_ID_Nullable() As Global.System.Nullable(Of Global.System.Guid)
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn),Global.System.Guid)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn) = value.Value
                Else
                    Me(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsZalrorioWorkingGroup_IDNull() As Boolean
            Return Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn)
        End Function

        Public Sub SetZalrorioWorkingGroup_IDNull()
            Me(Me.tableZalrorioWorkingGroup.ZalrorioWorkingGroup_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ZalrorioLitterarivi_ID() As Integer
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn),Integer)
            End Get
            Set
                Me(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn) = value
            End Set
        End Property

        Public Property ZalrorioLitterarivi_ID_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn) = value.Value
                Else
                    Me(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsZalrorioLitterarivi_IDNull() As Boolean
            Return Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn)
        End Function

        Public Sub SetZalrorioLitterarivi_IDNull()
            Me(Me.tableZalrorioWorkingGroup.ZalrorioLitterarivi_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ZalrorioResourceTitle_ID() As Global.System.Guid
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn) Then
                    Return Global.System.Guid.Empty
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn),Global.System.Guid)
            End Get
            Set
                Me(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn) = value
            End Set
        End Property

        Public Property ZalrorioResourceTitle_ID_Nullable() As Global.System.Nullable(Of Global.System.Guid)
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn),Global.System.Guid)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn) = value.Value
                Else
                    Me(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsZalrorioResourceTitle_IDNull() As Boolean
            Return Me.IsNull(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn)
        End Function

        Public Sub SetZalrorioResourceTitle_IDNull()
            Me(Me.tableZalrorioWorkingGroup.ZalrorioResourceTitle_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Amount() As Integer
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.AmountColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.AmountColumn),Integer)
            End Get
            Set
                Me(Me.tableZalrorioWorkingGroup.AmountColumn) = value
            End Set
        End Property

        Public Property Amount_Nullable() As Global.System.Nullable(Of Integer)
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.AmountColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.AmountColumn),Integer)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableZalrorioWorkingGroup.AmountColumn) = value.Value
                Else
                    Me(Me.tableZalrorioWorkingGroup.AmountColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsAmountNull() As Boolean
            Return Me.IsNull(Me.tableZalrorioWorkingGroup.AmountColumn)
        End Function

        Public Sub SetAmountNull()
            Me(Me.tableZalrorioWorkingGroup.AmountColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ParticipantPercent() As Double
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn),Double)
            End Get
            Set
                Me(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn) = value
            End Set
        End Property

        Public Property ParticipantPercent_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn) = value.Value
                Else
                    Me(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsParticipantPercentNull() As Boolean
            Return Me.IsNull(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn)
        End Function

        Public Sub SetParticipantPercentNull()
            Me(Me.tableZalrorioWorkingGroup.ParticipantPercentColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property WorkingConsumption() As Double
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn) Then
                    Return 0
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn),Double)
            End Get
            Set
                Me(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn) = value
            End Set
        End Property

        Public Property WorkingConsumption_Nullable() As Global.System.Nullable(Of Double)
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn),Double)
            End Get
            Set
                If value.HasValue Then
                    Me(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn) = value.Value
                Else
                    Me(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn) = Global.System.Convert.DBNull
                End If
            End Set
        End Property

        Public Function IsWorkingConsumptionNull() As Boolean
            Return Me.IsNull(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn)
        End Function

        Public Sub SetWorkingConsumptionNull()
            Me(Me.tableZalrorioWorkingGroup.WorkingConsumptionColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Unit() As String
            Get
                If Me.IsNull(Me.tableZalrorioWorkingGroup.UnitColumn) Then
                    Return Nothing
                End If
                Return CType(Me(Me.tableZalrorioWorkingGroup.UnitColumn),String)
            End Get
            Set
                If value Is Nothing Then
                    Me(Me.tableZalrorioWorkingGroup.UnitColumn) = Global.System.Convert.DBNull
                Else
                    Me(Me.tableZalrorioWorkingGroup.UnitColumn) = value
                End If
            End Set
        End Property

        Public Function IsUnitNull() As Boolean
            Return Me.IsNull(Me.tableZalrorioWorkingGroup.UnitColumn)
        End Function

        Public Sub SetUnitNull()
            Me(Me.tableZalrorioWorkingGroup.UnitColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

End Class

