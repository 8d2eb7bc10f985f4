Option Strict Off
Option Explicit On
'The rest of the typed data set dsYle as the admin site (029) uses it: the working group rows of one letter row and
'the resource titles of one letter library (ctfEditWorkingGroup; standalone tables returned by their adapters'
'GetData queries), and the column-wise Add of a rule row (ctfRuleRows).

Imports System.Data
Imports System.Data.SqlClient

Partial Public Class dsYle

    Partial Public Class YleSaannostoriviDataTable
        ''' <summary>
        ''' ItemArray assigns by position, so the arguments have to follow the table's column order;
        ''' Rows.Add then puts the row into the table, where the table's constraints are checked.
        ''' </summary>
        Public Overloads Function AddYleSaannostoriviRow(ByVal ID As Integer, ByVal YleSaannosto_ID As Integer, ByVal Panoslaji As String, ByVal Panos As String,
                                                         ByVal Panosalaryhma As String, ByVal Koodi As String, ByVal Erittelykoodi As String, ByVal Littera As String,
                                                         ByVal Yksikko As String, ByVal Summaus As Short, ByVal JarjestysNro As Double, ByVal Luokka As String,
                                                         ByVal RakenneLuokka As String, ByVal RakenneKoodi As String) As YleSaannostoriviRow
            Dim row As YleSaannostoriviRow = CType(NewRow(), YleSaannostoriviRow)
            row.ItemArray = New Object() {ID, YleSaannosto_ID, Panoslaji, Panos, Panosalaryhma, Koodi, Erittelykoodi, Littera, Yksikko, Summaus, JarjestysNro, Luokka, RakenneLuokka, RakenneKoodi}
            Rows.Add(row)
            Return row
        End Function
    End Class

    ''' <summary>
    ''' A typed table built in code, not from a schema: the constructor defines the columns and the
    ''' primary key. The adapter's Fill maps the query's result columns to these by name.
    ''' </summary>
    Public Class YleWorkingGroupDataTable
        Inherits TypedTableBase(Of YleWorkingGroupRow)

        ''' <summary>
        ''' AddYleWorkingGroupRow fills ItemArray in exactly this column order, so a column added or
        ''' moved here has to be added or moved there too.
        ''' </summary>
        Public Sub New()
            TableName = "YleWorkingGroup"
            Columns.Add("YleWorkingGroup_ID", GetType(Guid))
            Columns.Add("YleLitteraRivi_ID", GetType(Integer))
            Columns.Add("YleResourceTitle_ID", GetType(Guid))
            Columns.Add("Amount", GetType(Integer))
            Columns.Add("ParticipantPercent", GetType(Double))
            Columns.Add("WorkingConsumption", GetType(Double))
            Columns.Add("Unit", GetType(String))
            ' The key column must be unique and may not be null, so Rows.Add of a duplicate Guid
            ' throws. A Fill that returns a key already in the table updates that row instead of
            ' adding a second one.
            PrimaryKey = New DataColumn() {Columns("YleWorkingGroup_ID")}
        End Sub

        ''' <summary>
        ''' Only the key column has a typed column accessor; code reaches the other columns by name.
        ''' </summary>
        Public ReadOnly Property YleWorkingGroup_IDColumn() As DataColumn
            Get
                Return Columns("YleWorkingGroup_ID")
            End Get
        End Property

        ''' <summary>
        ''' Values go in column order, with Unit seventh; if the Guid is already in the table,
        ''' Rows.Add throws and the row is not added.
        ''' </summary>
        Public Function AddYleWorkingGroupRow(ByVal YleWorkingGroup_ID As Guid, ByVal YleLitteraRivi_ID As Integer, ByVal YleResourceTitle_ID As Guid,
                                              ByVal Amount As Integer, ByVal ParticipantPercent As Double, ByVal WorkingConsumption As Double,
                                              ByVal Unit As String) As YleWorkingGroupRow
            Dim row As YleWorkingGroupRow = CType(NewRow(), YleWorkingGroupRow)
            row.ItemArray = New Object() {YleWorkingGroup_ID, YleLitteraRivi_ID, YleResourceTitle_ID, Amount, ParticipantPercent, WorkingConsumption, Unit}
            Rows.Add(row)
            Return row
        End Function

        ''' <summary>
        ''' Clone and Copy create the new table through this, so their copies are still
        ''' YleWorkingGroupDataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New YleWorkingGroupDataTable()
        End Function

        ''' <summary>
        ''' NewRow and Fill create rows through this, which is why the cast of NewRow() to
        ''' YleWorkingGroupRow holds.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New YleWorkingGroupRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table the row type, so arrays of rows that the table builds are
        ''' YleWorkingGroupRow arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(YleWorkingGroupRow)
        End Function
    End Class

    ''' <summary>
    ''' Each getter casts the stored value. Amount, ParticipantPercent and WorkingConsumption have
    ''' no null check, so reading them throws when the column holds DBNull. Only YleResourceTitle_ID
    ''' has an IsNull test, and only Unit maps null to a value.
    ''' </summary>
    Public Class YleWorkingGroupRow
        Inherits DataRow

        ''' <summary>
        ''' Rows are created only by the table through NewRowFromBuilder; other code calls NewRow or
        ''' AddYleWorkingGroupRow.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property YleWorkingGroup_ID() As Guid
            Get
                Return CType(Me("YleWorkingGroup_ID"), Guid)
            End Get
            Set(ByVal value As Guid)
                Me("YleWorkingGroup_ID") = value
            End Set
        End Property

        ''' <summary>
        ''' This column may hold DBNull; call IsYleResourceTitle_IDNull first, or the cast to Guid
        ''' throws.
        ''' </summary>
        Public Property YleResourceTitle_ID() As Guid
            Get
                Return CType(Me("YleResourceTitle_ID"), Guid)
            End Get
            Set(ByVal value As Guid)
                Me("YleResourceTitle_ID") = value
            End Set
        End Property

        Public Function IsYleResourceTitle_IDNull() As Boolean
            Return IsNull("YleResourceTitle_ID")
        End Function

        Public Sub SetYleResourceTitle_IDNull()
            Me("YleResourceTitle_ID") = DBNull.Value
        End Sub

        Public Property Amount() As Integer
            Get
                Return CType(Me("Amount"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Amount") = value
            End Set
        End Property

        Public Property ParticipantPercent() As Double
            Get
                Return CType(Me("ParticipantPercent"), Double)
            End Get
            Set(ByVal value As Double)
                Me("ParticipantPercent") = value
            End Set
        End Property

        Public Property WorkingConsumption() As Double
            Get
                Return CType(Me("WorkingConsumption"), Double)
            End Get
            Set(ByVal value As Double)
                Me("WorkingConsumption") = value
            End Set
        End Property

        Public Property Unit() As String
            Get
                ' A null Unit reads as "", so null and "" look the same to callers even though the
                ' table stores them differently.
                Return If(IsNull("Unit"), "", CType(Me("Unit"), String))
            End Get
            Set(ByVal value As String)
                Me("Unit") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A table with no columns of its own: Fill adds YleResourceTitle_ID, Code and
    ''' YleLitteraNimikkeisto_ID from the query. Its rows are plain DataRows, and it has no primary
    ''' key.
    ''' </summary>
    Public Class YleResourceTitleDataTable
        Inherits DataTable

        Public Sub New()
            TableName = "YleResourceTitle"
        End Sub

        Protected Overrides Function CreateInstance() As DataTable
            Return New YleResourceTitleDataTable()
        End Function
    End Class

End Class

Namespace dsYleTableAdapters

    ''' <summary>The working group rows of one letter row (YleLitteraRivi).</summary>
    Partial Public Class YleWorkingGroupTableAdapter
        Inherits Global.System.ComponentModel.Component

        ''' <summary>
        ''' Must be set before GetDataByYleLittera is called. The adapter neither creates nor
        ''' disposes it; Fill opens a closed connection and closes it again, and leaves an open one
        ''' open.
        ''' </summary>
        Public Property Connection() As SqlConnection

        ''' <summary>
        ''' Each call returns a new table; when the letter row has no working groups, the table is
        ''' empty but still has its columns.
        ''' </summary>
        Public Function GetDataByYleLittera(ByVal YleLitteraRivi_ID As Integer) As dsYle.YleWorkingGroupDataTable
            Dim dataTable As New dsYle.YleWorkingGroupDataTable()
            Using command As New SqlCommand("SELECT YleWorkingGroup_ID, YleLitteraRivi_ID, YleResourceTitle_ID, Amount, ParticipantPercent, WorkingConsumption, Unit " &
                                            "FROM YleWorkingGroup WHERE YleLitteraRivi_ID = @YleLitteraRivi_ID", Connection)
                ' AddWithValue derives the SQL type from the Integer argument, so the parameter is
                ' sent as int.
                command.Parameters.AddWithValue("@YleLitteraRivi_ID", YleLitteraRivi_ID)
                Using adapter As New SqlDataAdapter(command)
                    adapter.Fill(dataTable)
                End Using
            End Using
            Return dataTable
        End Function
    End Class

    ''' <summary>The resource titles of one letter library (YleLitteraNimikkeisto), ordered by code.</summary>
    Partial Public Class YleResourceTitleTableAdapter
        Inherits Global.System.ComponentModel.Component

        ''' <summary>
        ''' Set before use, as on the working group adapter.
        ''' </summary>
        Public Property Connection() As SqlConnection

        ''' <summary>
        ''' Rows come back ordered by Code; the columns exist only after Fill, even when no rows
        ''' match.
        ''' </summary>
        Public Function GetDataByYleLitteraNimikkeisto(ByVal YleLitteraNimikkeisto_ID As Integer) As dsYle.YleResourceTitleDataTable
            Dim dataTable As New dsYle.YleResourceTitleDataTable()
            Using command As New SqlCommand("SELECT YleResourceTitle_ID, Code, YleLitteraNimikkeisto_ID FROM YleResourceTitle " &
                                            "WHERE YleLitteraNimikkeisto_ID = @YleLitteraNimikkeisto_ID ORDER BY Code", Connection)
                command.Parameters.AddWithValue("@YleLitteraNimikkeisto_ID", YleLitteraNimikkeisto_ID)
                Using adapter As New SqlDataAdapter(command)
                    adapter.Fill(dataTable)
                End Using
            End Using
            Return dataTable
        End Function
    End Class

End Namespace
