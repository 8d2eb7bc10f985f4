' The rest of the typed data set dsScheduleTask: the data set body, the row classes and the row change
' events that the table classes in the other dsScheduleTask pieces name (generated-style, as the designer writes them).

Partial Public Class dsScheduleTask
    Inherits Global.System.Data.DataSet

    Private tableLitterarivi As LitterariviDataTable
    Private tableProjektiLitteraNimikkeisto As ProjektiLitteraNimikkeistoDataTable
    Private tableLitteraConnect As LitteraConnectDataTable
    Private tableLitteraWorkingGroup As LitteraWorkingGroupDataTable
    Private tablePlannerLockedData As PlannerLockedDataDataTable
    Private tableResourceTitle As ResourceTitleDataTable
    Private tableProjekti As ProjektiDataTable

    Partial Public Class LitterariviDataTable
        Inherits Global.System.Data.TypedTableBase(Of LitterariviRow)

        Public Sub New()
            MyBase.New
            Me.TableName = "Litterarivi"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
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

        Public ReadOnly Property SeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSelite
            End Get
        End Property

        Public ReadOnly Property YksikkoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnYksikko
            End Get
        End Property

        Public ReadOnly Property MuistioColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMuistio
            End Get
        End Property

        Public ReadOnly Property LetterQuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLetterQuantity
            End Get
        End Property

        Public ReadOnly Property DurationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDuration
            End Get
        End Property

        Public ReadOnly Property KapasiteettiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKapasiteetti
            End Get
        End Property

        Public ReadOnly Property MaaraColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaara
            End Get
        End Property

        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property

        Public ReadOnly Property EndDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEndDate
            End Get
        End Property

        Public ReadOnly Property ExternalLockColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExternalLock
            End Get
        End Property

        Public ReadOnly Property WorkingConsumptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWorkingConsumption
            End Get
        End Property

        Public ReadOnly Property CreateTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCreateTime
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As LitterariviRow
            Get
                Return CType(Me.Rows(index), LitterariviRow)
            End Get
        End Property

    End Class

    Partial Public Class LitteraConnectDataTable
        Inherits Global.System.Data.TypedTableBase(Of LitteraConnectRow)

        Public Sub New()
            MyBase.New
            Me.TableName = "LitteraConnect"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property Sijainti_TunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSijainti_Tunnus
            End Get
        End Property

        Public ReadOnly Property Tila_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTila_ID
            End Get
        End Property

        Public ReadOnly Property Rakenne_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakenne_ID
            End Get
        End Property

        Public ReadOnly Property Maararivi_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaararivi_ID
            End Get
        End Property

        Public ReadOnly Property Alakohde_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAlakohde_ID
            End Get
        End Property

        Public ReadOnly Property KoodiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKoodi
            End Get
        End Property

        Public ReadOnly Property OsakoodiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOsakoodi
            End Get
        End Property

        Public ReadOnly Property SummaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSumma
            End Get
        End Property

        Public ReadOnly Property RTKoodiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRTKoodi
            End Get
        End Property

        Public ReadOnly Property TilaTunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTilaTunnus
            End Get
        End Property

        Public ReadOnly Property TilaSeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTilaSelite
            End Get
        End Property

        Public ReadOnly Property StartDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStartDate
            End Get
        End Property

        Public ReadOnly Property EndDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEndDate
            End Get
        End Property

        Public ReadOnly Property MaarariviSeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaarariviSelite
            End Get
        End Property

        Public ReadOnly Property SijaintiSeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSijaintiSelite
            End Get
        End Property

        Public ReadOnly Property RakenneLuokkaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRakenneLuokka
            End Get
        End Property

        Public ReadOnly Property RTSeliteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRTSelite
            End Get
        End Property

        Public ReadOnly Property QuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuantity
            End Get
        End Property

        Public ReadOnly Property HoursPerUnitColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHoursPerUnit
            End Get
        End Property

        Public ReadOnly Property UnitColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnit
            End Get
        End Property

        Public ReadOnly Property LitteraColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLittera
            End Get
        End Property

        Public ReadOnly Property HuoneistoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHuoneisto
            End Get
        End Property

        Public ReadOnly Property AKTunnusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAKTunnus
            End Get
        End Property

        Public ReadOnly Property AKNimiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAKNimi
            End Get
        End Property

        Public ReadOnly Property LitteraConnect_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLitteraConnect_ID
            End Get
        End Property

        Public ReadOnly Property MaarariviRyhmaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMaarariviRyhma
            End Get
        End Property

        Public ReadOnly Property CostPerUnitColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCostPerUnit
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As LitteraConnectRow
            Get
                Return CType(Me.Rows(index), LitteraConnectRow)
            End Get
        End Property

        Public Event LitteraConnectRowChanging As LitteraConnectRowChangeEventHandler

        Public Event LitteraConnectRowChanged As LitteraConnectRowChangeEventHandler

    End Class

    Partial Public Class ProjektiLitteraNimikkeistoDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProjektiLitteraNimikkeistoRow)

        Public Event ProjektiLitteraNimikkeistoRowDeleted As ProjektiLitteraNimikkeistoRowChangeEventHandler

        Public Overloads Sub AddProjektiLitteraNimikkeistoRow(ByVal row As ProjektiLitteraNimikkeistoRow)
            Me.Rows.Add(row)
        End Sub

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProjektiLitteraNimikkeistoDataTable = CType(MyBase.Clone, ProjektiLitteraNimikkeistoDataTable)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProjektiLitteraNimikkeistoDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnProjektiLitteraNimikkeisto_ID = MyBase.Columns("ProjektiLitteraNimikkeisto_ID")
            Me.columnLitteraNimikkeisto = MyBase.Columns("LitteraNimikkeisto")
        End Sub

        Private Sub InitClass()
            Me.columnProjektiLitteraNimikkeisto_ID = New Global.System.Data.DataColumn("ProjektiLitteraNimikkeisto_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjektiLitteraNimikkeisto_ID)
            Me.columnLitteraNimikkeisto = New Global.System.Data.DataColumn("LitteraNimikkeisto", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLitteraNimikkeisto)
        End Sub

        Public Function NewProjektiLitteraNimikkeistoRow() As ProjektiLitteraNimikkeistoRow
            Return CType(Me.NewRow, ProjektiLitteraNimikkeistoRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProjektiLitteraNimikkeistoRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProjektiLitteraNimikkeistoRow)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ProjektiLitteraNimikkeistoRowChanged(Me, New ProjektiLitteraNimikkeistoRowChangeEvent(CType(e.Row, ProjektiLitteraNimikkeistoRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ProjektiLitteraNimikkeistoRowChanging(Me, New ProjektiLitteraNimikkeistoRowChangeEvent(CType(e.Row, ProjektiLitteraNimikkeistoRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ProjektiLitteraNimikkeistoRowDeleted(Me, New ProjektiLitteraNimikkeistoRowChangeEvent(CType(e.Row, ProjektiLitteraNimikkeistoRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent ProjektiLitteraNimikkeistoRowDeleting(Me, New ProjektiLitteraNimikkeistoRowChangeEvent(CType(e.Row, ProjektiLitteraNimikkeistoRow), e.Action))
        End Sub

        Public Sub RemoveProjektiLitteraNimikkeistoRow(ByVal row As ProjektiLitteraNimikkeistoRow)
            Me.Rows.Remove(row)
        End Sub
    End Class


    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub

    <Global.System.ComponentModel.Browsable(false)>
    Public ReadOnly Property Litterarivi() As LitterariviDataTable
        Get
            Return Me.tableLitterarivi
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(false)>
    Public ReadOnly Property ProjektiLitteraNimikkeisto() As ProjektiLitteraNimikkeistoDataTable
        Get
            Return Me.tableProjektiLitteraNimikkeisto
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(false)>
    Public ReadOnly Property LitteraConnect() As LitteraConnectDataTable
        Get
            Return Me.tableLitteraConnect
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(false)>
    Public ReadOnly Property LitteraWorkingGroup() As LitteraWorkingGroupDataTable
        Get
            Return Me.tableLitteraWorkingGroup
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(false)>
    Public ReadOnly Property PlannerLockedData() As PlannerLockedDataDataTable
        Get
            Return Me.tablePlannerLockedData
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(false)>
    Public ReadOnly Property ResourceTitle() As ResourceTitleDataTable
        Get
            Return Me.tableResourceTitle
        End Get
    End Property

    <Global.System.ComponentModel.Browsable(false)>
    Public ReadOnly Property Projekti() As ProjektiDataTable
        Get
            Return Me.tableProjekti
        End Get
    End Property

    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As dsScheduleTask = CType(MyBase.Clone, dsScheduleTask)
        cln.InitVars
        Return cln
    End Function

    Friend Sub InitVars()
        Me.tableLitterarivi = CType(MyBase.Tables("Litterarivi"), LitterariviDataTable)
        If (Not (Me.tableLitterarivi) Is Nothing) Then
            Me.tableLitterarivi.InitVars
        End If
        Me.tableProjektiLitteraNimikkeisto = CType(MyBase.Tables("ProjektiLitteraNimikkeisto"), ProjektiLitteraNimikkeistoDataTable)
        If (Not (Me.tableProjektiLitteraNimikkeisto) Is Nothing) Then
            Me.tableProjektiLitteraNimikkeisto.InitVars
        End If
        Me.tableLitteraConnect = CType(MyBase.Tables("LitteraConnect"), LitteraConnectDataTable)
        If (Not (Me.tableLitteraConnect) Is Nothing) Then
            Me.tableLitteraConnect.InitVars
        End If
        Me.tableLitteraWorkingGroup = CType(MyBase.Tables("LitteraWorkingGroup"), LitteraWorkingGroupDataTable)
        If (Not (Me.tableLitteraWorkingGroup) Is Nothing) Then
            Me.tableLitteraWorkingGroup.InitVars
        End If
        Me.tablePlannerLockedData = CType(MyBase.Tables("PlannerLockedData"), PlannerLockedDataDataTable)
        If (Not (Me.tablePlannerLockedData) Is Nothing) Then
            Me.tablePlannerLockedData.InitVars
        End If
        Me.tableResourceTitle = CType(MyBase.Tables("ResourceTitle"), ResourceTitleDataTable)
        If (Not (Me.tableResourceTitle) Is Nothing) Then
            Me.tableResourceTitle.InitVars
        End If
        Me.tableProjekti = CType(MyBase.Tables("Projekti"), ProjektiDataTable)
        If (Not (Me.tableProjekti) Is Nothing) Then
            Me.tableProjekti.InitVars
        End If
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "dsScheduleTask"
        Me.Namespace = "http://tempuri.org/dsScheduleTask.xsd"
        Me.EnforceConstraints = true
        Me.tableLitterarivi = New LitterariviDataTable()
        MyBase.Tables.Add(Me.tableLitterarivi)
        Me.tableProjektiLitteraNimikkeisto = New ProjektiLitteraNimikkeistoDataTable()
        MyBase.Tables.Add(Me.tableProjektiLitteraNimikkeisto)
        Me.tableLitteraConnect = New LitteraConnectDataTable()
        MyBase.Tables.Add(Me.tableLitteraConnect)
        Me.tableLitteraWorkingGroup = New LitteraWorkingGroupDataTable()
        MyBase.Tables.Add(Me.tableLitteraWorkingGroup)
        Me.tablePlannerLockedData = New PlannerLockedDataDataTable()
        MyBase.Tables.Add(Me.tablePlannerLockedData)
        Me.tableResourceTitle = New ResourceTitleDataTable()
        MyBase.Tables.Add(Me.tableResourceTitle)
        Me.tableProjekti = New ProjektiDataTable()
        MyBase.Tables.Add(Me.tableProjekti)
    End Sub

    Public Delegate Sub LitterariviRowChangeEventHandler(ByVal sender As Object, ByVal e As LitterariviRowChangeEvent)
    Public Delegate Sub ProjektiLitteraNimikkeistoRowChangeEventHandler(ByVal sender As Object, ByVal e As ProjektiLitteraNimikkeistoRowChangeEvent)
    Public Delegate Sub LitteraConnectRowChangeEventHandler(ByVal sender As Object, ByVal e As LitteraConnectRowChangeEvent)
    Public Delegate Sub LitteraWorkingGroupRowChangeEventHandler(ByVal sender As Object, ByVal e As LitteraWorkingGroupRowChangeEvent)
    Public Delegate Sub PlannerLockedDataRowChangeEventHandler(ByVal sender As Object, ByVal e As PlannerLockedDataRowChangeEvent)
    Public Delegate Sub ResourceTitleRowChangeEventHandler(ByVal sender As Object, ByVal e As ResourceTitleRowChangeEvent)
    Public Delegate Sub ProjektiRowChangeEventHandler(ByVal sender As Object, ByVal e As ProjektiRowChangeEvent)

    Partial Public Class LitterariviRow
        Inherits Global.System.Data.DataRow

        Public Property Kapasiteetti() As Double
            Get
                Return CType(Me(Me.tableLitterarivi.KapasiteettiColumn), Double)
            End Get
            Set
                Me(Me.tableLitterarivi.KapasiteettiColumn) = value
            End Set
        End Property

        Public Property Maara() As Double
            Get
                Try
                    Return CType(Me(Me.tableLitterarivi.MaaraColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Maara' in table 'Litterarivi' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitterarivi.MaaraColumn) = value
            End Set
        End Property

        Public Property StartDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableLitterarivi.StartDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'StartDate' in table 'Litterarivi' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitterarivi.StartDateColumn) = value
            End Set
        End Property

        Public Property EndDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableLitterarivi.EndDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EndDate' in table 'Litterarivi' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitterarivi.EndDateColumn) = value
            End Set
        End Property

        Public Property ExternalLock() As String
            Get
                Return CType(Me(Me.tableLitterarivi.ExternalLockColumn), String)
            End Get
            Set
                Me(Me.tableLitterarivi.ExternalLockColumn) = value
            End Set
        End Property

        Public Property WorkingConsumption() As Double
            Get
                Return CType(Me(Me.tableLitterarivi.WorkingConsumptionColumn), Double)
            End Get
            Set
                Me(Me.tableLitterarivi.WorkingConsumptionColumn) = value
            End Set
        End Property

        Public Property CreateTime() As Date
            Get
                Try
                    Return CType(Me(Me.tableLitterarivi.CreateTimeColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CreateTime' in table 'Litterarivi' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitterarivi.CreateTimeColumn) = value
            End Set
        End Property

        Public Function IsSeliteNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.SeliteColumn)
        End Function

        Public Sub SetSeliteNull()
            Me(Me.tableLitterarivi.SeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsYksikkoNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.YksikkoColumn)
        End Function

        Public Sub SetYksikkoNull()
            Me(Me.tableLitterarivi.YksikkoColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsMuistioNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.MuistioColumn)
        End Function

        Public Sub SetMuistioNull()
            Me(Me.tableLitterarivi.MuistioColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsLetterQuantityNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.LetterQuantityColumn)
        End Function

        Public Sub SetLetterQuantityNull()
            Me(Me.tableLitterarivi.LetterQuantityColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsMaaraNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.MaaraColumn)
        End Function

        Public Sub SetMaaraNull()
            Me(Me.tableLitterarivi.MaaraColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsStartDateNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.StartDateColumn)
        End Function

        Public Sub SetStartDateNull()
            Me(Me.tableLitterarivi.StartDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsEndDateNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.EndDateColumn)
        End Function

        Public Sub SetEndDateNull()
            Me(Me.tableLitterarivi.EndDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsCreateTimeNull() As Boolean
            Return Me.IsNull(Me.tableLitterarivi.CreateTimeColumn)
        End Function

        Public Sub SetCreateTimeNull()
            Me(Me.tableLitterarivi.CreateTimeColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class ProjektiLitteraNimikkeistoRow
        Inherits Global.System.Data.DataRow

        Private tableProjektiLitteraNimikkeisto As ProjektiLitteraNimikkeistoDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProjektiLitteraNimikkeisto = CType(Me.Table, ProjektiLitteraNimikkeistoDataTable)
        End Sub

        Public Property ProjektiLitteraNimikkeisto_ID() As Integer
            Get
                Try
                    Return CType(Me(Me.tableProjektiLitteraNimikkeisto.ProjektiLitteraNimikkeisto_IDColumn), Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProjektiLitteraNimikkeisto_ID' in table 'ProjektiLitteraNimikkeisto' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProjektiLitteraNimikkeisto.ProjektiLitteraNimikkeisto_IDColumn) = value
            End Set
        End Property

        Public Property LitteraNimikkeisto() As String
            Get
                Try
                    Return CType(Me(Me.tableProjektiLitteraNimikkeisto.LitteraNimikkeistoColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LitteraNimikkeisto' in table 'ProjektiLitteraNimikkeisto' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProjektiLitteraNimikkeisto.LitteraNimikkeistoColumn) = value
            End Set
        End Property

        Public Function IsProjektiLitteraNimikkeisto_IDNull() As Boolean
            Return Me.IsNull(Me.tableProjektiLitteraNimikkeisto.ProjektiLitteraNimikkeisto_IDColumn)
        End Function

        Public Sub SetProjektiLitteraNimikkeisto_IDNull()
            Me(Me.tableProjektiLitteraNimikkeisto.ProjektiLitteraNimikkeisto_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsLitteraNimikkeistoNull() As Boolean
            Return Me.IsNull(Me.tableProjektiLitteraNimikkeisto.LitteraNimikkeistoColumn)
        End Function

        Public Sub SetLitteraNimikkeistoNull()
            Me(Me.tableProjektiLitteraNimikkeisto.LitteraNimikkeistoColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class LitteraConnectRow
        Inherits Global.System.Data.DataRow

        Private tableLitteraConnect As LitteraConnectDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableLitteraConnect = CType(Me.Table, LitteraConnectDataTable)
        End Sub

        Public Property Sijainti_Tunnus() As String
            Get
                Return CType(Me(Me.tableLitteraConnect.Sijainti_TunnusColumn), String)
            End Get
            Set
                Me(Me.tableLitteraConnect.Sijainti_TunnusColumn) = value
            End Set
        End Property

        Public Property Tila_ID() As Integer
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.Tila_IDColumn), Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Tila_ID' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.Tila_IDColumn) = value
            End Set
        End Property

        Public Property Rakenne_ID() As Integer
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.Rakenne_IDColumn), Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Rakenne_ID' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.Rakenne_IDColumn) = value
            End Set
        End Property

        Public Property Maararivi_ID() As Integer
            Get
                Return CType(Me(Me.tableLitteraConnect.Maararivi_IDColumn), Integer)
            End Get
            Set
                Me(Me.tableLitteraConnect.Maararivi_IDColumn) = value
            End Set
        End Property

        Public Property Alakohde_ID() As Integer
            Get
                Return CType(Me(Me.tableLitteraConnect.Alakohde_IDColumn), Integer)
            End Get
            Set
                Me(Me.tableLitteraConnect.Alakohde_IDColumn) = value
            End Set
        End Property

        Public Property Koodi() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.KoodiColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Koodi' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.KoodiColumn) = value
            End Set
        End Property

        Public Property Osakoodi() As String
            Get
                Return CType(Me(Me.tableLitteraConnect.OsakoodiColumn), String)
            End Get
            Set
                Me(Me.tableLitteraConnect.OsakoodiColumn) = value
            End Set
        End Property

        Public Property Summa() As Short
            Get
                Return CType(Me(Me.tableLitteraConnect.SummaColumn), Short)
            End Get
            Set
                Me(Me.tableLitteraConnect.SummaColumn) = value
            End Set
        End Property

        Public Property RTKoodi() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.RTKoodiColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RTKoodi' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.RTKoodiColumn) = value
            End Set
        End Property

        Public Property TilaTunnus() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.TilaTunnusColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TilaTunnus' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.TilaTunnusColumn) = value
            End Set
        End Property

        Public Property TilaSelite() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.TilaSeliteColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TilaSelite' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.TilaSeliteColumn) = value
            End Set
        End Property

        Public Property StartDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.StartDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'StartDate' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.StartDateColumn) = value
            End Set
        End Property

        Public Property EndDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.EndDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EndDate' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.EndDateColumn) = value
            End Set
        End Property

        Public Property MaarariviSelite() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.MaarariviSeliteColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MaarariviSelite' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.MaarariviSeliteColumn) = value
            End Set
        End Property

        Public Property SijaintiSelite() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.SijaintiSeliteColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SijaintiSelite' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.SijaintiSeliteColumn) = value
            End Set
        End Property

        Public Property RakenneLuokka() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.RakenneLuokkaColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RakenneLuokka' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.RakenneLuokkaColumn) = value
            End Set
        End Property

        Public Property RTSelite() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.RTSeliteColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RTSelite' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.RTSeliteColumn) = value
            End Set
        End Property

        Public Property Quantity() As Double
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.QuantityColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quantity' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.QuantityColumn) = value
            End Set
        End Property

        Public Property HoursPerUnit() As Double
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.HoursPerUnitColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'HoursPerUnit' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.HoursPerUnitColumn) = value
            End Set
        End Property

        Public Property Unit() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.UnitColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Unit' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.UnitColumn) = value
            End Set
        End Property

        Public Property Littera() As String
            Get
                Return CType(Me(Me.tableLitteraConnect.LitteraColumn), String)
            End Get
            Set
                Me(Me.tableLitteraConnect.LitteraColumn) = value
            End Set
        End Property

        Public Property Huoneisto() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.HuoneistoColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Huoneisto' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.HuoneistoColumn) = value
            End Set
        End Property

        Public Property AKTunnus() As String
            Get
                Return CType(Me(Me.tableLitteraConnect.AKTunnusColumn), String)
            End Get
            Set
                Me(Me.tableLitteraConnect.AKTunnusColumn) = value
            End Set
        End Property

        Public Property AKNimi() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.AKNimiColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AKNimi' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.AKNimiColumn) = value
            End Set
        End Property

        Public Property LitteraConnect_ID() As Global.System.Guid
            Get
                Return CType(Me(Me.tableLitteraConnect.LitteraConnect_IDColumn), Global.System.Guid)
            End Get
            Set
                Me(Me.tableLitteraConnect.LitteraConnect_IDColumn) = value
            End Set
        End Property

        Public Property MaarariviRyhma() As String
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.MaarariviRyhmaColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MaarariviRyhma' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.MaarariviRyhmaColumn) = value
            End Set
        End Property

        Public Property CostPerUnit() As Double
            Get
                Try
                    Return CType(Me(Me.tableLitteraConnect.CostPerUnitColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CostPerUnit' in table 'LitteraConnect' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLitteraConnect.CostPerUnitColumn) = value
            End Set
        End Property

        Public Function IsTila_IDNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.Tila_IDColumn)
        End Function

        Public Sub SetTila_IDNull()
            Me(Me.tableLitteraConnect.Tila_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsRakenne_IDNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.Rakenne_IDColumn)
        End Function

        Public Sub SetRakenne_IDNull()
            Me(Me.tableLitteraConnect.Rakenne_IDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsKoodiNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.KoodiColumn)
        End Function

        Public Sub SetKoodiNull()
            Me(Me.tableLitteraConnect.KoodiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsRTKoodiNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.RTKoodiColumn)
        End Function

        Public Sub SetRTKoodiNull()
            Me(Me.tableLitteraConnect.RTKoodiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsTilaTunnusNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.TilaTunnusColumn)
        End Function

        Public Sub SetTilaTunnusNull()
            Me(Me.tableLitteraConnect.TilaTunnusColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsTilaSeliteNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.TilaSeliteColumn)
        End Function

        Public Sub SetTilaSeliteNull()
            Me(Me.tableLitteraConnect.TilaSeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsStartDateNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.StartDateColumn)
        End Function

        Public Sub SetStartDateNull()
            Me(Me.tableLitteraConnect.StartDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsEndDateNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.EndDateColumn)
        End Function

        Public Sub SetEndDateNull()
            Me(Me.tableLitteraConnect.EndDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsMaarariviSeliteNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.MaarariviSeliteColumn)
        End Function

        Public Sub SetMaarariviSeliteNull()
            Me(Me.tableLitteraConnect.MaarariviSeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsSijaintiSeliteNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.SijaintiSeliteColumn)
        End Function

        Public Sub SetSijaintiSeliteNull()
            Me(Me.tableLitteraConnect.SijaintiSeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsRakenneLuokkaNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.RakenneLuokkaColumn)
        End Function

        Public Sub SetRakenneLuokkaNull()
            Me(Me.tableLitteraConnect.RakenneLuokkaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsRTSeliteNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.RTSeliteColumn)
        End Function

        Public Sub SetRTSeliteNull()
            Me(Me.tableLitteraConnect.RTSeliteColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsQuantityNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.QuantityColumn)
        End Function

        Public Sub SetQuantityNull()
            Me(Me.tableLitteraConnect.QuantityColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsHoursPerUnitNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.HoursPerUnitColumn)
        End Function

        Public Sub SetHoursPerUnitNull()
            Me(Me.tableLitteraConnect.HoursPerUnitColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsUnitNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.UnitColumn)
        End Function

        Public Sub SetUnitNull()
            Me(Me.tableLitteraConnect.UnitColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsHuoneistoNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.HuoneistoColumn)
        End Function

        Public Sub SetHuoneistoNull()
            Me(Me.tableLitteraConnect.HuoneistoColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsAKNimiNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.AKNimiColumn)
        End Function

        Public Sub SetAKNimiNull()
            Me(Me.tableLitteraConnect.AKNimiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsMaarariviRyhmaNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.MaarariviRyhmaColumn)
        End Function

        Public Sub SetMaarariviRyhmaNull()
            Me(Me.tableLitteraConnect.MaarariviRyhmaColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsCostPerUnitNull() As Boolean
            Return Me.IsNull(Me.tableLitteraConnect.CostPerUnitColumn)
        End Function

        Public Sub SetCostPerUnitNull()
            Me(Me.tableLitteraConnect.CostPerUnitColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class LitteraWorkingGroupRow
        Inherits Global.System.Data.DataRow

        Private tableLitteraWorkingGroup As LitteraWorkingGroupDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableLitteraWorkingGroup = CType(Me.Table, LitteraWorkingGroupDataTable)
        End Sub

        Public Property LitteraWorkingGroup_ID() As Global.System.Guid
            Get
                Return CType(Me(Me.tableLitteraWorkingGroup.LitteraWorkingGroup_IDColumn), Global.System.Guid)
            End Get
            Set
                Me(Me.tableLitteraWorkingGroup.LitteraWorkingGroup_IDColumn) = value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(Me.tableLitteraWorkingGroup.CodeColumn), String)
            End Get
            Set
                Me(Me.tableLitteraWorkingGroup.CodeColumn) = value
            End Set
        End Property

        Public Property Amount() As Integer
            Get
                Return CType(Me(Me.tableLitteraWorkingGroup.AmountColumn), Integer)
            End Get
            Set
                Me(Me.tableLitteraWorkingGroup.AmountColumn) = value
            End Set
        End Property

        Public Property ParticipantPercent() As Double
            Get
                Return CType(Me(Me.tableLitteraWorkingGroup.ParticipantPercentColumn), Double)
            End Get
            Set
                Me(Me.tableLitteraWorkingGroup.ParticipantPercentColumn) = value
            End Set
        End Property

        Public Property WorkingConsumption() As Double
            Get
                Return CType(Me(Me.tableLitteraWorkingGroup.WorkingConsumptionColumn), Double)
            End Get
            Set
                Me(Me.tableLitteraWorkingGroup.WorkingConsumptionColumn) = value
            End Set
        End Property

        Public Property LitteraRivi_ID() As Integer
            Get
                Return CType(Me(Me.tableLitteraWorkingGroup.LitteraRivi_IDColumn), Integer)
            End Get
            Set
                Me(Me.tableLitteraWorkingGroup.LitteraRivi_IDColumn) = value
            End Set
        End Property

        Public Property Duration() As Double
            Get
                Return CType(Me(Me.tableLitteraWorkingGroup.DurationColumn), Double)
            End Get
            Set
                Me(Me.tableLitteraWorkingGroup.DurationColumn) = value
            End Set
        End Property

    End Class

    Partial Public Class PlannerLockedDataRow
        Inherits Global.System.Data.DataRow

        Private tablePlannerLockedData As PlannerLockedDataDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePlannerLockedData = CType(Me.Table, PlannerLockedDataDataTable)
        End Sub

        Public Property ProjektiTunnus() As String
            Get
                Return CType(Me(Me.tablePlannerLockedData.ProjektiTunnusColumn), String)
            End Get
            Set
                Me(Me.tablePlannerLockedData.ProjektiTunnusColumn) = value
            End Set
        End Property

        Public Property Versio() As String
            Get
                Return CType(Me(Me.tablePlannerLockedData.VersioColumn), String)
            End Get
            Set
                Me(Me.tablePlannerLockedData.VersioColumn) = value
            End Set
        End Property

        Public Property Nimi() As String
            Get
                Try
                    Return CType(Me(Me.tablePlannerLockedData.NimiColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Nimi' in table 'PlannerLockedData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePlannerLockedData.NimiColumn) = value
            End Set
        End Property

        Public Property LockedDate() As Date
            Get
                Try
                    Return CType(Me(Me.tablePlannerLockedData.LockedDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LockedDate' in table 'PlannerLockedData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePlannerLockedData.LockedDateColumn) = value
            End Set
        End Property

        Public Property LockedBy() As String
            Get
                Try
                    Return CType(Me(Me.tablePlannerLockedData.LockedByColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LockedBy' in table 'PlannerLockedData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePlannerLockedData.LockedByColumn) = value
            End Set
        End Property

        Public Property CheckoutDate() As Date
            Get
                Try
                    Return CType(Me(Me.tablePlannerLockedData.CheckoutDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CheckoutDate' in table 'PlannerLockedData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePlannerLockedData.CheckoutDateColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tablePlannerLockedData.IDColumn), Integer)
            End Get
            Set
                Me(Me.tablePlannerLockedData.IDColumn) = value
            End Set
        End Property

        Public Property CheckoutBy() As String
            Get
                Try
                    Return CType(Me(Me.tablePlannerLockedData.CheckoutByColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CheckoutBy' in table 'PlannerLockedData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePlannerLockedData.CheckoutByColumn) = value
            End Set
        End Property

        Public Function IsNimiNull() As Boolean
            Return Me.IsNull(Me.tablePlannerLockedData.NimiColumn)
        End Function

        Public Sub SetNimiNull()
            Me(Me.tablePlannerLockedData.NimiColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsLockedDateNull() As Boolean
            Return Me.IsNull(Me.tablePlannerLockedData.LockedDateColumn)
        End Function

        Public Sub SetLockedDateNull()
            Me(Me.tablePlannerLockedData.LockedDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsLockedByNull() As Boolean
            Return Me.IsNull(Me.tablePlannerLockedData.LockedByColumn)
        End Function

        Public Sub SetLockedByNull()
            Me(Me.tablePlannerLockedData.LockedByColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsCheckoutDateNull() As Boolean
            Return Me.IsNull(Me.tablePlannerLockedData.CheckoutDateColumn)
        End Function

        Public Sub SetCheckoutDateNull()
            Me(Me.tablePlannerLockedData.CheckoutDateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Function IsCheckoutByNull() As Boolean
            Return Me.IsNull(Me.tablePlannerLockedData.CheckoutByColumn)
        End Function

        Public Sub SetCheckoutByNull()
            Me(Me.tablePlannerLockedData.CheckoutByColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Partial Public Class ResourceTitleRow
        Inherits Global.System.Data.DataRow

        Private tableResourceTitle As ResourceTitleDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableResourceTitle = CType(Me.Table, ResourceTitleDataTable)
        End Sub

        Public Property ResourceTitle_ID() As Global.System.Guid
            Get
                Return CType(Me(Me.tableResourceTitle.ResourceTitle_IDColumn), Global.System.Guid)
            End Get
            Set
                Me(Me.tableResourceTitle.ResourceTitle_IDColumn) = value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(Me.tableResourceTitle.CodeColumn), String)
            End Get
            Set
                Me(Me.tableResourceTitle.CodeColumn) = value
            End Set
        End Property

    End Class

    Partial Public Class ProjektiRow
        Inherits Global.System.Data.DataRow

        Private tableProjekti As ProjektiDataTable

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProjekti = CType(Me.Table, ProjektiDataTable)
        End Sub

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableProjekti.IDColumn), Integer)
            End Get
            Set
                Me(Me.tableProjekti.IDColumn) = value
            End Set
        End Property

        Public Property LaskentaValuutta() As String
            Get
                Try
                    Return CType(Me(Me.tableProjekti.LaskentaValuuttaColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LaskentaValuutta' in table 'Projekti' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProjekti.LaskentaValuuttaColumn) = value
            End Set
        End Property

        Public Function IsLaskentaValuuttaNull() As Boolean
            Return Me.IsNull(Me.tableProjekti.LaskentaValuuttaColumn)
        End Function

        Public Sub SetLaskentaValuuttaNull()
            Me(Me.tableProjekti.LaskentaValuuttaColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    Public Class LitterariviRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As LitterariviRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As LitterariviRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As LitterariviRow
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

    Public Class ProjektiLitteraNimikkeistoRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As ProjektiLitteraNimikkeistoRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As ProjektiLitteraNimikkeistoRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As ProjektiLitteraNimikkeistoRow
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

    Public Class LitteraConnectRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As LitteraConnectRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As LitteraConnectRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As LitteraConnectRow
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

    Public Class LitteraWorkingGroupRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As LitteraWorkingGroupRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As LitteraWorkingGroupRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As LitteraWorkingGroupRow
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

    Public Class PlannerLockedDataRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As PlannerLockedDataRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As PlannerLockedDataRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As PlannerLockedDataRow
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

    Public Class ResourceTitleRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As ResourceTitleRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As ResourceTitleRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As ResourceTitleRow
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

    Public Class ProjektiRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As ProjektiRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As ProjektiRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As ProjektiRow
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
