' Table adapters of the typed data set dsScheduleTask (generated-style, as the data set designer writes them):
' the queries the schedule code fills its tables with. The connection is handed in by the caller.
Namespace dsScheduleTaskTableAdapters

    Public Class LitterariviTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Private ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                Return Me._connection
            End Get
            Set
                Me._connection = value
                For Each loCommand As Global.System.Data.SqlClient.SqlCommand In Me.CommandCollection
                    loCommand.Connection = value
                Next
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
            tableMapping.DataSetTable = "Litterarivi"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT ID, Tunnus, Selite, Yksikko, Muistio, ScheduleQuantity AS LetterQuantity, Duration, Kapasiteetti, Maara, StartDate, EndDate, ExternalLock, WorkingConsumption, CreateTime FROM LitteraRivi WHERE (ProjektiLitteraNimikkeisto_ID = @ProjektiLitteraNimikkeisto_ID) ORDER BY Tunnus"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ProjektiLitteraNimikkeisto_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsScheduleTask.LitterariviDataTable, ByVal ProjektiLitteraNimikkeisto_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function

        Public Overloads Overridable Function GetData(ByVal ProjektiLitteraNimikkeisto_ID As Integer) As dsScheduleTask.LitterariviDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            Dim dataTable As dsScheduleTask.LitterariviDataTable = New dsScheduleTask.LitterariviDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Public Class LitteraWorkingGroupTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Private ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                Return Me._connection
            End Get
            Set
                Me._connection = value
                For Each loCommand As Global.System.Data.SqlClient.SqlCommand In Me.CommandCollection
                    loCommand.Connection = value
                Next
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
            tableMapping.DataSetTable = "LitteraWorkingGroup"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT LWG.LitteraWorkingGroup_ID, RT.Code, LWG.Amount, LWG.ParticipantPercent, LWG.WorkingConsumption, LWG.LitteraRivi_ID, LWG.Duration FROM LitteraWorkingGroup LWG INNER JOIN LitteraRivi LR ON LWG.LitteraRivi_ID = LR.ID LEFT JOIN ResourceTitle RT ON LWG.ResourceTitle_ID = RT.ResourceTitle_ID WHERE (LR.ProjektiLitteraNimikkeisto_ID = @ProjektiLitteraNimikkeisto_ID) ORDER BY LWG.LitteraRivi_ID, RT.Code"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ProjektiLitteraNimikkeisto_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsScheduleTask.LitteraWorkingGroupDataTable, ByVal ProjektiLitteraNimikkeisto_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function

        Public Overloads Overridable Function GetData(ByVal ProjektiLitteraNimikkeisto_ID As Integer) As dsScheduleTask.LitteraWorkingGroupDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            Dim dataTable As dsScheduleTask.LitteraWorkingGroupDataTable = New dsScheduleTask.LitteraWorkingGroupDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Public Class LitteraConnectTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Private ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                Return Me._connection
            End Get
            Set
                Me._connection = value
                For Each loCommand As Global.System.Data.SqlClient.SqlCommand In Me.CommandCollection
                    loCommand.Connection = value
                Next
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
            tableMapping.DataSetTable = "LitteraConnect"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT LC.LitteraConnect_ID, LC.Sijainti_Tunnus, LC.Tila_ID, LC.Rakenne_ID, LC.Maararivi_ID, M.Alakohde_ID, M.Koodi, M.Osakoodi, LC.Summa, R.RTKoodi, T.Tunnus AS TilaTunnus, T.Selite AS TilaSelite, LC.StartDate, LC.EndDate, M.Selite AS MaarariviSelite, S.Selite AS SijaintiSelite, R.Koodi AS RakenneLuokka, R.RTSelite, COALESCE(Q.Quantity, 0) AS Quantity, COALESCE(Q.HoursPerUnit, 0) AS HoursPerUnit, M.Yksikko AS Unit, LC.Littera, H.Huoneisto, AK.Tunnus AS AKTunnus, AK.Nimi AS AKNimi, M.ErittelyTunnukset AS MaarariviRyhma, COALESCE(Q.CostPerUnit, 0) AS CostPerUnit FROM LitteraConnect LC INNER JOIN Maararivi M ON LC.Maararivi_ID = M.ID LEFT JOIN QScheduleCostItem Q ON Q.LetterConnect_ID = LC.LitteraConnect_ID INNER JOIN Alakohde AK ON M.Alakohde_ID = AK.ID LEFT JOIN Rakenne R ON LC.Rakenne_ID = R.Rakenne_ID LEFT JOIN Tila T ON LC.Tila_ID = T.Tila_ID LEFT JOIN Huoneisto H ON T.Huoneisto_ID = H.Huoneisto_ID LEFT JOIN Sijainti S ON S.Projekti_ID = AK.Projekti_ID AND S.Tunnus = LC.Sijainti_Tunnus WHERE (LC.ProjektiLitteraNimikkeisto_ID = @ProjektiLitteraNimikkeisto_ID) AND (LC.ConnectType = 3) ORDER BY LC.Littera, LC.Sijainti_Tunnus"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ProjektiLitteraNimikkeisto_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsScheduleTask.LitteraConnectDataTable, ByVal ProjektiLitteraNimikkeisto_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function

        Public Overloads Overridable Function GetData(ByVal ProjektiLitteraNimikkeisto_ID As Integer) As dsScheduleTask.LitteraConnectDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            Dim dataTable As dsScheduleTask.LitteraConnectDataTable = New dsScheduleTask.LitteraConnectDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Public Class ProjektiTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Private ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                Return Me._connection
            End Get
            Set
                Me._connection = value
                For Each loCommand As Global.System.Data.SqlClient.SqlCommand In Me.CommandCollection
                    loCommand.Connection = value
                Next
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
            tableMapping.DataSetTable = "Projekti"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT ID, LaskentaValuutta FROM Projekti WHERE (ID = @ID)"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsScheduleTask.ProjektiDataTable, ByVal ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID, Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function

        Public Overloads Overridable Function GetData(ByVal ID As Integer) As dsScheduleTask.ProjektiDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ID, Integer)
            Dim dataTable As dsScheduleTask.ProjektiDataTable = New dsScheduleTask.ProjektiDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Public Class ResourceTitleTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Private ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                Return Me._connection
            End Get
            Set
                Me._connection = value
                For Each loCommand As Global.System.Data.SqlClient.SqlCommand In Me.CommandCollection
                    loCommand.Connection = value
                Next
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
            tableMapping.DataSetTable = "ResourceTitle"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT ResourceTitle_ID, Code FROM ResourceTitle WHERE (ProjektiLitteraNimikkeisto_ID = @ProjektiLitteraNimikkeisto_ID) ORDER BY Code"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ProjektiLitteraNimikkeisto_ID", Global.System.Data.SqlDbType.Int))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsScheduleTask.ResourceTitleDataTable, ByVal ProjektiLitteraNimikkeisto_ID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function

        Public Overloads Overridable Function GetData(ByVal ProjektiLitteraNimikkeisto_ID As Integer) As dsScheduleTask.ResourceTitleDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(ProjektiLitteraNimikkeisto_ID, Integer)
            Dim dataTable As dsScheduleTask.ResourceTitleDataTable = New dsScheduleTask.ResourceTitleDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

    Public Class ProjektiLitteraNimikkeistoTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Private ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                Return Me._connection
            End Get
            Set
                Me._connection = value
                For Each loCommand As Global.System.Data.SqlClient.SqlCommand In Me.CommandCollection
                    loCommand.Connection = value
                Next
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
            tableMapping.DataSetTable = "ProjektiLitteraNimikkeisto"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(0) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT TOP 1 ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE (Projekti_ID = @Projekti_ID) AND (NimikkeistoTyyppi = @NimikkeistoTyyppi) ORDER BY ProjektiLitteraNimikkeisto_ID"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Projekti_ID", Global.System.Data.SqlDbType.Int))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@NimikkeistoTyyppi", Global.System.Data.SqlDbType.SmallInt))
        End Sub

        Public Overloads Overridable Function GetLetterLibraryID(ByVal Projekti_ID As Integer, ByVal NimikkeistoTyyppi As Short) As Integer?
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(0)
            command.Parameters(0).Value = CType(Projekti_ID, Integer)
            command.Parameters(1).Value = CType(NimikkeistoTyyppi, Short)
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open) <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Dim returnValue As Object
            Try
                returnValue = command.ExecuteScalar
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
            If ((returnValue Is Nothing) OrElse (returnValue.GetType Is GetType(Global.System.DBNull))) Then
                Return New Global.System.Nullable(Of Integer)()
            Else
                Return New Global.System.Nullable(Of Integer)(CType(returnValue, Integer))
            End If
        End Function

    End Class

    Public Class PlannerLockedDataTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        Private _clearBeforeFill As Boolean

        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub

        Private ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property

        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                Return Me._connection
            End Get
            Set
                Me._connection = value
                For Each loCommand As Global.System.Data.SqlClient.SqlCommand In Me.CommandCollection
                    loCommand.Connection = value
                Next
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
            tableMapping.DataSetTable = "PlannerLockedData"
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(1) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT * FROM (SELECT P.ID, P.Projektitunnus AS ProjektiTunnus, P.Versio, P.Nimi, (SELECT ArvoD FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjLockedInPlannerDate') AS LockedDate, (SELECT ArvoS FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjLockedInPlannerBy') AS LockedBy, (SELECT ArvoD FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjScheduleCheckOutDate') AS CheckoutDate, (SELECT ArvoS FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjScheduleCheckOutBy') AS CheckoutBy FROM Projekti P) PL WHERE (PL.LockedDate IS NOT NULL OR PL.CheckoutDate IS NOT NULL) ORDER BY PL.ProjektiTunnus, PL.Versio"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT * FROM (SELECT P.ID, P.Projektitunnus AS ProjektiTunnus, P.Versio, P.Nimi, (SELECT ArvoD FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjLockedInPlannerDate') AS LockedDate, (SELECT ArvoS FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjLockedInPlannerBy') AS LockedBy, (SELECT ArvoD FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjScheduleCheckOutDate') AS CheckoutDate, (SELECT ArvoS FROM AsiakasKentta WHERE Projekti_ID = P.ID AND Tunnus = 'enuAKProjScheduleCheckOutBy') AS CheckoutBy FROM Projekti P) PL WHERE (PL.LockedBy = @UserName OR PL.CheckoutBy = @UserName) ORDER BY PL.ProjektiTunnus, PL.Versio"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@UserName", Global.System.Data.SqlDbType.NVarChar))
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As dsScheduleTask.PlannerLockedDataDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function

        Public Overloads Overridable Function GetData() As dsScheduleTask.PlannerLockedDataDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As dsScheduleTask.PlannerLockedDataDataTable = New dsScheduleTask.PlannerLockedDataDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

        Public Overloads Overridable Function FillByUser(ByVal dataTable As dsScheduleTask.PlannerLockedDataDataTable, ByVal UserName As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(UserName, String)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function

        Public Overloads Overridable Function GetDataByUser(ByVal UserName As String) As dsScheduleTask.PlannerLockedDataDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(UserName, String)
            Dim dataTable As dsScheduleTask.PlannerLockedDataDataTable = New dsScheduleTask.PlannerLockedDataDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function

    End Class

End Namespace
