Option Strict Off
Option Explicit On

Imports System.Data

''' <summary>
''' Typed data set of the server logins and database users listed by SBWebUser.ReturnSQLServerLogins:
''' one Logins row per login or Windows group, and a LoginGroupLink row for each member of a group
''' (Login_ID the member's row, Group_ID the group's row). Filled in code, it has no table adapter.
''' </summary>
<Serializable()>
Partial Public Class dsLogins
    Inherits DataSet

    ''' <summary>
    ''' Both tables are created once in the constructor. The properties below return these same
    ''' instances.
    ''' </summary>
    Private tableLogins As LoginsDataTable
    Private tableLoginGroupLink As LoginGroupLinkDataTable

    Public Sub New()
        MyBase.New()
        DataSetName = "dsLogins"
        tableLogins = New LoginsDataTable()
        Tables.Add(tableLogins)
        tableLoginGroupLink = New LoginGroupLinkDataTable()
        Tables.Add(tableLoginGroupLink)
        ' The relation links Logins.ID as parent to LoginGroupLink.Group_ID as child. Because
        ' createConstraints is False, no unique or foreign key constraint is added, so a link row
        ' may name a Group_ID that has no Logins row. Login_ID is not part of any relation.
        Relations.Add(New DataRelation("Logins_LoginGroupLink", tableLogins.IDColumn, tableLoginGroupLink.Group_IDColumn, False))
    End Sub

    Public ReadOnly Property Logins() As LoginsDataTable
        Get
            Return tableLogins
        End Get
    End Property

    Public ReadOnly Property LoginGroupLink() As LoginGroupLinkDataTable
        Get
            Return tableLoginGroupLink
        End Get
    End Property

    Public Class LoginsDataTable
        Inherits TypedTableBase(Of LoginsRow)

        Public Sub New()
            TableName = "Logins"
            ' The columns are added in this order, and AddLoginsRow fills them by position through
            ' ItemArray. Reordering or inserting a column here without changing that method would
            ' put its values in the wrong columns.
            Columns.Add("ID", GetType(Guid))
            Columns.Add("Login", GetType(String))
            Columns.Add("Name", GetType(String))
            Columns.Add("Type", GetType(Short))
            Columns.Add("IsUserInDB", GetType(Boolean))
            Columns.Add("IsGalteDoristrator", GetType(Boolean))
            Columns.Add("IsTCMItemTemplateListAdmin", GetType(Boolean))
            Columns.Add("IsTCMRestrictedUser", GetType(Boolean))
            Columns.Add("HasOwnProjectRights", GetType(Boolean))
            Columns.Add("IsTCMProductionUser", GetType(Boolean))
            Columns.Add("IsTCMBrowserUser", GetType(Boolean))
            ' Making ID the primary key makes it unique and non-null. Adding a second row with the
            ' same Guid throws a ConstraintException, and FindByID depends on this key.
            PrimaryKey = New DataColumn() {Columns("ID")}
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Columns("ID")
            End Get
        End Property

        ''' <summary>
        ''' This returns the row at that position in the table. An index out of range throws instead
        ''' of returning Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As LoginsRow
            Get
                Return CType(Rows(index), LoginsRow)
            End Get
        End Property

        ''' <summary>
        ''' The arguments are written in the column order of the constructor, and Rows.Add raises an
        ''' exception when ID is already present.
        ''' </summary>
        Public Function AddLoginsRow(ByVal ID As Guid, ByVal Login As String, ByVal Name As String, ByVal Type As Short,
                                     ByVal IsUserInDB As Boolean, ByVal IsGalteDoristrator As Boolean, ByVal IsTCMItemTemplateListAdmin As Boolean,
                                     ByVal IsTCMRestrictedUser As Boolean, ByVal HasOwnProjectRights As Boolean,
                                     ByVal IsTCMProductionUser As Boolean, ByVal IsTCMBrowserUser As Boolean) As LoginsRow
            Dim row As LoginsRow = CType(NewRow(), LoginsRow)
            row.ItemArray = New Object() {ID, Login, Name, Type, IsUserInDB, IsGalteDoristrator, IsTCMItemTemplateListAdmin,
                                          IsTCMRestrictedUser, HasOwnProjectRights, IsTCMProductionUser, IsTCMBrowserUser}
            Rows.Add(row)
            Return row
        End Function

        ''' <summary>
        ''' Rows.Find uses the primary key on ID and returns Nothing when no row has that Guid.
        ''' </summary>
        Public Function FindByID(ByVal ID As Guid) As LoginsRow
            Return CType(Rows.Find(New Object() {ID}), LoginsRow)
        End Function

        ''' <summary>
        ''' DataTable.Clone and Copy call CreateInstance, so a copy of this table is again a
        ''' LoginsDataTable with the same columns.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New LoginsDataTable()
        End Function

        ''' <summary>
        ''' This override makes NewRow produce a LoginsRow. The CType in AddLoginsRow and the Item
        ''' property both depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LoginsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(LoginsRow)
        End Function
    End Class

    Public Class LoginGroupLinkDataTable
        Inherits TypedTableBase(Of LoginGroupLinkRow)

        ''' <summary>
        ''' This table has no primary key, so the same member and group pair can be added more than
        ''' once.
        ''' </summary>
        Public Sub New()
            TableName = "LoginGroupLink"
            Columns.Add("Login_ID", GetType(Guid))
            Columns.Add("Group_ID", GetType(Guid))
        End Sub

        Public ReadOnly Property Group_IDColumn() As DataColumn
            Get
                Return Columns("Group_ID")
            End Get
        End Property

        ''' <summary>The group is given as its Logins row, whose ID becomes Group_ID.</summary>
        Public Function AddLoginGroupLinkRow(ByVal Login_ID As Guid, ByVal parentLoginsRowByLogins_LoginGroupLink As LoginsRow) As LoginGroupLinkRow
            Dim row As LoginGroupLinkRow = CType(NewRow(), LoginGroupLinkRow)
            ' Group_ID is taken from the given parent row's ID. Passing Nothing as the parent
            ' throws a NullReferenceException.
            row.ItemArray = New Object() {Login_ID, parentLoginsRowByLogins_LoginGroupLink.ID}
            Rows.Add(row)
            Return row
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New LoginGroupLinkDataTable()
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LoginGroupLinkRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(LoginGroupLinkRow)
        End Function
    End Class

    Public Class LoginsRow
        Inherits DataRow

        ''' <summary>The values of the Type column.</summary>
        Public Enum enuType As Short
            ''' <summary>
            ''' These are the values stored in the Type column: 0 for a Windows user, 1 for a
            ''' Windows group, and 2 for a SQL Server login.
            ''' </summary>
            NTUser = 0
            NTGroup = 1
            SqlLogin = 2
        End Enum

        ''' <summary>
        ''' The constructor is Friend, so rows outside this assembly are created only through the
        ''' table's NewRow.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property ID() As Guid
            Get
                ' The getters cast the stored value directly. A column that still holds DBNull,
                ' such as one in a row made by NewRow and never filled, throws an
                ' InvalidCastException when read.
                Return CType(Me("ID"), Guid)
            End Get
            Set(ByVal value As Guid)
                Me("ID") = value
            End Set
        End Property

        Public Property Login() As String
            Get
                Return CType(Me("Login"), String)
            End Get
            Set(ByVal value As String)
                Me("Login") = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CType(Me("Name"), String)
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property

        Public Property Type() As Short
            Get
                ' Type is returned as the raw Short. Compare it against enuType, because values
                ' outside 0 to 2 are not rejected on the way in.
                Return CType(Me("Type"), Short)
            End Get
            Set(ByVal value As Short)
                Me("Type") = value
            End Set
        End Property

        Public Property IsUserInDB() As Boolean
            Get
                Return CType(Me("IsUserInDB"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsUserInDB") = value
            End Set
        End Property

        Public Property IsGalteDoristrator() As Boolean
            Get
                Return CType(Me("IsGalteDoristrator"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsGalteDoristrator") = value
            End Set
        End Property

        Public Property IsTCMItemTemplateListAdmin() As Boolean
            Get
                Return CType(Me("IsTCMItemTemplateListAdmin"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsTCMItemTemplateListAdmin") = value
            End Set
        End Property

        Public Property IsTCMRestrictedUser() As Boolean
            Get
                Return CType(Me("IsTCMRestrictedUser"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsTCMRestrictedUser") = value
            End Set
        End Property

        Public Property HasOwnProjectRights() As Boolean
            Get
                Return CType(Me("HasOwnProjectRights"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("HasOwnProjectRights") = value
            End Set
        End Property

        Public Property IsTCMProductionUser() As Boolean
            Get
                Return CType(Me("IsTCMProductionUser"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsTCMProductionUser") = value
            End Set
        End Property

        Public Property IsTCMBrowserUser() As Boolean
            Get
                Return CType(Me("IsTCMBrowserUser"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsTCMBrowserUser") = value
            End Set
        End Property
    End Class

    Public Class LoginGroupLinkRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Login_ID() As Guid
            Get
                ' Login_ID names the member's Logins row. Nothing ties it to an existing row, so
                ' FindByID may return Nothing for it.
                Return CType(Me("Login_ID"), Guid)
            End Get
            Set(ByVal value As Guid)
                Me("Login_ID") = value
            End Set
        End Property

        Public Property Group_ID() As Guid
            Get
                ' Group_ID is the child column of the Logins_LoginGroupLink relation. The group's
                ' row can be reached by passing it to FindByID.
                Return CType(Me("Group_ID"), Guid)
            End Get
            Set(ByVal value As Guid)
                Me("Group_ID") = value
            End Set
        End Property
    End Class

End Class
