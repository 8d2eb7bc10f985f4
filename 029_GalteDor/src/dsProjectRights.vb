Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Typed data set of the user form's project group rights grid: one row per project group with the
''' login's right level (OikeusTaso) and the ID of its YleSAKayttajatProjektiRyhma row, both empty when the
''' login has no row for the group. TMPID numbers the rows for the grid.
''' </summary>
<Serializable()>
Partial Public Class dsProjectRights
    Inherits DataSet

    ''' <summary>
    ''' The single table instance; the constructor adds it to Tables, so this field, the
    ''' ProjectGroupRights property and the data set's Tables collection all refer to the same
    ''' object.
    ''' </summary>
    Private tableProjectGroupRights As ProjectGroupRightsDataTable

    Public Sub New()
        MyBase.New()
        DataSetName = "dsProjectRights"
        ' The table must exist before the property is read, and adding it to Tables makes it part
        ' of the data set for serialization and cloning.
        tableProjectGroupRights = New ProjectGroupRightsDataTable()
        Tables.Add(tableProjectGroupRights)
    End Sub

    Public ReadOnly Property ProjectGroupRights() As ProjectGroupRightsDataTable
        Get
            Return tableProjectGroupRights
        End Get
    End Property

    Public Class ProjectGroupRightsDataTable
        Inherits TypedTableBase(Of ProjectGroupRightsRow)

        Public Sub New()
            TableName = "ProjectGroupRights"
            ' TMPID is filled automatically from 1 upward in the order rows arrive, so the grid
            ' gets a key for every row. This holds even for groups where the login has no rights
            ' row and both right columns are DBNull.
            Dim loTmpID As DataColumn = Columns.Add("TMPID", GetType(Integer))
            loTmpID.AutoIncrement = True
            loTmpID.AutoIncrementSeed = 1
            Columns.Add("YleProjektiRyhma_ID", GetType(String))
            ' OikeusTaso and YleSAKayttajatProjektiRyhma_ID stay DBNull when the LEFT JOIN in Fill
            ' finds no rights row, or when FillWithoutUser selects only the group ID.
            Columns.Add("OikeusTaso", GetType(Short))
            Columns.Add("YleSAKayttajatProjektiRyhma_ID", GetType(Integer))
            PrimaryKey = New DataColumn() {loTmpID}
        End Sub

        Public ReadOnly Property YleProjektiRyhma_IDColumn() As DataColumn
            Get
                Return Columns("YleProjektiRyhma_ID")
            End Get
        End Property

        Public ReadOnly Property OikeusTasoColumn() As DataColumn
            Get
                Return Columns("OikeusTaso")
            End Get
        End Property

        ''' <summary>
        ''' DataTable.Clone and Copy call CreateInstance, so copies of this table keep the typed
        ''' class and its columns.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New ProjectGroupRightsDataTable()
        End Function

        ''' <summary>
        ''' Every row the table creates is a ProjectGroupRightsRow; GetRowType below tells the base
        ''' class the same type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ProjectGroupRightsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ProjectGroupRightsRow)
        End Function
    End Class

    Public Class ProjectGroupRightsRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so rows are made only through the table's NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

End Class

Namespace dsProjectRightsTableAdapters

    Partial Public Class ProjectGroupRightsTableAdapter
        Inherits System.ComponentModel.Component

        ''' <summary>
        ''' The default connection has no connection string, so callers must assign Connection
        ''' before calling Fill or FillWithoutUser.
        ''' </summary>
        Private prConnection As New SqlConnection

        Public Property Connection() As SqlConnection
            Get
                Return prConnection
            End Get
            Set(ByVal value As SqlConnection)
                prConnection = value
            End Set
        End Property

        ''' <summary>
        ''' Shared by both fill methods. SqlDataAdapter.Fill opens a closed connection and closes it
        ''' again, appends rows to those already in the table, and returns the number of rows added.
        ''' </summary>
        Private Function FillWith(ByVal dataTable As dsProjectRights.ProjectGroupRightsDataTable, ByVal loCommand As SqlCommand) As Integer
            loCommand.Connection = prConnection
            Using loAdapter As New SqlDataAdapter(loCommand)
                Return loAdapter.Fill(dataTable)
            End Using
        End Function

        ''' <summary>Every project group with the given login's rights.</summary>
        Public Function Fill(ByVal dataTable As dsProjectRights.ProjectGroupRightsDataTable, ByVal YleSAKayttajat_ID As String) As Integer
            ' The login filter sits in the ON clause, so every group is kept. For example, groups
            ' A and B with a rights row of level 2 only for B give (A, DBNull, DBNull) and (B, 2,
            ' that row's ID).
            Using loCommand As New SqlCommand("SELECT G.ID AS YleProjektiRyhma_ID, R.OikeusTaso, R.ID AS YleSAKayttajatProjektiRyhma_ID " &
                                              "FROM YleProjektiRyhma G LEFT OUTER JOIN YleSAKayttajatProjektiRyhma R " &
                                              "ON R.YleProjektiRyhma_ID = G.ID AND R.YleSAKayttajat_ID = @YleSAKayttajat_ID ORDER BY G.ID")
                loCommand.Parameters.AddWithValue("@YleSAKayttajat_ID", YleSAKayttajat_ID)
                Return FillWith(dataTable, loCommand)
            End Using
        End Function

        ''' <summary>Every project group, with no rights (a new login).</summary>
        Public Function FillWithoutUser(ByVal dataTable As dsProjectRights.ProjectGroupRightsDataTable) As Integer
            ' Only the group ID is selected, so both right columns are DBNull in every row.
            Using loCommand As New SqlCommand("SELECT ID AS YleProjektiRyhma_ID FROM YleProjektiRyhma ORDER BY ID")
                Return FillWith(dataTable, loCommand)
            End Using
        End Function
    End Class

End Namespace
