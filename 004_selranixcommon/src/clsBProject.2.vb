Imports talnotec.db
Imports System.Data.SqlClient
Imports System.Text
Imports System.Data.Objects
Imports talnotec.Common.Bus

''' <summary>
''' Shared data-access helpers for projects and the rows that hang off them: AlaKohde calculations,
''' Sijainti locations, currency, cost groups, report headings, reference items, rights checks and
''' project locks. Nearly every method takes the caller's SqlConnection, and sometimes a
''' SqlTransaction. Most report failure through an SBFunctionResult or SBFunctionErrorResult rather
''' than by throwing, so callers should test HasError before reading ReturnValue. No method here
''' opens or closes the connection itself.
''' </summary>
Public Class clsbproject

    ''' <summary>
    ''' Tunnus given to the calculation row that SaveProject creates automatically for every newly
    ''' added project.
    ''' </summary>
    Public Const LAA_OLETUS_ALAKOHDE_TUNNUS As String = "A"
    ''' <summary>
    ''' Nimi given to that automatic calculation row; SaveProject passes it together with
    ''' LAA_OLETUS_ALAKOHDE_TUNNUS to AddProjectCalculation.
    ''' </summary>
    Public Const LAA_OLETUS_ALAKOHDE_NIMI As String = "**"

    ''' <summary>
    ''' Enlists the commands in voCommandCollection, plus the adapter's insert, update and delete
    ''' commands, into voTransaction. When voTransaction is Nothing, nothing is touched and the
    ''' commands keep whatever Transaction they already had. The adapter's SelectCommand is only
    ''' changed if the caller also puts it in the array. voAdapter, and the array itself, must be
    ''' non-Nothing whenever a transaction is passed. SqlClient rejects a command whose transaction
    ''' belongs to a different connection than the command's own.
    ''' </summary>
    Public Shared Sub SetAdapterTransAction(ByVal voAdapter As SqlDataAdapter, ByVal voCommandCollection() As SqlCommand, ByVal voTransaction As SqlTransaction)
        If Not IsNothing(voTransaction) Then
            Dim loCommand As SqlCommand
            For Each loCommand In voCommandCollection
                ' Nothing entries are skipped, so the caller can pass a fixed-size array with
                ' unused slots.
                If Not IsNothing(loCommand) Then
                    loCommand.Transaction = voTransaction
                End If
            Next
            ' Each adapter command is optional: a read-only adapter has none of them, and only the
            ' ones that exist are enlisted.
            If Not IsNothing(voAdapter.InsertCommand) Then
                voAdapter.InsertCommand.Transaction = voTransaction
            End If
            If Not IsNothing(voAdapter.UpdateCommand) Then
                voAdapter.UpdateCommand.Transaction = voTransaction
            End If
            If Not IsNothing(voAdapter.DeleteCommand) Then
                voAdapter.DeleteCommand.Transaction = voTransaction
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the Projekti row with the given ID as a typed table through the generated adapter
    ''' query GetDataByID. An unknown ID gives a table with no rows and no error. When the query
    ''' fails, the exception is stored in SBErr and ReturnValue stays Nothing, so callers must check
    ''' HasError before touching the table.
    ''' </summary>
    Public Shared Function ReturnProjectByIDDT(ByVal voConnection As SqlConnection, vID As Integer) As SBFunctionResult(Of dsProject.ProjektiDataTable)
        Dim loRes As New SBFunctionResult(Of dsProject.ProjektiDataTable)

        Try
            Using loAdapter As New dsProjectTableAdapters.ProjektiTableAdapter
                ' Pointing the adapter at the caller's connection makes the query run on that
                ' connection, so the adapter's own configured connection is not used.
                loAdapter.Connection = voConnection
                loRes.ReturnValue = loAdapter.GetDataByID(vID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try

        Return loRes
    End Function

    ''' <summary>
    ''' Reads one AlaKohde (calculation) row by its own ID through the typed adapter. It uses the
    ''' same error handling as ReturnProjectByIDDT: an empty table when nothing matches, Nothing
    ''' plus SBErr on failure.
    ''' </summary>
    Public Shared Function ReturnCalculationsByIDDT(ByVal voConnection As SqlConnection, vID As Integer) As SBFunctionResult(Of dsProject.AlaKohdeDataTable)
        Dim loRes As New SBFunctionResult(Of dsProject.AlaKohdeDataTable)
        Try
            Using loAdapter As New dsProjectTableAdapters.AlaKohdeTableAdapter
                loAdapter.Connection = voConnection
                loRes.ReturnValue = loAdapter.GetDataByID(vID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try
        Return loRes
    End Function

    ''' <summary>
    ''' Reads every AlaKohde row of one project through the adapter query GetDataByProjektiID. A
    ''' project without calculations yields an empty table rather than an error.
    ''' </summary>
    Public Shared Function ReturnCalculationsByProjectIDDT(ByVal voConnection As SqlConnection,
                                                           vProject_ID As Integer) As SBFunctionResult(Of dsProject.AlaKohdeDataTable)
        Dim loRes As New SBFunctionResult(Of dsProject.AlaKohdeDataTable)
        Try
            Using loAdap As New dsProjectTableAdapters.AlaKohdeTableAdapter
                loAdap.Connection = voConnection
                loRes.ReturnValue = loAdap.GetDataByProjektiID(vProject_ID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try
        Return loRes
    End Function

    ''' <summary>
    ''' Inserts an AlaKohde row and returns its new key widened to Long. The SQL is INSERT ...
    ''' SELECT without a column list. The values therefore land by position, and the SELECT order
    ''' must match the AlaKohde table's column order: the AS names are only labels.
    ''' SBDB.SQLExecuteInsertID is given the table and key column, takes care of the
    ''' &lt;INSERTID&gt; placeholder, and reports the new key back through lnDbID. On failure
    ''' ReturnValue stays 0 and the error is copied into SBErr.
    ''' </summary>
    Public Shared Function AddProjectCalculation(ByVal voconnection As SqlConnection, vTunnus As String, vNimi As String, vProjekti_ID As Integer, vMuistio As String, vMukanaLaajuusTiedoissa As Boolean) As SBFunctionResult(Of Long)
        Dim loRes As New SBFunctionResult(Of Long)

        Dim lnDbID As Integer = 0
        Dim lsSQL As New System.Text.StringBuilder
        lsSQL.Append("INSERT INTO AlaKohde ")
        lsSQL.Append("SELECT <INSERTID> AS ID, ")
        ' Each value goes through SBFormat so it reaches the SQL text as a literal of the right
        ' kind: text, integer, or true/false flag.
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vTunnus) & " AS Tunnus, ")
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vNimi) & " AS Nimi, ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProjekti_ID) & " AS Projekti_ID, ")
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vMuistio) & " AS Muistio, ")
        lsSQL.Append(SBFormat.BusToSQL_TF(vMukanaLaajuusTiedoissa) & " AS MukanaLaajuusTiedoissa ")

        Dim loFunctionResult = SBDB.SQLExecuteInsertID(lsSQL.ToString, "AlaKohde", "ID", lnDbID, voconnection)
        ' lnDbID is only meaningful when the insert succeeded, so it is copied to the result on
        ' that branch alone.
        If Not loFunctionResult.HasError Then
            loRes.ReturnValue = lnDbID
        Else
            loRes.SBErr.SetError(loFunctionResult.SBErr)
        End If
        loFunctionResult = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Deletes one AlaKohde row by key through the typed adapter's Delete. The affected-row count
    ''' is not examined, so deleting an ID that does not exist is not reported as an error. Rows in
    ''' other tables that refer to the calculation are not touched here.
    ''' </summary>
    Public Shared Function DeleteProjectCalculation(ByVal voConnection As SqlConnection, vAlaKohde_ID As Integer) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Try
            Using loAdapter As New dsProjectTableAdapters.AlaKohdeTableAdapter
                loAdapter.Connection = voConnection
                loAdapter.Delete(vAlaKohde_ID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try
        Return loRes
    End Function


    ''' <summary>
    ''' Updates Tunnus, Nimi, Muistio and the scope flag of one AlaKohde row; Projekti_ID cannot be
    ''' changed through this method. Unlike AddProjectCalculation, the flag arrives as a Short, so
    ''' the caller must already have converted it to the numeric form the adapter query expects. A
    ''' missing ID updates nothing and raises no error.
    ''' </summary>
    Public Shared Function UpdateProjectCalculation(ByVal voConnection As SqlConnection, ByVal vID As Integer, vTunnus As String, vNimi As String, vMuistio As String, vMukanaLaajuusTiedoissa As Short) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Try
            Using loAdapter As New dsProjectTableAdapters.AlaKohdeTableAdapter
                loAdapter.Connection = voConnection
                loAdapter.UpdateQuery(vTunnus, vNimi, vMuistio, vMukanaLaajuusTiedoissa, vID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try

        Return loRes
    End Function

    ''' <summary>
    ''' Reads every Sijainti (location) row of a project through the generated adapter query
    ''' GetDataByProjektiID. It returns an empty table when the project has none and Nothing plus
    ''' SBErr on failure.
    ''' </summary>
    Public Shared Function ReturnLocationsByProjectIDDT(ByVal voConnection As SqlConnection, vProject_ID As Integer) As SBFunctionResult(Of dsProject.SijaintiDataTable)
        Dim loRes As New SBFunctionResult(Of dsProject.SijaintiDataTable)
        Try
            Using loAdapter As New dsProjectTableAdapters.SijaintiTableAdapter
                loAdapter.Connection = voConnection
                loRes.ReturnValue = loAdapter.GetDataByProjektiID(vProject_ID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try
        Return loRes
    End Function

    ''' <summary>
    ''' Reads one Sijainti row by its key, with the same result and error conventions as the other
    ''' typed-adapter readers above.
    ''' </summary>
    Public Shared Function ReturnLocationByIDDT(ByVal voConnection As SqlConnection, vID As Integer) As SBFunctionResult(Of dsProject.SijaintiDataTable)
        Dim loRes As New SBFunctionResult(Of dsProject.SijaintiDataTable)
        Try
            Using loAdapter As New dsProjectTableAdapters.SijaintiTableAdapter
                loAdapter.Connection = voConnection
                loRes.ReturnValue = loAdapter.GetDataByID(vID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try
        Return loRes
    End Function

    ''' <summary>
    ''' Inserts a Sijainti row for a project and returns the generated key. It follows the same
    ''' positional INSERT ... SELECT and &lt;INSERTID&gt; mechanism as AddProjectCalculation, so the
    ''' SELECT order must follow the Sijainti table's column order. Uniqueness of vTunnus is not
    ''' checked here; IsUniqueLocationCodeForProject exists for that.
    ''' </summary>
    Public Shared Function AddProjectLocation(ByVal voconnection As SqlConnection, vTunnus As String, vSelite As String, vProjekti_ID As Integer) As SBFunctionResult(Of Long)
        Dim loRes As New SBFunctionResult(Of Long)

        Dim lnDbID As Integer = 0
        Dim lsSQL As New System.Text.StringBuilder
        lsSQL.Append("INSERT INTO Sijainti ")
        lsSQL.Append("SELECT <INSERTID> AS ID, ")
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vTunnus) & " AS Tunnus, ")
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vSelite) & " AS Selite, ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProjekti_ID) & " AS Projekti_ID ")

        Dim loFunctionResult = SBDB.SQLExecuteInsertID(lsSQL.ToString, "Sijainti", "ID", lnDbID, voconnection)
        If Not loFunctionResult.HasError Then
            loRes.ReturnValue = lnDbID
        Else
            loRes.SBErr.SetError(loFunctionResult.SBErr)
        End If
        loFunctionResult = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Deletes one Sijainti row. Despite its name, vAlaKohde_ID is the Sijainti row's key, passed
    ''' straight to the Sijainti adapter's Delete. Location codes copied into other tables
    ''' (MRSijainti, RASijainti and so on) are left as they are.
    ''' </summary>
    Public Shared Function DeleteProjectLocation(ByVal voConnection As SqlConnection, vAlaKohde_ID As Integer) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Try
            Using loAdapter As New dsProjectTableAdapters.SijaintiTableAdapter
                loAdapter.Connection = voConnection
                loAdapter.Delete(vAlaKohde_ID)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try
        Return loRes
    End Function


    ''' <summary>
    ''' Updates a Sijainti row's Tunnus and Selite inside the caller's transaction. The adapter
    ''' query takes the key first (vID, vTunnus, vSelite), unlike the AlaKohde UpdateQuery, which
    ''' takes the key last. Changing a code here does not rename it in the tables that refer to it;
    ''' UpdateLocationCodeToOther does that.
    ''' </summary>
    Public Shared Function UpdateProjectLocation(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vID As Integer, vTunnus As String, vSelite As String) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Try
            ' The transaction is given to the adapter's constructor and the connection is set
            ' afterwards. The transaction must belong to voConnection, or SqlClient refuses to run
            ' the command.
            Using loAdapter As New dsProjectTableAdapters.SijaintiTableAdapter(voTrans)
                loAdapter.Connection = voConnection
                loAdapter.UpdateQuery(vID, vTunnus, vSelite)
            End Using
        Catch ex As SqlException
            loRes.SBErr.SetError(ex)
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
        End Try

        Return loRes
    End Function

    ''' <summary>
    ''' Saves a project from a ProjektiRow and, on success, returns its ID both as ReturnValue and
    ''' through vProjectID. First the standard default calculation for the project's classification,
    ''' hanketyyppi and rakennustyyppi is looked up. Then the row is inserted or updated according
    ''' to vTapa. An insert is followed by a default currency row and the default "A" calculation.
    ''' When vKopioiNimikkeistoltaTiedotProjektille is set, cost groups, summation codes, report
    ''' headings and report groups are copied from the classification. Finally the standard
    ''' calculation is linked as a reference item, and a new project gets its owner field. None of
    ''' these steps receives a transaction.
    ''' </summary>
    Public Shared Function SaveProject(ByVal voConnection As SqlConnection,
                                       ByVal vTapa As clsBTyypit.pnuEditointiTila,
                                       ByRef vProjectID As Integer,
                                       ByVal voProject As dsProject.ProjektiRow,
                                       ByRef vGetNewVersion As Boolean,
                                       vKopioiNimikkeistoltaTiedotProjektille As Boolean,
                                       vOwnerUserID As String,
                                       vShowDEVersion As Boolean) As SBFunctionResult(Of Integer)

        Dim loRes = New SBFunctionResult(Of Integer)

        Dim lbKopioiStandardiAlakohdeHinta As Boolean
        Dim lnProjectID As Integer
        Dim lcYleAlakohteet As Collection
        Dim lnStandardiAlkohde As Integer

        ' Nothing as the last argument means no standard row is excluded.
        ' lbKopioiStandardiAlakohdeHinta is only filled when a matching standard row exists,
        ' otherwise it keeps its default False.
        Dim loFuncResult As SBFunctionResult(Of Integer) = PalautaStandardiOletusAlakohde(voConnection, voProject.YleNimikkeisto_ID,
                                                                                          voProject.YleHanketyyppi_ID,
                                                                                          voProject.YleRakennustyyppi_ID,
                                                                                          lbKopioiStandardiAlakohdeHinta, Nothing)
        If loFuncResult.HasError Then
            loRes.SBErr.SetError(loFuncResult.SBErr)
        Else
            ' 0 here means no standard calculation is defined for this combination;
            ' LisaaStandardiKohdeViitekohteeksiJosEiOle then does nothing.
            lnStandardiAlkohde = loFuncResult.ReturnValue
        End If
        loFuncResult = Nothing

        If Not loRes.HasError Then
            ' loRes is replaced wholesale, so from here on the error state and ID come from the
            ' insert or update itself.
            loRes = LisaaMuutaProjekti(voConnection, vTapa, vProjectID, voProject, vGetNewVersion, lnStandardiAlkohde, lbKopioiStandardiAlakohdeHinta)

            Dim lnAddedProjectID As Integer
            ' A zero ID without an error happens when an update matched no Projekti row, or when
            ' vTapa is neither add nor change. In that case every follow-up step is skipped and
            ' the caller simply gets 0 back.
            If Not loRes.HasError AndAlso loRes.ReturnValue <> 0 Then
                lnAddedProjectID = loRes.ReturnValue
                'set the projectid to output parameter
                vProjectID = lnAddedProjectID
                ' Currency and default-calculation rows are created only for a new project; an
                ' update leaves both alone.
                If vTapa = clsBTyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    'Add default currency to projectcurrency
                    Dim loFuncRes = SaveDefaultCurrencyToProject(lnAddedProjectID, voConnection, voProject)
                    ' A currency failure is recorded, but the default calculation below is still
                    ' inserted, because that step does not test loRes first.
                    If Not loFuncRes.HasError Then
                    Else
                        loRes.SBErr.SetError(loFuncRes.SBErr)
                    End If

                    'add new calculation to Ala kohde table
                    Dim loFunction As SBFunctionResult(Of Long)
                    ' vProjectID has already been set to the new ID just above, so the calculation
                    ' is attached to the freshly inserted project.
                    loFunction = clsbproject.AddProjectCalculation(voConnection, LAA_OLETUS_ALAKOHDE_TUNNUS,
                                                                   LAA_OLETUS_ALAKOHDE_NIMI, vProjectID, "", True)
                    If loFunction.HasError Then
                        loRes.SBErr.SetError(loFunction.SBErr)
                    End If
                    loFunction = Nothing
                    '--------------------------------------
                End If

                ' The copy steps are chained: each one runs only if nothing before it, including
                ' the currency and calculation steps, has recorded an error.
                If vKopioiNimikkeistoltaTiedotProjektille AndAlso Not loRes.HasError Then


                    ' This first deletes the project's existing Kustannuslaji rows, and any
                    ' MaaraRivinPanokset rows whose cost group code the classification does not
                    ' know, then inserts copies of the classification's cost groups.
                    Dim loFunctionErrorResult = CopyDefaultCostGroupsFromClassificationSystem(voConnection, vProjectID, voProject.YleNimikkeisto_ID)
                    If Not loFunctionErrorResult.HasError Then
                    Else
                        loRes.SBErr.SetError(loFunctionErrorResult.SBErr)
                    End If
                    loFunctionErrorResult = Nothing

                    If Not loRes.HasError Then
                        loFunctionErrorResult = KopioiSummausKooditYllapidosta(voConnection, vProjectID, voProject.YleNimikkeisto_ID)
                        If Not loFunctionErrorResult.HasError Then
                        Else
                            loRes.SBErr.SetError(loFunctionErrorResult.SBErr)
                        End If
                        loFunctionErrorResult = Nothing
                    End If
                    ' Project report headings must exist before the report groups below are
                    ' copied. With vShowDEVersion, each copied group finds its
                    ' ProjectReportHeading_ID through a subquery on the project's headings by
                    ' description.
                    If Not loRes.HasError Then
                        'Tallennetaan Projektin otsikko ryhmät
                        loFunctionErrorResult = TallennaProjektinOtsikkoRyhmat(voConnection, vProjectID, voProject.YleNimikkeisto_ID)
                        If Not loFunctionErrorResult.HasError Then
                        Else
                            loRes.SBErr.SetError(loFunctionErrorResult.SBErr)
                        End If
                        loFunctionErrorResult = Nothing
                    End If
                    If Not loRes.HasError Then
                        ' TallennaHankkeidenRaporttiOtsikot works on a Collection of project IDs,
                        ' so the single project is wrapped in a one-item Collection.
                        lcYleAlakohteet = New Collection()
                        lcYleAlakohteet.Add(vProjectID)
                        loFunctionErrorResult = TallennaHankkeidenRaporttiOtsikot(voConnection, lcYleAlakohteet, voProject.YleNimikkeisto_ID, vShowDEVersion:=vShowDEVersion)
                        If Not loFunctionErrorResult.HasError Then
                        Else
                            loRes.SBErr.SetError(loFunctionErrorResult.SBErr)
                        End If
                        lcYleAlakohteet = Nothing
                        loFunctionErrorResult = Nothing
                    End If
                End If

                'lisätään standardikohde viitekohteeksi mikäli sitä ei ole jo koodattu käyttäjän toimesta
                Dim loNewLinkedFunctionError = LisaaStandardiKohdeViitekohteeksiJosEiOle(voConnection, vProjectID, lnStandardiAlkohde)
                If loNewLinkedFunctionError.HasError Then
                    loRes.SBErr.SetError(loNewLinkedFunctionError.SBErr)
                End If

                ' The owner custom field is written only when adding. A project being updated
                ' keeps its existing owner whatever vOwnerUserID holds.
                If vTapa = clsBTyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    Dim loFunctionError = New SBFunctionErrorResult
                    loFunctionError = clsBCustomerField.SetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJOmistaja", SBFormat.UiToBus_S(vOwnerUserID))
                    If loFunctionError.HasError Then
                        loRes.SBErr.SetError(loFunctionError.SBErr)
                    End If
                    loFunctionError = Nothing
                Else
                End If
                '---------------------------------

            End If
        End If

        Return loRes
    End Function

    ''' <summary>
    ''' Dispatches on vTapa to LisaaProjekti (add) or MuutaProjekti (change) and normalises their
    ''' results. On success ReturnValue is the project ID, and 0 means nothing was saved. Any other
    ''' vTapa value falls through the Select with ReturnValue 0 and no error. vGetNewVersion is set
    ''' to False before either branch runs.
    ''' </summary>
    Protected Shared Function LisaaMuutaProjekti(ByVal voConnection As SqlConnection, ByVal vTapa As clsBTyypit.pnuEditointiTila, ByVal vProjectID As Integer, ByVal voProject As dsProject.ProjektiRow, ByRef vGetNewVersion As Boolean, vStandardiAlkohde As Integer, ByRef vKopioiStandardiAlkohdeHinta As Boolean) As SBFunctionResult(Of Integer)
        Dim loRes As New SBFunctionResult(Of Integer)
        vGetNewVersion = False
        If Not loRes.HasError Then
            Select Case vTapa
                Case clsBTyypit.pnuEditointiTila.pniEditointiTilaLisays
                    ' Inserted projects are always tagged with the enuQuantityManager program
                    ' type; the caller cannot choose another one through this path.
                    Dim loInsertProjectFunctionResult = LisaaProjekti(voConnection, vProjectID, voProject, vGetNewVersion,
                                                                      clsBTyypit.enuProjektiOhjelmaTyyppi.enuQuantityManager,
                                                                      vKopioiStandardiAlkohdeHinta, vStandardiAlkohde)

                    If loInsertProjectFunctionResult.HasError Then
                        loRes.SBErr = loInsertProjectFunctionResult.SBErr
                    Else
                        If loInsertProjectFunctionResult.ReturnValue = 0 Then
                            loRes.ReturnValue = 0
                        Else
                            loRes.ReturnValue = loInsertProjectFunctionResult.ReturnValue
                        End If
                    End If
                    loInsertProjectFunctionResult = Nothing
                Case clsBTyypit.pnuEditointiTila.pniEditointiTilaMuutos

                    ' MuutaProjekti's ReturnValue is the number of rows the adapter's UpdateQuery
                    ' changed, not an ID. A nonzero count is therefore translated back into
                    ' vProjectID, and 0 means no row with that ID exists.
                    Dim loUpdateProjectFunctionResult = MuutaProjekti(voConnection, vProjectID, voProject, vGetNewVersion, vStandardiAlkohde, vKopioiStandardiAlkohdeHinta)
                    If loUpdateProjectFunctionResult.HasError Then
                        loRes.SBErr = loUpdateProjectFunctionResult.SBErr
                    ElseIf loUpdateProjectFunctionResult.ReturnValue = 0 Then
                        loRes.ReturnValue = 0
                    Else
                        loRes.ReturnValue = vProjectID
                    End If
                    loUpdateProjectFunctionResult = Nothing

            End Select
        End If
        Return loRes
    End Function

    ''' <summary>
    ''' Builds the "code (Ver n) name" label from a reader already positioned on a row. When the
    ''' Nimi column has a value, it is used together with ProjektiTunnus and Versio. Otherwise
    ''' ProjektiNimi is used together with ProjektiTunnus and ProjektiVersio, which fits queries
    ''' that join the project under prefixed aliases. Both branches read Nimi first, so the reader
    ''' must contain a Nimi column. A missing column raises an exception, which is caught and turned
    ''' into an error with ReturnValue "". When both names are empty, ReturnValue stays Nothing and
    ''' no error is set.
    ''' </summary>
    Public Shared Function PalautaProjektinTunnisteTiedotRecosta(vProjektiReco As SqlDataReader) As SBFunctionResult(Of String)
        Dim loRes As New SBFunctionResult(Of String)

        Try
            Dim lsProjektinNimi As String
            If Not SBYle.YLEOnkoArvoTyhjaTaiNull(vProjektiReco("Nimi")) Then
                lsProjektinNimi = SBFormat.RecoToBus_S(vProjektiReco("Nimi"))
                loRes.ReturnValue = clsbproject.MuodostaProjektinTunnisteTiedot(SBFormat.RecoToBus_S(vProjektiReco("ProjektiTunnus")),
                                                                                 SBFormat.RecoToBus_S(vProjektiReco("Versio")),
                                                                                 lsProjektinNimi)
            ElseIf Not SBYle.YLEOnkoArvoTyhjaTaiNull(vProjektiReco("ProjektiNimi")) Then
                lsProjektinNimi = SBFormat.RecoToBus_S(vProjektiReco("ProjektiNimi"))
                loRes.ReturnValue = clsbproject.MuodostaProjektinTunnisteTiedot(SBFormat.RecoToBus_S(vProjektiReco("ProjektiTunnus")),
                                                                                 SBFormat.RecoToBus_S(vProjektiReco("ProjektiVersio")),
                                                                                 lsProjektinNimi)
            End If
        Catch ex As Exception
            loRes.SBErr.SetError(ex)
            loRes.ReturnValue = ""
        End Try

        Return loRes
    End Function

    ''' <summary>
    ''' Formats the project's identifying text. For example, code "P100", version "2" and name
    ''' "School" are combined as "P100 (Ver 2)" and "School" with a space between them through
    ''' SBYle.YLEYhdistaMJ. The version is embedded as given, with no numeric formatting.
    ''' </summary>
    Public Shared Function MuodostaProjektinTunnisteTiedot(vProjektiTunnus As String, vProjektiVersio As String, vProjektiNimi As String) As String
        Dim lsRet As String
        lsRet = SBYle.YLEYhdistaMJ(vProjektiTunnus & " (Ver " & vProjektiVersio & ")", vProjektiNimi, " ")
        Return lsRet
    End Function

    ''' <summary>
    ''' Inserts a new Projekti row from the ProjektiRow with one long positional INSERT ... SELECT
    ''' and reports the new key through ReturnValue. The SELECT must list values in the Projekti
    ''' table's column order. After the insert, Muistio is written by a separate UPDATE and a
    ''' matching Projekti2 row is ensured. vProjectID is ByVal, so setting it below only affects
    ''' this method's later calls.
    ''' </summary>
    Protected Shared Function LisaaProjekti(ByVal voConnection As SqlConnection,
                                            ByVal vProjectID As Integer,
                                            ByVal voProject As dsProject.ProjektiRow,
                                            ByRef vGetNewVersion As Boolean,
                                            vProjektiOhjelmanTyyppi As clsBTyypit.enuProjektiOhjelmaTyyppi,
                                            ByRef vKopioiStandardiAlakohdeHinta As Boolean,
                                            vStandardiAlkohde As Integer) As SBFunctionResult(Of Integer)
        Dim loRes As New SBFunctionResult(Of Integer)

        Dim lsSQL As String

        lsSQL = "INSERT INTO Projekti SELECT "
        lsSQL &= "<INSERTID> as ID,"
        ' The social-cost display and litter columns always start out as empty text for a new
        ' project, whatever the row contains.
        lsSQL &= "'' AS SosiaaliKulunNayttoKL,"
        lsSQL &= "'' AS SosiaaliKuluLitteraTunnus, "
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Projektitunnus) & " as ProjektiTunnus,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Versio) & " as Versio,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Nimi) & " as Nimi,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Osoite) & " as Osoite,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Postinumero) & " as PostiNumero,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Postitoimipaikka) & " as PostiToimiPaikka,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.YleHanketyyppi_ID) & " as YleHankeTyyppi_ID,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.YleRakennustyyppi_ID) & " as YleRakennusTyyppi_ID,"
        lsSQL &= SBFormat.BusToSQL_Date(voProject.Perustamispaiva) & " as PerustamisPaiva,"
        ' Nullable date fields become a literal Null when the row has no value; otherwise the date
        ' is formatted as a SQL literal.
        If voProject.Tarjouspaiva_Nullable Is Nothing Then
            lsSQL &= "Null AS TarjousPaiva, "
        Else
            lsSQL &= SBFormat.BusToSQL_Date(voProject.Tarjouspaiva, False) & " as TarjousPaiva,"
        End If

        lsSQL &= SBFormat.BusToSQL_Dbl(voProject.Urakkasumma, 5) & " as UrakkaSumma,"
        ' An empty project group is stored as NULL rather than an empty string.
        ' PalautaOikeusAsteProjektinRyhmalle later treats a missing group as "no group" and falls
        ' back to the default rights level.
        If Not String.IsNullOrEmpty(voProject.YleProjektiRyhma_ID) Then
            lsSQL &= SBFormat.BusToSQL_S_DB(voProject.YleProjektiRyhma_ID) & " as YleProjektiRyhma_ID,"
        Else
            lsSQL &= "Null AS YleProjektiRyhma_ID, "
        End If
        ' The project sub-group is always NULL on insert; no value from the row is used for it.
        lsSQL &= "Null as YleProjektiAlaRyhma_ID, "
        If Not String.IsNullOrEmpty(voProject.YleNimikkeisto_ID) Then
            lsSQL &= SBFormat.BusToSQL_S_DB(voProject.YleNimikkeisto_ID) & " as YleNimikkeisto_ID, "
        Else
            lsSQL &= "Null as YleNimikkeisto_ID, "
        End If
        ' Muistio is inserted empty on purpose and filled by the separate UPDATE after the insert.
        ' If that second statement fails, the project row already exists and the error is reported
        ' on top of it.
        lsSQL &= SBFormat.BusToSQL_S_DB("") & " as Muistio, "
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.salasana) & " as Salasana, "
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.OletusValuutta) & " as oletusvaluutta, "
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.LaskentaValuutta) & " as laskentavaluutta, "
        lsSQL &= SBFormat.RecoToSQL_TF(voProject.EiValuuttaKasittelya) & " as eivaluuttakasittelya, "
        ' The standard calculation found by PalautaStandardiOletusAlakohde is stored with the
        ' project, together with whether its prices should be copied; 0 means none was found.
        lsSQL &= SBFormat.BusToSQL_Long(vStandardiAlkohde) & " as StandardiAlakohde_ID, "
        lsSQL &= SBFormat.RecoToSQL_TF(vKopioiStandardiAlakohdeHinta) & " as KopioiStandardiAlakohteeltaHinnat,"
        lsSQL &= SBFormat.BusToSQL_Dbl(voProject.Indeksi) & " as Indeksi, "
        lsSQL &= SBFormat.BusToSQL_Dbl(voProject.TAVIndeksi) & " as TAVIndeksi,"
        lsSQL &= SBFormat.BusToSQL_Dbl(voProject.TAKIndeksi) & " as TAKIndeksi,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Indeksikausi) & " as IndeksiKausi,"
        If voProject.RakennusaikaKK_Nullable Is Nothing Then
            lsSQL &= "Null as RakennusaikaKK,"
        Else
            lsSQL &= SBFormat.BusToSQL_Dbl(voProject.RakennusaikaKK) & " as RakennusaikaKK,"
        End If
        If voProject.RakennusaikaTEHKK_Nullable Is Nothing Then
            lsSQL &= "Null as RakennusaikaTEHKK,"
        Else
            lsSQL &= SBFormat.RecoToSQL_Dbl(voProject.RakennusaikaTEHKK) & " as RakennusaikaTEHKK,"
        End If
        lsSQL &= SBFormat.RecoToSQL_TF(voProject.Omakohde) & " as OmaKohde,"
        lsSQL &= SBFormat.RecoToSQL_Dbl(voProject.AlvPros) & " as AlvPros,"
        lsSQL &= SBFormat.RecoToSQL_Dbl(voProject.AlvProsOmaKohde) & " as AlvProsOmaKohde,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Toteutusmuoto) & " as Toteutusmuoto,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Rahoitusmuoto) & " as Rahoitusmuoto,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Kalleusluokka) & " as Kalleusluokka,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.TyyppiLuokka) & " as Tyyppiluokka,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.PohjakurssiValuutta) & " as PohjakurssiValuutta,"


        ' A new project is flagged as belonging to offer calculation only: -1, the VB value of
        ' True, for TarjousLaskenta, and 0 for the other two. HaeOnkoProjektiMuissaLaskelmissa
        ' later reads these three flags.
        lsSQL &= "-1 as TarjousLaskenta,"
        lsSQL &= "0 as TavoiteLaskenta,"
        lsSQL &= "0 as TarkkailuLaskenta,"
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Rakennusaika) & " as Rakennusaika, "
        If voProject.RakennusAikaAlkaa_Nullable Is Nothing Then
            lsSQL &= "Null as RakennusaikaAlkaa, "
        Else
            lsSQL &= SBFormat.BusToSQL_Date(voProject.RakennusAikaAlkaa, False) & " as RakennusaikaAlkaa, "
        End If
        If voProject.RakennusAikaPaattyy_Nullable Is Nothing Then
            lsSQL &= "Null as RakennusaikaPaattyy, "
        Else
            lsSQL &= SBFormat.BusToSQL_Date(voProject.RakennusAikaPaattyy, False) & " as RakennusaikaPaattyy, "
        End If
        lsSQL &= SBFormat.RecoToSQL_TF(voProject.Insinoorinkate) & " as Insinoorinkate, "

        lsSQL &= SBFormat.RecoToSQL_TF(voProject.PerustaUudetLitterat) & " as PerustaUudetLitterat, "
        lsSQL &= SBFormat.BusToSQL_S_DB(voProject.Vaihe) & " as Vaihe, "
        lsSQL &= SBFormat.RecoToSQL_TF(voProject.NaytaPanoskerroin) & " as NaytaPanoskerroin, "

        lsSQL &= SBFormat.RecoToSQL_Long(vProjektiOhjelmanTyyppi) & " as OhjelmaTyyppi, "
        lsSQL &= SBFormat.RecoToSQL_Long(voProject.KayttoliittymaAsetus) & " as KayttoliittymaAsetus, "

        ' YleAlue_ID is the last column, so neither branch ends with a comma. Any column added
        ' after it must add the separator here.
        If Not SBYle.YLEOnkoArvoTyhjaTaiNull(voProject.YleAlue_ID) Then
            lsSQL &= SBFormat.BusToSQL_S_DB(voProject.YleAlue_ID) & " as YleAlue_ID "
        Else
            lsSQL &= "Null as YleAlue_ID "
        End If

        If Not loRes.HasError Then
            Dim lnID As Integer
            Dim loFuncRes As SBFunctionResult(Of Long)
            ' SQLExecuteInsertID takes care of the <INSERTID> placeholder for table Projekti, key
            ' column ID, and hands the new key back through lnID.
            loFuncRes = SBDB.SQLExecuteInsertID(lsSQL, "Projekti", "ID", lnID, voConnection)
            If Not loFuncRes.HasError Then
                loRes.ReturnValue = lnID
                vProjectID = lnID

                'pelaa varman päälle päivitetään muistio (lokahtaa tarvittaessa)
                If Not loRes.HasError Then
                    ' Writes the memo text for the row just created; this is the statement the
                    ' empty Muistio in the INSERT above was waiting for.
                    lsSQL = "UPDATE Projekti SET "
                    lsSQL &= "Muistio = " & SBFormat.BusToSQL_S_DB(voProject.Muistio)
                    lsSQL &= "WHERE ID = " & SBFormat.BusToSQL_Long(lnID)
                    loFuncRes = SBDB.SQLExecute(lsSQL, voConnection)
                    If loFuncRes.HasError Then
                        loRes.SBErr.SetError(loFuncRes.SBErr)
                    End If
                    loFuncRes = Nothing
                End If

                If Not loRes.HasError Then
                    Dim loErr As SBFunctionErrorResult
                    ' Every project needs a companion row in Projekti2. This call creates one only
                    ' when it is missing, so calling it again is harmless.
                    loErr = LisaaProjektiIDProjekti2Tauluun(vProjectID, voConnection)
                    If loErr.HasError Then loRes.SBErr.SetError(loErr.SBErr)
                    loErr = Nothing
                End If

            Else
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
        End If


        Return loRes
    End Function

    ''' <summary>
    ''' Updates an existing project through the typed adapter's UpdateQuery, which receives every
    ''' editable field and the key last. Its return value, the number of rows changed, becomes
    ''' ReturnValue, so 0 means no project has this ID. Afterwards Muistio is written by a separate
    ''' UPDATE, and the Projekti2 companion row is ensured as for an insert.
    ''' </summary>
    Protected Shared Function MuutaProjekti(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal voProject As dsProject.ProjektiRow, ByRef vGetNewVersion As Boolean, vStandardiAlkohde As Integer, ByRef vKopioiStandardiAlkohdeHinta As Boolean) As SBFunctionResult(Of Integer)
        Dim loRes As New SBFunctionResult(Of Integer)

        If Not loRes.HasError Then
            Try
                Using loAdapter As New dsProjectTableAdapters.ProjektiTableAdapter
                    loAdapter.Connection = voConnection
                    ' The long argument list is positional and must stay in the order of the
                    ' UpdateQuery parameters. Nullable dates and months are passed through their
                    ' _Nullable properties so a missing value reaches the database as NULL.
                    loRes.ReturnValue = loAdapter.UpdateQuery(voProject.Projektitunnus, voProject.Nimi, voProject.Versio,
                                                              voProject.YleProjektiRyhma_ID, voProject.YleNimikkeisto_ID,
                                                              voProject.YleRakennustyyppi_ID, voProject.YleHanketyyppi_ID,
                                                              voProject.Osoite, voProject.Postinumero,
                                                              voProject.Postitoimipaikka, voProject.Perustamispaiva,
                                                              voProject.salasana, voProject.OletusValuutta, voProject.LaskentaValuutta, voProject.PohjakurssiValuutta, voProject.AlvPros, voProject.Insinoorinkate,
                                                              voProject.KayttoliittymaAsetus, voProject.Tarjouspaiva_Nullable, voProject.Urakkasumma,
                                                              voProject.Indeksikausi, voProject.RakennusaikaKK_Nullable, voProject.RakennusaikaTEHKK_Nullable, voProject.Omakohde,
                                                              voProject.AlvProsOmaKohde, voProject.Toteutusmuoto, voProject.Rahoitusmuoto,
                                                              voProject.Kalleusluokka, voProject.TyyppiLuokka, voProject.Rakennusaika, voProject.RakennusAikaAlkaa_Nullable,
                                                              voProject.RakennusAikaPaattyy_Nullable, voProject.Vaihe, voProject.NaytaPanoskerroin, voProject.YleAlue_ID, vStandardiAlkohde,
                                                              Short.Parse(SBFormat.BusToSQL_TF(vKopioiStandardiAlkohdeHinta)), vProjectID)
                End Using
            Catch ex As SqlException
                loRes.SBErr.SetError(ex)
            Catch ex As Exception
                loRes.SBErr.SetError(ex)
            End Try

        End If
        ' The memo is always written by its own statement, both on insert and on update, so the
        ' two paths store Muistio the same way.
        If Not loRes.HasError Then
            Dim lsSQL As String

            lsSQL = "UPDATE Projekti SET "
            lsSQL &= "Muistio = " & SBFormat.BusToSQL_S_DB(voProject.Muistio)
            lsSQL &= "WHERE ID = " & SBFormat.BusToSQL_Long(vProjectID)
            Dim loFuncResult As SBFunctionResult(Of Long)
            loFuncResult = SBDB.SQLExecute(lsSQL, voConnection)
            If loFuncResult.HasError Then
                loRes.SBErr.SetError(loFuncResult.SBErr)
            End If
            loFuncResult = Nothing
        End If

        ' Makes sure a Projekti2 row exists also for projects that are only updated, not just for
        ' ones inserted through LisaaProjekti.
        If Not loRes.HasError Then
            Dim loErr As SBFunctionErrorResult
            loErr = LisaaProjektiIDProjekti2Tauluun(vProjectID, voConnection)
            If loErr.HasError Then loRes.SBErr.SetError(loErr.SBErr)
            loErr = Nothing
        End If


        Return loRes
    End Function

    ''' <summary>
    ''' Finds the standard calculation configured for a classification, hanketyyppi and
    ''' rakennustyyppi combination, returning its Alakohde_ID or 0. vKopioiHinta is only written
    ''' when a row is found, so on 0 the caller's value stays as it was. An empty hanketyyppi or
    ''' rakennustyyppi matches rows where that column IS NULL, not rows with any value.
    ''' vEiHuomioonID leaves one standard row out of the search.
    ''' </summary>
    Public Shared Function PalautaStandardiOletusAlakohde(ByVal voConnection As SqlConnection,
                                                          ByVal vNimikkeistoID As String,
                                                          ByVal vHankeTyyppiID As String,
                                                          ByVal vRakennusTyyppiID As String,
                                                          ByRef vKopioiHinta As Boolean, vEiHuomioonID As Integer?) As SBFunctionResult(Of Integer)
        Dim loRes = New SBFunctionResult(Of Integer)

        ' TOP 1 is used without ORDER BY, so when several standard rows match the same
        ' combination, the database decides which one is returned.
        Dim lsSQL As String = "SELECT TOP 1 * FROM YleRakennusTyypinStandardiKohteet "
        lsSQL &= "WHERE (YleNimikkeisto_ID = " & SBFormat.BusToSQL_S_DB(vNimikkeistoID) & ") AND "
        ' For example, classification N1, an empty hanketyyppi, rakennustyyppi R1 and exclusion 5
        ' give: WHERE (YleNimikkeisto_ID = N1) AND YleHankeTyyppi_ID is Null AND
        ' YleRakennusTyyppi_ID = R1 AND (ID <> 5), with N1 and R1 written as SBFormat text
        ' literals.
        If Not SBYle.YLEOnkoArvoTyhjaTaiNull(vHankeTyyppiID) Then
            lsSQL &= "YleHankeTyyppi_ID = " & SBFormat.BusToSQL_S_DB(vHankeTyyppiID) & " AND "
        Else
            lsSQL &= "YleHankeTyyppi_ID is Null AND "
        End If
        If Not SBYle.YLEOnkoArvoTyhjaTaiNull(vRakennusTyyppiID) Then
            lsSQL &= "YleRakennusTyyppi_ID = " & SBFormat.BusToSQL_S_DB(vRakennusTyyppiID) & " "
        Else
            lsSQL &= "YleRakennusTyyppi_ID is Null "
        End If
        If Not SBYle.YLEOnkoArvoTyhjaTaiNull(vEiHuomioonID) Then
            lsSQL &= "AND (ID <> " & SBFormat.BusToSQL_Int(vEiHuomioonID) & ");"
        Else
            lsSQL &= ";"
        End If
        Dim loFuncRes As SBFunctionResult(Of SqlDataReader)
        loFuncRes = SBDB.FillDataReader(lsSQL, voConnection)
        If Not loFuncRes.HasError Then
            Dim loReader As SqlDataReader = loFuncRes.ReturnValue
            If loReader.Read Then
                ' loFuncRes.ReturnValue is the same reader as loReader, which is positioned on the
                ' first row by the Read above.
                loRes.ReturnValue = SBFormat.RecoToBus_Int(loFuncRes.ReturnValue.Item("Alakohde_ID"))
                vKopioiHinta = SBFormat.RecoToBus_TF(loFuncRes.ReturnValue.Item("kopioihinta"))
            Else
                loRes.ReturnValue = 0
            End If
            ' The reader is closed before returning, so the caller's connection is free for its
            ' next command.
            loReader.Close()
            loReader = Nothing
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Ensures the project has a row in Projekti2 by checking first and inserting only when no
    ''' value comes back. Two callers running this at the same moment could both pass the check. The
    ''' InsertQuery row count is evaluated but not acted on, so only exceptions count as failure.
    ''' </summary>
    Public Shared Function LisaaProjektiIDProjekti2Tauluun(ByVal vProjektiID As Integer, ByVal voConnection As SqlConnection) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Dim lsSQL As String = "SELECT Projekti_id FROM Projekti2 WHERE Projekti_ID = " & SBFormat.BusToSQL_Long(vProjektiID)
        Dim loFuncRes = SBDB.ReadOneValueFromDBWithQuery(lsSQL, voConnection)
        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        Else
            If SBYle.YLEOnkoArvoTyhjaTaiNull(loFuncRes.ReturnValue) Then
                Try
                    Using loAdapter As New dsProjectTableAdapters.Projekti2TableAdapter
                        loAdapter.Connection = voConnection
                        If (loAdapter.InsertQuery(vProjektiID) > 0) Then
                        End If
                    End Using
                Catch ex As SqlException
                    loRes.SBErr.SetError(ex)
                Catch ex As Exception
                    loRes.SBErr.SetError(ex)
                End Try
            End If
        End If

        Return loRes
    End Function

    ''' <summary>
    ''' Gives the project one Valuuttakurssi row for its default currency with rate 1 and an empty
    ''' description, so calculations in the default currency need no conversion. The generated key
    ''' lands in lnDBID and is not returned.
    ''' </summary>
    Public Shared Function SaveDefaultCurrencyToProject(vProjectID As Long, voConnection As SqlConnection, voProject As dsProject.ProjektiRow) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Dim lnDBID As Integer
        Dim lsSql As String
        lsSql = "INSERT INTO Valuuttakurssi "
        lsSql &= "SELECT "
        lsSql &= "<INSERTID> as valuuttakurssi_ID, "
        lsSql &= SBFormat.BusToSQL_Long(vProjectID) & " as projekti_ID, "
        lsSql &= "'' as selite, "
        lsSql &= "1 as kurssi, "
        lsSql &= SBFormat.BusToSQL_S_DB(voProject.OletusValuutta) & " as tunnus"

        Dim loFuncRes = SBDB.SQLExecuteInsertID(lsSql, "Valuuttakurssi", "valuuttakurssi_ID", lnDBID, voConnection)
        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If

        Return loRes
    End Function

    ''' <summary>
    ''' Decides whether the user may delete the project. Restricted users never may. For others, the
    ''' rights level on the project's group must be at least 2. When the project has no group, the
    ''' level from PalautaProjektinOikeusAste must also be at least 2. ReturnValue starts as True
    ''' and is not reset when an error occurs, so HasError must be checked first. For example, a
    ''' non-admin on a project without a group gets level 2 from the group check and then whatever
    ''' the project's own Projektisuojaus rows give.
    ''' </summary>
    Public Shared Function CanUserDeleteProject(ByVal voConnection As SqlConnection, vProject_ID As Integer, vAdminUser As Boolean,
                                                vRestrictedUser As Boolean, vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsReturnProjectGroupID As String = String.Empty
        loRes.ReturnValue = True

        'Muokkausrestricted use = true (katselu käyttäjä
        If vRestrictedUser Then
            loRes.ReturnValue = False
        Else
            Dim loFuncRes = PalautaOikeusAsteProjektinRyhmalle(voConnection, vProject_ID, vAdminUser, vKayttajaJaNTRyhmat, lsReturnProjectGroupID)
            If Not loFuncRes.HasError Then
                If loFuncRes.ReturnValue >= 2 Then
                    ' An empty group ID means the group check only returned the default level 2.
                    ' The decision then rests on the project-specific rights instead.
                    If Len(Trim(lsReturnProjectGroupID)) = 0 Then
                        Dim loFunc = PalautaProjektinOikeusAste(voConnection, vProject_ID, vAdminUser, vKayttajaJaNTRyhmat)
                        If Not loFunc.HasError Then
                            If loFunc.ReturnValue < 2 Then loRes.ReturnValue = False
                        Else
                            loRes.SBErr.SetError(loFunc.SBErr)
                        End If
                        loFunc = Nothing
                    End If
                Else
                    loRes.ReturnValue = False
                End If
            Else
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
        End If

        Return loRes
    End Function

    ''' <summary>
    ''' Reads the project's YleProjektiRyhma_ID, hands it back through the optional ByRef
    ''' vProjektiRyhma_ID, and returns the user's rights level on that group. vProjektiRyhma_ID is
    ''' cleared first, so after a failed read it is empty, not left with the caller's value. When
    ''' the project has no group, the level comes from PalautaProjektiRyhmanOikeusAste's empty-group
    ''' rule.
    ''' </summary>
    Public Shared Function PalautaOikeusAsteProjektinRyhmalle(ByVal voConnection As SqlConnection, vProjektiID As Integer,
                                                              vAdminUser As Boolean, vKayttajaJaNTRyhmat As String, Optional ByRef vProjektiRyhma_ID As String = "") As SBFunctionResult(Of Integer)
        Dim loRes As New SBFunctionResult(Of Integer)

        Dim loSQL As New System.Text.StringBuilder
        Dim lsProjektiRyhma As String = String.Empty

        vProjektiRyhma_ID = ""
        loRes.ReturnValue = 0

        loSQL.Append("SELECT YleProjektiRyhma_ID FROM Projekti WHERE ID = ")
        loSQL.Append(SBFormat.BusToSQL_Int(vProjektiID))

        Dim loFuncRes = SBDB.ReadOneValueFromDBWithQuery(loSQL.ToString, voConnection)
        If Not loFuncRes.HasError Then
            lsProjektiRyhma = SBFormat.RecoToBus_S(loFuncRes.ReturnValue)
            vProjektiRyhma_ID = lsProjektiRyhma
            '30.08.2011 Jos status 2 ei tarvitse tehdä näitä oikeuksien tarkistuksia
            Dim loOikeusTaso = PalautaProjektiRyhmanOikeusAste(voConnection, lsProjektiRyhma, vAdminUser, vKayttajaJaNTRyhmat)
            If Not loOikeusTaso.HasError Then
                loRes.ReturnValue = loOikeusTaso.ReturnValue
            Else
                loRes.SBErr.SetError(loOikeusTaso.SBErr)
            End If
            loOikeusTaso = Nothing
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If

        loFuncRes = Nothing
        loSQL = Nothing
        Return loRes

    End Function

    'funktio hakee projektiryhman oikeusasteen vertailua varten
    Public Shared Function PalautaProjektiRyhmanOikeusAste(ByVal voConnection As SqlConnection, vProjektiRyhmaID As String, vAdminUser As Boolean, vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of Integer)

        Dim loRes As New SBFunctionResult(Of Integer)
        Dim loSQL As New StringBuilder
        Dim loReader As SqlDataReader

        loRes.ReturnValue = 0

        If Not vAdminUser Then
            If Len(vProjektiRyhmaID) <> 0 Then
                loSQL.Append("SELECT TOP 1 OikeusTaso FROM YleSAKayttajatProjektiRyhma ")
                loSQL.Append("WHERE (YleSAKayttajat_ID IN(")
                loSQL.Append(vKayttajaJaNTRyhmat)
                loSQL.Append(")")
                loSQL.Append(") AND (YleProjektiRyhma_ID = ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(vProjektiRyhmaID))
                loSQL.Append(")")
                loSQL.Append(" ORDER BY OikeusTaso Desc")

                Dim loFuncRes = SBDB.FillDataReader(loSQL.ToString, voConnection)
                If Not loFuncRes.HasError Then
                    loReader = loFuncRes.ReturnValue
                    ' TOP 1 returns at most one row, and the loop only keeps a value that is
                    ' higher than the current one. The result is the maximum even if the query
                    ' later returns more rows.
                    Do While loReader.Read
                        If SBFormat.RecoToBus_Int(loReader.Item("Oikeustaso")) > loRes.ReturnValue Then
                            loRes.ReturnValue = SBFormat.RecoToBus_Int(loReader.Item("Oikeustaso"))
                        End If
                    Loop

                    loReader.Close()
                    loReader = Nothing
                Else
                    loRes.SBErr.SetError(loFuncRes.SBErr)
                End If
                ' On the success path this is the reader already closed above. Closing a closed
                ' SqlDataReader has no effect, so the second call is harmless.
                If loFuncRes.ReturnValue IsNot Nothing Then loFuncRes.ReturnValue.Close()
                loFuncRes = Nothing

            Else
                loRes.ReturnValue = 2
            End If
        Else
            loRes.ReturnValue = 3
        End If

        loSQL = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Returns the user's rights level on one project. Admins get 3. Otherwise the Projektisuojaus
    ''' rows for the user's IDs decide: a row with MuutosOikeus gives at least 2, a view-only row
    ''' gives at least 1, and the highest of all rows wins. If the project has protection rows but
    ''' none of them grants either right, the level is 0. Only when no protection rows exist at all
    ''' is the project group's level used, or 2 when the project has no group. For example, one
    ''' view-only row plus one edit row gives 2.
    ''' </summary>
    Public Shared Function PalautaProjektinOikeusAste(ByVal voConnection As SqlConnection, vProjektiID As Integer, vAdminUser As Boolean, vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of Integer)
        Dim loRes As New SBFunctionResult(Of Integer)

        Dim loSQL As New StringBuilder
        Dim lsProjektiRyhma As String = String.Empty
        Dim lnTemp As Integer = 0
        Dim lbKayttajaProjektiOikeus As Boolean
        Dim loReader As SqlDataReader

        If vAdminUser Then
            loRes.ReturnValue = 3
        Else
            Dim loFuncRes = ProjektinKayttajaOikeusValinnatRecoHae(voConnection, vProjektiID, vKayttajaJaNTRyhmat)
            If Not loFuncRes.HasError Then
                loReader = loFuncRes.ReturnValue
                If loReader.HasRows Then
                    lbKayttajaProjektiOikeus = True
                    Do While loReader.Read
                        ' Edit rights are tested before view rights, so a row that has both flags
                        ' counts as level 2, not 1.
                        If SBFormat.RecoToBus_TF(loReader.Item("MuutosOikeus")) Then 'Panee MuutosOikeuksien tarkistuksen eka, koska jos on ollut muutosoikeus, excel2 taulua ei haluta muokkaukseen
                            If loRes.ReturnValue < 2 Then loRes.ReturnValue = 2
                        ElseIf SBFormat.RecoToBus_TF(loReader.Item("KatseluOikeus")) Then 'Toisensijaisesti katseluoikeus
                            If loRes.ReturnValue < 1 Then loRes.ReturnValue = 1
                        End If
                    Loop
                Else
                    lbKayttajaProjektiOikeus = False
                End If

                ' The reader must be closed before the group lookup below, which opens its own
                ' reader on the same connection. Without MARS, SqlClient allows only one open
                ' reader per connection.
                loReader.Close()

                If Not lbKayttajaProjektiOikeus Then
                    ' tarkistetaan oikeudet projektiryhmässä olevan kayttajan oikeusasteen mukaan
                    Dim loTempFunc = PalautaOikeusAsteProjektinRyhmalle(voConnection, vProjektiID, vAdminUser, vKayttajaJaNTRyhmat, lsProjektiRyhma)
                    If Not loTempFunc.HasError Then
                        lnTemp = loTempFunc.ReturnValue
                        ' A project with no group has no group grants to fall back on, so every
                        ' non-admin gets the default level 2.
                        If Len(Trim(lsProjektiRyhma)) <> 0 Then
                            loRes.ReturnValue = lnTemp
                        Else
                            loRes.ReturnValue = 2
                        End If
                    Else
                        loRes.SBErr.SetError(loTempFunc.SBErr)
                    End If
                    loTempFunc = Nothing
                End If
            Else
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
        End If


        loSQL = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Returns an open reader over the project's Projektisuojaus rows for the given user and group
    ''' IDs. The caller owns it and must close it before issuing other commands on the connection.
    ''' vKayttajaJaNTRyhmat is inserted verbatim into IN(...), with the same format rule as in
    ''' PalautaProjektiRyhmanOikeusAste.
    ''' </summary>
    Public Shared Function ProjektinKayttajaOikeusValinnatRecoHae(ByVal voConnection As SqlConnection, vProject_ID As Integer, vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of SqlDataReader)

        Dim loRes As New SBFunctionResult(Of SqlDataReader)

        Dim loSQL As New System.Text.StringBuilder

        loSQL.Append("SELECT * FROM Projektisuojaus ")
        loSQL.Append(" WHERE YleSAKayttajat_ID IN(")
        loSQL.Append(vKayttajaJaNTRyhmat)
        loSQL.Append(")")
        loSQL.Append(" AND Projekti_ID = ")
        loSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))

        Dim loFuncRes = SBDB.FillDataReader(loSQL.ToString, voConnection)
        If Not loFuncRes.HasError Then
            loRes.ReturnValue = loFuncRes.ReturnValue
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        loSQL = Nothing

        Return loRes
    End Function

    ''' <summary>
    ''' Runs a single-value query, in practice a COUNT, and turns it into True when the value is
    ''' present and greater than 0. An empty value and 0 both give False. For example, COUNT 3 gives
    ''' True and COUNT 0 gives False.
    ''' </summary>
    Private Shared Function ReadOneSQLValue(ByVal voConnection As SqlConnection, ByVal vSQL As String) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim loFuncRes = SBDB.ReadOneValueFromDBWithQuery(vSQL, voConnection)
        If Not loFuncRes.HasError Then
            If SBYle.YLEOnkoArvoTyhjaTaiNull(loFuncRes.ReturnValue) Then
                loRes.ReturnValue = False
            Else
                If SBFormat.RecoToBus_Int(loFuncRes.ReturnValue) > 0 Then
                    loRes.ReturnValue = True
                Else
                    loRes.ReturnValue = False
                End If
            End If
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing

        Return loRes
    End Function

    ''' <summary>
    ''' True when no other location of the project already uses vLocationCode. vIgnoreThisID leaves
    ''' out the row being edited, so re-saving a location with its own unchanged code still counts
    ''' as unique. For example, if only location 12 has code S1 and 12 is ignored, the count is 0
    ''' and the result is True.
    ''' </summary>
    Public Shared Function IsUniqueLocationCodeForProject(ByVal voconnection As SqlClient.SqlConnection, vProject_ID As Integer, vLocationCode As String, vIgnoreThisID As Integer?) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSQL As New StringBuilder
        lsSQL.Append("SELECT Count(*) AS LKM FROM Sijainti WHERE Projekti_ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))
        lsSQL.Append(" AND Tunnus = ")
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vLocationCode))
        If vIgnoreThisID IsNot Nothing Then
            lsSQL.Append(" AND ID <> " & SBFormat.RecoToSQL_Int(vIgnoreThisID.Value))
        End If

        Dim loFuncRes = ReadOneSQLValue(voconnection, lsSQL.ToString)
        If Not loFuncRes.HasError Then
            ' ReadOneSQLValue says whether any matching row exists. Uniqueness is the opposite of
            ' that, so the value is inverted.
            If loFuncRes.ReturnValue Then
                loRes.ReturnValue = False
            Else
                loRes.ReturnValue = True
            End If
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSQL = Nothing
        Return loRes

    End Function

    ''' <summary>
    ''' Same rule as IsUniqueLocationCodeForProject, applied to AlaKohde codes within one project,
    ''' with vIgnoreThisID again excluding the row being edited.
    ''' </summary>
    Public Shared Function IsUniqueCalculationCodeForProject(ByVal voconnection As SqlClient.SqlConnection, vProject_ID As Integer, vCalculationCode As String, vIgnoreThisID As Integer?) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSQL As New StringBuilder
        lsSQL.Append("SELECT Count(*) AS LKM FROM Alakohde WHERE Projekti_ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))
        lsSQL.Append(" AND Tunnus = ")
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vCalculationCode))
        If vIgnoreThisID IsNot Nothing Then
            lsSQL.Append(" AND ID <> " & SBFormat.RecoToSQL_Int(vIgnoreThisID.Value))
        End If

        Dim loFuncRes = ReadOneSQLValue(voconnection, lsSQL.ToString)
        If Not loFuncRes.HasError Then
            If loFuncRes.ReturnValue Then
                loRes.ReturnValue = False
            Else
                loRes.ReturnValue = True
            End If
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSQL = Nothing
        Return loRes

    End Function

    ''' <summary>
    ''' Removes every location of a project, and the location data that points at it, inside the
    ''' caller's transaction. Each step runs only if the previous one succeeded, so on failure the
    ''' caller can roll back. The MaaraRivi time stamp is updated before MRSijainti is cleared,
    ''' because that update selects rows through their MRSijainti entries. The last three steps
    ''' reset quantity sources and clear links in Osamitta and KalusteetJaVarusteet. No step sets
    ''' ReturnValue, so it stays False even on success; callers must judge the outcome by HasError.
    ''' </summary>
    Public Shared Function DeleteProjectLocations(ByVal voConnection As SqlConnection,
                                                  voTrans As SqlTransaction,
                                                  vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        loRes = DeleteSijainti(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = UpdateMaaraRiviTimeStamp(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = DeleteMRSijainti(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = DeleteRASijainti(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = DeleteRaEDigitointi(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = DeleteHuoneistoSijainti(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = DeleteTilaSijainti(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = UpdateRaErittelyAfterProjectLocationsDelete(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = UpdateOsamittaAfterProjectLocationsDelete(voConnection, voTrans, vProjectID)
        If Not loRes.HasError Then loRes = UpdateKalusteetJaVarusteetAfterProjectLocationsDelete(voConnection, voTrans, vProjectID)

        Return loRes
    End Function

    ''' <summary>
    ''' Deletes the project's own Sijainti rows inside the caller's transaction. This is the list of
    ''' location codes that the other location tables refer to by code.
    ''' </summary>
    Private Shared Function DeleteSijainti(ByVal voConnection As SqlConnection,
                                           voTrans As SqlTransaction,
                                           vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("DELETE * FROM Sijainti WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Deletes MRSijainti rows reached through MaaraRivi and then AlaKohde of the project. It must
    ''' follow UpdateMaaraRiviTimeStamp, which finds the affected MaaraRivi rows through these same
    ''' MRSijainti rows.
    ''' </summary>
    Private Shared Function DeleteMRSijainti(ByVal voConnection As SqlConnection,
                                             voTrans As SqlTransaction,
                                             vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("DELETE * FROM MRSijainti WHERE MaaraRivi_ID IN (SELECT ID FROM Maararivi WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append("))")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Deletes RASijainti rows reached through Rakenne and then AlaKohde of the project.
    ''' </summary>
    Private Shared Function DeleteRASijainti(ByVal voConnection As SqlConnection,
                                             voTrans As SqlTransaction,
                                             vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("DELETE * FROM RASijainti WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append("))")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Deletes RaEDigitointi rows reached three levels deep: RaErittely, Rakenne, then AlaKohde of
    ''' the project.
    ''' </summary>
    Private Shared Function DeleteRaEDigitointi(ByVal voConnection As SqlConnection,
                                                voTrans As SqlTransaction,
                                                vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("DELETE * FROM RaEDigitointi WHERE RaErittely_ID IN (SELECT RaErittely_ID FROM RaErittely WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append(")))")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Deletes TilaSijainti rows whose AlaKohde belongs to the project; the Tila rows themselves
    ''' stay.
    ''' </summary>
    Private Shared Function DeleteTilaSijainti(ByVal voConnection As SqlConnection,
                                               voTrans As SqlTransaction,
                                               vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("DELETE * FROM TilaSijainti WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append(")")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function
    ''' <summary>
    ''' Deletes HuoneistoSijainti rows whose AlaKohde belongs to the project; the Huoneisto rows
    ''' themselves stay.
    ''' </summary>
    Private Shared Function DeleteHuoneistoSijainti(ByVal voConnection As SqlConnection,
                                                   voTrans As SqlTransaction,
                                                   vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("DELETE * FROM HuoneistoSijainti WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append(")")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Once locations are gone, sets Menekki and Maaralahde to 0 on every RaErittely row of the
    ''' project's structures. This covers all of them, not only those that had a location, since the
    ''' filter goes by project alone.
    ''' </summary>
    Private Shared Function UpdateRaErittelyAfterProjectLocationsDelete(ByVal voConnection As SqlConnection,
                                                                        voTrans As SqlTransaction,
                                                                        vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("UPDATE RaErittely SET Menekki = 0, Maaralahde = 0 WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append("))")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Stamps the current client time and sets MalliSuorite to 0 on the project's MaaraRivi rows
    ''' that still have MRSijainti entries. This marks exactly the rows whose location breakdown
    ''' DeleteMRSijainti is about to remove. The time comes from Now on the calling machine, not
    ''' from the database server.
    ''' </summary>
    Private Shared Function UpdateMaaraRiviTimeStamp(ByVal voConnection As SqlConnection, voTrans As SqlTransaction, vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("UPDATE MaaraRivi SET MaaraRivi.AikaLeima = ")
        lsSql.Append(SBFormat.BusToSQL_Date(Now))
        lsSql.Append(", MaaraRivi.MalliSuorite = 0 ")
        lsSql.Append("WHERE MaaraRivi.Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append(") AND MaaraRivi.ID IN (SELECT MaaraRivi_ID FROM MRSijainti)")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Clears the MaaraRivi and Rakenne links of Osamitta rows belonging to the project's Tila
    ''' rows. The Osamitta rows themselves are kept.
    ''' </summary>
    Private Shared Function UpdateOsamittaAfterProjectLocationsDelete(ByVal voConnection As SqlConnection,
                                                                      voTrans As SqlTransaction,
                                                                      vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("UPDATE Osamitta SET MaaraRivi_ID = NULL, Rakenne_ID = NULL WHERE Tila_ID IN (SELECT Tila_ID FROM Tila WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append(")")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function
    ''' <summary>
    ''' Clears the MaaraRivi and Rakenne links of KalusteetJaVarusteet rows belonging to the
    ''' project's Tila rows, in the same way as for Osamitta.
    ''' </summary>
    Private Shared Function UpdateKalusteetJaVarusteetAfterProjectLocationsDelete(ByVal voConnection As SqlConnection,
                                                                                  voTrans As SqlTransaction,
                                                                                  vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSql As New StringBuilder

        lsSql.Append("UPDATE KalusteetJaVarusteet SET MaaraRivi_ID = NULL, Rakenne_ID = NULL WHERE Tila_ID IN (SELECT Tila_ID FROM Tila WHERE Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjectID))
        lsSql.Append(")")

        Dim loFuncRes As SBFunctionResult(Of Long)
        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' True when vLocationCode is used anywhere in the project. Five tables are checked in turn:
    ''' MRSijainti, RASijainti, TilaSijainti, HuoneistoSijainti and RaEDigitointi. Each later check
    ''' runs only while no error has occurred and nothing was found, so the first hit ends the
    ''' search. The code column is Sijainti_Tunnus in some tables and Sijainti in others.
    ''' </summary>
    Public Shared Function IsLocationCodeInUseWithProject(ByVal voConnection As SqlConnection, vProject_ID As Integer, vLocationCode As String) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim lsSQL As New StringBuilder
        lsSQL.Append("SELECT Count(*) AS LKM ")
        lsSQL.Append("FROM AlaKohde INNER JOIN MaaraRivi ON AlaKohde.ID = MaaraRivi.AlaKohde_ID  ")
        lsSQL.Append("INNER JOIN MRSijainti ON MaaraRivi.ID = MRSijainti.MaaraRivi_ID ")
        lsSQL.Append("WHERE Alakohde.Projekti_ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))
        lsSQL.Append(" AND MRSijainti.Sijainti_Tunnus = ")
        lsSQL.Append(SBFormat.BusToSQL_S_DB(vLocationCode))

        Dim loFuncRes = ReadOneSQLValue(voConnection, lsSQL.ToString)
        If Not loFuncRes.HasError Then
            loRes.ReturnValue = loFuncRes.ReturnValue
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSQL = Nothing

        ' And, not AndAlso, evaluates both sides, but both are plain property reads, so the
        ' outcome equals a short-circuit test.
        If Not loRes.HasError And loRes.ReturnValue = False Then
            lsSQL = New StringBuilder
            lsSQL.Append("SELECT Count(*) AS LKM ")
            lsSQL.Append("FROM AlaKohde INNER JOIN Rakenne ON AlaKohde.ID = Rakenne.AlaKohde_ID  ")
            lsSQL.Append("INNER JOIN RASijainti ON Rakenne.Rakenne_ID = RASijainti.Rakenne_ID ")
            lsSQL.Append("WHERE Alakohde.Projekti_ID = ")
            lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))
            lsSQL.Append(" AND RASijainti.Sijainti_Tunnus = ")
            lsSQL.Append(SBFormat.BusToSQL_S_DB(vLocationCode))

            loFuncRes = ReadOneSQLValue(voConnection, lsSQL.ToString)
            If Not loFuncRes.HasError Then
                loRes.ReturnValue = loFuncRes.ReturnValue
            Else
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
            lsSQL = Nothing
        End If

        If Not loRes.HasError And loRes.ReturnValue = False Then
            lsSQL = New StringBuilder
            lsSQL.Append("SELECT Count(*) AS LKM ")
            lsSQL.Append("FROM Tila INNER JOIN TilaSijainti ON Tila.Tila_ID = TilaSijainti.Tila_ID ")
            lsSQL.Append("WHERE Tila.Projekti_ID = ")
            lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))
            lsSQL.Append(" AND TilaSijainti.Sijainti = ")
            lsSQL.Append(SBFormat.BusToSQL_S_DB(vLocationCode))

            loFuncRes = ReadOneSQLValue(voConnection, lsSQL.ToString)
            If Not loFuncRes.HasError Then
                loRes.ReturnValue = loFuncRes.ReturnValue
            Else
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
            lsSQL = Nothing
        End If

        If Not loRes.HasError And loRes.ReturnValue = False Then
            lsSQL = New StringBuilder
            lsSQL.Append("SELECT Count(*) AS LKM ")
            lsSQL.Append("FROM Huoneisto INNER JOIN HuoneistoSijainti ON Huoneisto.Huoneisto_ID = HuoneistoSijainti.Huoneisto_ID ")
            lsSQL.Append("WHERE Huoneisto.Projekti_ID = ")
            lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))
            lsSQL.Append(" AND HuoneistoSijainti.Sijainti = ")
            lsSQL.Append(SBFormat.BusToSQL_S_DB(vLocationCode))

            loFuncRes = ReadOneSQLValue(voConnection, lsSQL.ToString)
            If Not loFuncRes.HasError Then
                loRes.ReturnValue = loFuncRes.ReturnValue
            Else
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing

            lsSQL = Nothing
        End If

        If Not loRes.HasError And loRes.ReturnValue = False Then
            lsSQL = New StringBuilder
            lsSQL.Append("SELECT Count(*) AS LKM ")
            ' The parenthesised joins walk AlaKohde, Rakenne, RaErittely, RaEDigitointi, so a
            ' digitising row is matched to a project through its specification and its structure.
            lsSQL.Append("FROM ((AlaKohde INNER JOIN Rakenne ON AlaKohde.ID = Rakenne.AlaKohde_ID) ")
            lsSQL.Append("INNER JOIN RaErittely ON Rakenne.Rakenne_ID = RaErittely.Rakenne_ID) ")
            lsSQL.Append("INNER JOIN RaEDigitointi ON RaErittely.RaErittely_ID = RaEDigitointi.RaErittely_ID ")
            lsSQL.Append("WHERE Alakohde.Projekti_ID = ")
            lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))
            lsSQL.Append(" AND RaEDigitointi.Sijainti_Tunnus = ")
            lsSQL.Append(SBFormat.BusToSQL_S_DB(vLocationCode))

            loFuncRes = ReadOneSQLValue(voConnection, lsSQL.ToString)
            If Not loFuncRes.HasError Then
                loRes.ReturnValue = loFuncRes.ReturnValue
            Else
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing

            lsSQL = Nothing
        End If

        lsSQL = Nothing
        Return loRes

    End Function

    ''' <summary>
    ''' Renames location code vVanha to vUusi in every table that stores location codes by value,
    ''' limited to rows belonging to vProjektiID. It runs inside the caller's transaction and stops
    ''' at the first failing statement, so a rollback leaves no partial rename. The Sijainti row's
    ''' own Tunnus is not changed here. For example, K1 to K2 changes matching rows in RASijainti,
    ''' MRSijainti, TilaSijainti, HuoneistoSijainti and RaEDigitointi.
    ''' </summary>
    Public Shared Function UpdateLocationCodeToOther(ByVal voConnection As SqlConnection,
                                                     voTrans As SqlTransaction,
                                                     vProjektiID As Integer,
                                                     vVanha As String, vUusi As String) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Dim lsSql As New StringBuilder
        Dim loFuncRes As SBFunctionResult(Of Long)

        lsSql.Append("UPDATE rasijainti ")
        lsSql.Append("set sijainti_tunnus = ")
        lsSql.Append(SBFormat.BusToSQL_S_DB(vUusi))
        lsSql.Append("WHERE Sijainti_tunnus = ")
        lsSql.Append(SBFormat.BusToSQL_S_DB(vVanha))
        ' Only RASijainti rows whose Rakenne belongs to one of the project's AlaKohde rows are
        ' renamed, so the same code in another project is untouched.
        lsSql.Append(" AND rasijainti.rakenne_ID IN(")
        lsSql.Append("select rakenne_ID FROM rakenne inner join alakohde ")
        lsSql.Append("on rakenne.alakohde_ID = alakohde.id where projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))
        lsSql.Append(" )")

        loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSql = Nothing

        If Not loRes.HasError Then
            lsSql = New StringBuilder
            lsSql.Append("UPDATE mrsijainti ")
            lsSql.Append("set sijainti_tunnus = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vUusi))
            lsSql.Append(" WHERE Sijainti_tunnus = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vVanha))
            lsSql.Append(" AND mrsijainti.maararivi_ID IN(")
            lsSql.Append("select maararivi.id FROM maararivi inner join alakohde ")
            lsSql.Append("on maararivi.alakohde_ID = alakohde.id where projekti_ID = ")
            lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))
            lsSql.Append(" )")

            loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

            If loFuncRes.HasError Then
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
            lsSql = Nothing
        End If

        If Not loRes.HasError Then
            lsSql = New StringBuilder
            lsSql.Append("UPDATE tilasijainti ")
            lsSql.Append("set sijainti = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vUusi))
            lsSql.Append(" WHERE Sijainti = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vVanha))
            ' TilaSijainti and HuoneistoSijainti are limited through the Projekti_ID on their
            ' parent Tila and Huoneisto rows rather than through AlaKohde.
            lsSql.Append(" AND tila_ID IN(")
            lsSql.Append("select tila_ID FROM tila where projekti_ID =  ")
            lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))
            lsSql.Append(" )")

            loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

            If loFuncRes.HasError Then
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
            lsSql = Nothing
        End If

        If Not loRes.HasError Then
            lsSql = New StringBuilder
            'Päivitä huoneistosijainti
            lsSql.Append("UPDATE huoneistosijainti ")
            lsSql.Append("set sijainti = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vUusi))
            lsSql.Append(" WHERE Sijainti = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vVanha))
            lsSql.Append(" AND huoneisto_ID IN(")
            lsSql.Append("select huoneisto_ID FROM huoneisto where projekti_ID = ")
            lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))
            lsSql.Append(" )")

            loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

            If loFuncRes.HasError Then
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
            lsSql = Nothing
        End If

        If Not loRes.HasError Then
            lsSql = New StringBuilder
            lsSql.Append("UPDATE RaEDigitointi ")
            lsSql.Append("set sijainti_tunnus = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vUusi))
            lsSql.Append(" WHERE Sijainti_tunnus = ")
            lsSql.Append(SBFormat.BusToSQL_S_DB(vVanha))
            lsSql.Append(" AND RaEDigitointi.RaErittely_ID IN(")
            lsSql.Append(" SELECT RaErittely_ID FROM (RaErittely INNER JOIN Rakenne ON RaErittely.Rakenne_ID = Rakenne.Rakenne_ID) inner join alakohde ")
            lsSql.Append("on rakenne.alakohde_ID = alakohde.id where projekti_ID = ")
            lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))
            lsSql.Append(" )")

            loFuncRes = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

            If loFuncRes.HasError Then
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
            lsSql = Nothing
        End If

        lsSql = Nothing


        Return loRes
    End Function

    ''' <summary>
    ''' Formats a project name for display with a leading space, cutting it to vLen characters and
    ''' adding "..." when it is longer. For example, "Schoolhouse" with vLen 6 gives " School...",
    ''' while a name of exactly vLen characters is kept whole with no dots. vDisplayName must not be
    ''' Nothing, and vLen must not be negative, or the Length or Substring call throws.
    ''' </summary>
    Public Shared Function ReturnProjectDisplayName(ByVal vDisplayName As String, ByVal vLen As Integer) As String
        Dim lsTemp As String

        If vDisplayName.Length > vLen Then
            lsTemp = " " & vDisplayName.Substring(0, vLen) & "..."
        Else
            lsTemp = " " & vDisplayName
        End If

        Return lsTemp
    End Function

    ''' <summary>
    ''' Tells whether the project is also used in a program other than vOhjelmaMoodi, judged from
    ''' the three flags on its Projekti row. Offer, target and follow-up modes look at the target
    ''' and monitoring flags. Kustannusmaarittely looks at the offer and monitoring flags.
    ''' EuroKattaus looks at the offer and target flags. Every other mode counts as shared. A
    ''' Nothing reader gives False. For example, a new project flagged for offers only, checked from
    ''' Kustannusmaarittely, returns True.
    ''' </summary>
    Public Shared Function HaeOnkoProjektiMuissaLaskelmissa(ByVal voConnection As SqlConnection, voTrans As SqlTransaction, ByVal vProjektiID As Integer, ByVal vOhjelmaMoodi As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        'get the projekti information
        Dim lsSQL As New System.Text.StringBuilder()
        lsSQL.Append("SELECT TarjousLaskenta, tarkkailulaskenta, Tavoitelaskenta FROM Projekti WHERE Projekti.ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProjektiID))

        Dim loRecoFuncRes = SBDB.FillDataReader(lsSQL.ToString, voConnection, voTrans)
        If Not loRecoFuncRes.HasError Then
            Dim lbTarjousLaskenta As Boolean
            Dim lbTarkkailulaskenta As Boolean
            Dim lbTavoiteLaskenta As Boolean
            If Not IsNothing(loRecoFuncRes.ReturnValue) Then
                ' The result of Read is not tested, so the Item calls below rely on the project
                ' row existing.
                loRecoFuncRes.ReturnValue.Read()
                lbTarjousLaskenta = SBFormat.RecoToBus_TF(loRecoFuncRes.ReturnValue.Item("TarjousLaskenta"))
                lbTarkkailulaskenta = SBFormat.RecoToBus_TF(loRecoFuncRes.ReturnValue.Item("tarkkailulaskenta"))
                lbTavoiteLaskenta = SBFormat.RecoToBus_TF(loRecoFuncRes.ReturnValue.Item("Tavoitelaskenta"))
                Select Case vOhjelmaMoodi
                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuTarjouslaskenta, clsBTyypit.enuProjektiOhjelmaTyyppi.enuTavoitelaskenta, clsBTyypit.enuProjektiOhjelmaTyyppi.enuSeurantalaskenta
                        If lbTavoiteLaskenta Then
                            loRes.ReturnValue = True
                        ElseIf lbTarkkailulaskenta Then
                            loRes.ReturnValue = True
                        Else
                            loRes.ReturnValue = False
                        End If
                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuKustannusmaarittely
                        If lbTarjousLaskenta Then
                            loRes.ReturnValue = True
                        ElseIf lbTarkkailulaskenta Then
                            loRes.ReturnValue = True
                        Else
                            loRes.ReturnValue = False
                        End If
                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuEuroKattaus
                        If lbTarjousLaskenta Then
                            loRes.ReturnValue = True
                        ElseIf lbTavoiteLaskenta Then
                            loRes.ReturnValue = True
                        Else
                            loRes.ReturnValue = False
                        End If
                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuSopimusHallinta
                        loRes.ReturnValue = True
                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuKustannusSeuranta
                        loRes.ReturnValue = True
                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuPuhtausLaskelma
                        loRes.ReturnValue = True
                    Case Else
                        loRes.ReturnValue = True
                End Select
                loRecoFuncRes.ReturnValue.Close()
            Else
                loRes.ReturnValue = False
            End If
        Else
            loRes.SBErr.SetError(loRecoFuncRes.SBErr)
        End If
        loRecoFuncRes = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' True when at least one TalousArvioTieto row exists for the project. The single-value read
    ''' returns the first Projekti_ID it finds, or an empty value when there is none.
    ''' </summary>
    Public Shared Function PalautaOnkoProjektillaTalousArvioTietoja(ByVal voConnection As SqlConnection, ByVal vProjekti_ID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)
        Dim lsSQL As New System.Text.StringBuilder

        lsSQL.Append("SELECT Projekti_ID FROM TalousArvioTieto WHERE Projekti_ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProjekti_ID))

        Dim loFuncRes = SBDB.ReadOneValueFromDBWithQuery(lsSQL.ToString, voConnection)
        If Not loFuncRes.HasError Then
            If Not SBYle.YLEOnkoArvoTyhjaTaiNull(loFuncRes.ReturnValue) Then
                loRes.ReturnValue = True
            Else
                loRes.ReturnValue = False
            End If
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing

        lsSQL = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Turns a name and a key string into a scrambled code of at most ten characters. Both strings
    ''' are joined and upper-cased first, so case does not matter. Each character is replaced either
    ''' by a fixed letter from the Select table or by its character code plus its 1-based position,
    ''' padded to three digits. Each replacement is prepended, so the order is reversed. The last
    ''' three digits of the sum of all character codes are appended, and the first five and last
    ''' five characters are kept. For example, "BD" gives 067 and 070, then "070067", then
    ''' "070067134", then "07006" and "67134", so the result is "0700667134".
    ''' </summary>
    Public Shared Function CryptPW(ByVal vNimi As String, ByVal vAvaink As String) As String
        Dim Avain As String
        Dim NimiPituus As Integer
        Dim i As Integer
        Dim Character As String
        Dim Crypt As String = String.Empty
        Dim CharacterTotal As Long

        '05.10.2011 AVAIN RAJAHTAA VISUAALISESTI
        Avain = UCase(vNimi & vAvaink)
        NimiPituus = Len(Avain) 'Yhdistetyn stringin pituus
        For i = 1 To NimiPituus 'Käy läpi eri kirjaimet
            'Lasketaan kaikkien kirjaimen numeroarvot yhteen
            CharacterTotal = CharacterTotal + Asc(Mid(Avain, i, 1))
            Select Case Mid(Avain, i, 1)
                Case "A"
                    Character = "F"
                Case "E"
                    Character = "L"
                Case "I"
                    Character = "M"
                Case "F"
                    Character = "A"
                Case "L"
                    Character = "E"
                Case "M"
                    Character = "I"
                Case "S"
                    Character = "E"
                Case "E"
                    Character = "S"
                Case "N"
                    Character = "K"
                Case "K"
                    Character = "N"
                Case "O"
                    Character = "C"
                Case "C"
                    Character = "O"
                Case Else
                    'Jos ei alempana niiden numeroarvon+järjestysnumeron mukaan
                    Character = LTrim(Str(Asc(Mid(Avain, i, 1)) + i))
                    While Len(Character) <= 2
                        Character = "0" + Character
                    End While

            End Select
            Crypt = Character & Crypt
        Next i

        'Loppuosa nimen pituudesta ja kirjainten yhteisnumeroarvosta
        Crypt = Crypt & Right(CharacterTotal, 3)

        'Järjestellään siten,  että eka kirjaimet kryptauksesta ja loppuosan loput eka
        Crypt = Left(Crypt, 5) & Right(Crypt, 5)
        CryptPW = Crypt

    End Function

    ''' <summary>
    ''' Reads the project's salasana column as text. ReturnValue starts as String.Empty and is
    ''' replaced by the converted value only when the read succeeds.
    ''' </summary>
    Public Shared Function ReturnProjectPassword(ByVal voConnection As SqlConnection, vProject_ID As Integer) As SBFunctionResult(Of String)
        Dim loRes As New SBFunctionResult(Of String)
        Dim lsSQL As New System.Text.StringBuilder

        loRes.ReturnValue = String.Empty
        lsSQL.Append("SELECT TOP 1 salasana FROM Projekti WHERE Projekti.ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProject_ID))

        Dim loFuncRes = SBDB.ReadOneValueFromDBWithQuery(lsSQL.ToString, voConnection)
        If Not loFuncRes.HasError Then
            loRes.ReturnValue = SBFormat.RecoToBus_S(loFuncRes.ReturnValue)
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        lsSQL = Nothing
        Return loRes

    End Function

    ''' <summary>
    ''' Takes the project out of offer calculation inside the caller's transaction. If another
    ''' program still uses it, only its protection rows, its offer flag and its MaaraRivi rows are
    ''' removed. Otherwise the whole project is deleted through PoistaProjekti. ReturnValue is True
    ''' on success in both cases and is forced to False whenever an error was recorded.
    ''' </summary>
    Public Shared Function SuoritaPoistaProjektiTarjousLaskennasta(ByVal voConnection As SqlConnection, voTrans As SqlTransaction, ByVal vProjektiID As Integer, ByVal vOhjelmaMoodi As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)

        Dim loFuncRes As SBFunctionResult(Of Boolean)
        loFuncRes = HaeOnkoProjektiMuissaLaskelmissa(voConnection, voTrans, vProjektiID, vOhjelmaMoodi)
        If Not loFuncRes.HasError Then
            If loFuncRes.ReturnValue Then
                'Poistetaam kaikki projektin maararivit , puu, suojaustiedot 
                'kun projekti ei ole enää edes kustannusmarttikortissa)
                Dim loFuncErr = PoistaProjektiSuojaus(voConnection, voTrans, vProjektiID)
                ' Protection, flag and rows are removed in a fixed order, and each step runs only
                ' if the previous one succeeded. The caller's transaction can therefore undo a
                ' partial removal.
                If Not loFuncErr.HasError Then
                    loFuncErr = PoistaProjektiTarjousLaskennassaMerkki(voConnection, voTrans, vProjektiID)
                    If Not loFuncErr.HasError Then
                        loFuncErr = PoistaMaaraRivitProjektilta(voConnection, voTrans, vProjektiID)
                        If Not loFuncErr.HasError Then
                            loRes.ReturnValue = True
                        Else
                            loRes.SBErr.SetError(loFuncErr.SBErr)
                        End If
                        loFuncErr = Nothing
                    Else
                        loRes.SBErr.SetError(loFuncErr.SBErr)
                    End If
                    loFuncErr = Nothing
                Else
                    loRes.SBErr.SetError(loFuncErr.SBErr)
                End If
            Else
                'Voidaan nyt poistaa projekti kokonaan
                loFuncRes = PoistaProjekti(voConnection, voTrans, vProjektiID)
                If Not loFuncRes.HasError Then
                    loRes.ReturnValue = loFuncRes.ReturnValue
                Else
                    loRes.SBErr.SetError(loFuncRes.SBErr)
                End If
                loFuncRes = Nothing
            End If
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing

        If loRes.HasError Then
            loRes.ReturnValue = False
        End If

        Return loRes
    End Function

    ''' <summary>
    ''' Clears YleNimikkeisto.StandardiEhdokas_Alakohde_ID wherever it points at one of the
    ''' project's AlaKohde rows, so that a deleted project leaves no standard-candidate reference
    ''' behind.
    ''' </summary>
    Public Shared Function UpdateStandardiEhdokas_Alakohde_ID(ByVal voConnection As SqlConnection,
                                                                voTrans As SqlTransaction, ByVal vProjektiID As Integer) As SBFunctionErrorResult

        Dim loRes As New SBFunctionErrorResult
        Dim lsSql As New System.Text.StringBuilder
        lsSql = New StringBuilder
        lsSql.Append("UPDATE YleNimikkeisto SET StandardiEhdokas_Alakohde_ID = Null ")
        lsSql.Append("WHERE StandardiEhdokas_Alakohde_ID IN ")
        lsSql.Append("(SELECT ID FROM Alakohde WHERE Projekti_ID =  ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))
        lsSql.Append(")")

        Dim loFuncResult As SBFunctionResult(Of Long)
        loFuncResult = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncResult.HasError Then
            loRes.SBErr.SetError(loFuncResult.SBErr)
        End If
        loFuncResult = Nothing
        lsSql = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Deletes only the Projekti row itself, inside the caller's transaction. PoistaProjekti clears
    ''' the standard-candidate references and Tila rows first. Calling this method directly skips
    ''' those steps.
    ''' </summary>
    Public Shared Function DeleteProject(ByVal voConnection As SqlConnection, voTrans As SqlTransaction, vProjektiID As Integer) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSql As New System.Text.StringBuilder

        lsSql = Nothing

        lsSql = New StringBuilder
        lsSql.Append("DELETE * FROM Projekti WHERE Projekti.ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))
        Dim loFuncResult As SBFunctionResult(Of Long)
        loFuncResult = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)

        If loFuncResult.HasError Then
            loRes.SBErr.SetError(loFuncResult.SBErr)
        End If
        loFuncResult = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Deletes a whole project in the required order: standard-candidate references first, then the
    ''' project's Tila rows, then the Projekti row. Each step runs only if the previous one
    ''' succeeded. ReturnValue is True exactly when no error was recorded.
    ''' </summary>
    Public Shared Function PoistaProjekti(ByVal voConnection As SqlConnection, voTrans As SqlTransaction, vProjektiID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)
        Dim lsSql As New System.Text.StringBuilder


        loRes.ReturnValue = False
        'asetetaan nolla standardiehdokaspaikkojen varausta mikäli projektilla olisi nimikkeistön standardiehdokkaita (tkp 21745 oikkuhukkut tekikin niin )
        Dim loFunctionResult As SBFunctionErrorResult
        loFunctionResult = UpdateStandardiEhdokas_Alakohde_ID(voConnection, voTrans, vProjektiID)
        If loFunctionResult.HasError Then
            loRes.SBErr.SetError(loFunctionResult.SBErr)
        End If
        loFunctionResult = Nothing
        If Not loRes.HasError Then
            Dim loFuncRes As SBFunctionResult(Of Boolean)
            loFuncRes = PoistaTilatProjektilta(voConnection, voTrans, vProjektiID)
            If loFuncRes.HasError Then
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing

        End If
        If Not loRes.HasError Then
            Dim loFuncError = DeleteProject(voConnection, voTrans, vProjektiID)
            If loFuncError.HasError Then
                loRes.SBErr.SetError(loFuncError.SBErr)
            End If
            loFuncError = Nothing
        End If
        If loRes.HasError Then
            loRes.ReturnValue = False
        Else
            loRes.ReturnValue = True
        End If
        lsSql = Nothing
        Return loRes
    End Function


    ''' <summary>
    ''' Deletes the project's Tila rows. The statement is put together as "DELETE FROM Tila " joined
    ''' with "Projekti_ID=n" through " WHERE " by SBYle.YLEYhdistaMJ. Insert at position 0 on the
    ''' empty builder places the text exactly as Append would.
    ''' </summary>
    Public Shared Function PoistaTilatProjektilta(ByVal voConnection As SqlConnection, voTrans As SqlTransaction, vProjekti_ID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)
        Dim lsSQL As New System.Text.StringBuilder
        Dim lsTemp As String = String.Empty

        lsSQL.Insert(0, "Projekti_ID=")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProjekti_ID))
        lsTemp = SBYle.YLEYhdistaMJ("DELETE FROM Tila ", lsSQL.ToString, " WHERE ")
        Dim loFuncRes = SBDB.SQLExecute(lsTemp, voConnection, voTrans)
        If loFuncRes.HasError Then loRes.SBErr.SetError(loFuncRes.SBErr)
        loFuncRes = Nothing

        lsSQL = Nothing

        Return loRes
    End Function

    ''' <summary>
    ''' Removes every Projektisuojaus (protection) row of the project, which ends all user-specific
    ''' rights to it.
    ''' </summary>
    Public Shared Function PoistaProjektiSuojaus(ByVal voConnection As SqlConnection, voTrans As SqlTransaction,
                                                 vProjektiID As Integer) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSql As New System.Text.StringBuilder
        lsSql.Append("DELETE ProjektiSuojaus FROM ProjektiSuojaus WHERE ProjektiSuojaus.Projekti_ID = ")
        lsSql.Append(SBFormat.BusToSQL_Int(vProjektiID))

        Dim loFuncResult = SBDB.SQLExecute(lsSql.ToString, voConnection, voTrans)
        If loFuncResult.HasError Then
            loRes.SBErr.SetError(loFuncResult.SBErr)
        End If
        loFuncResult = Nothing
        lsSql = Nothing

        Return loRes

    End Function

    ''' <summary>
    ''' Clears the project's TarjousLaskenta flag, so that HaeOnkoProjektiMuissaLaskelmissa no
    ''' longer counts it as used in offer calculation.
    ''' </summary>
    Public Shared Function PoistaProjektiTarjousLaskennassaMerkki(ByVal voConnection As SqlConnection,
                                                                  voTrans As SqlTransaction, vProjektiID As Integer) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSQL As New System.Text.StringBuilder
        lsSQL.Insert(0, "UPDATE Projekti SET TarjousLaskenta = False WHERE ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProjektiID))
        Dim loFuncResult = SBDB.SQLExecute(lsSQL.ToString, voConnection, voTrans)
        If loFuncResult.HasError Then loRes.SBErr.SetError(loFuncResult.SBErr)
        loFuncResult = Nothing
        lsSQL = Nothing
        Return loRes

    End Function

    ''' <summary>
    ''' Deletes all MaaraRivi rows of the project, reached through its AlaKohde rows. The AlaKohde
    ''' rows themselves remain.
    ''' </summary>
    Public Shared Function PoistaMaaraRivitProjektilta(ByVal voConnection As SqlConnection, voTrans As SqlTransaction, vProjektiID As Integer) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSQL As New System.Text.StringBuilder

        lsSQL.Insert(0, "DELETE MaaraRivi.* FROM Alakohde ")
        lsSQL.Append("INNER JOIN MaaraRivi ON Alakohde.ID = MaaraRivi.Alakohde_ID ")
        lsSQL.Append("WHERE Alakohde.Projekti_ID = ")
        lsSQL.Append(SBFormat.BusToSQL_Int(vProjektiID))
        Dim loFuncResult = SBDB.SQLExecute(lsSQL.ToString, voConnection, voTrans)
        If loFuncResult.HasError Then loRes.SBErr.SetError(loFuncResult.SBErr)
        loFuncResult = Nothing
        Return loRes

    End Function


    ''' <summary>
    ''' True when a lock row with the project's ID exists in YleLukitusProjekti. LukitseTietue
    ''' creates these rows and VapautaTietue removes them. On a read error the result is False with
    ''' the error set, so HasError must be checked before trusting False as "unlocked".
    ''' </summary>
    Public Shared Function ProjectLocked(ByVal voConnection As SqlConnection, vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)
        Dim lsSQL As New System.Text.StringBuilder

        loRes.ReturnValue = False
        If Not IsNothing(vProjectID) Then
            lsSQL.Insert(0, "SELECT COUNT(ID) FROM YleLukitusProjekti WHERE ID = ")
            lsSQL.Append(SBFormat.BusToSQL_Int(vProjectID))

            Dim loFuncRes = ReadOneSQLValue(voConnection, lsSQL.ToString)
            If Not loFuncRes.HasError Then
                loRes.ReturnValue = loFuncRes.ReturnValue
            Else
                loRes.ReturnValue = False
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
        Else
            loRes.ReturnValue = False
        End If

        lsSQL = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Locks a project by inserting a YleLukitusProjekti row whose ID is the project ID itself,
    ''' with the machine, user, time and user name. A failing insert is taken to mean the lock
    ''' already exists. The row is then read back, and the lock counts as acquired only when it was
    ''' taken with the same machine-and-user string and user name, so the same user can lock again.
    ''' vViimeisinLukitusID receives the lock row's ID in both cases. When the lock belongs to
    ''' someone else, ReturnValue stays False.
    ''' </summary>
    Public Shared Function LukitseTietue(ByVal voConnection As SqlConnection, ByVal vID As Integer, vKonetunnusJaKayttaja As String, vKayttajaNimi As String,
                                         ByRef vViimeisinLukitusID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)
        Dim lsSQL As New System.Text.StringBuilder
        If Not IsNothing(vID) Then
            lsSQL.Append("INSERT INTO YleLukitusProjekti ")
            lsSQL.Append("SELECT " & SBFormat.BusToSQL_Int(vID) & " AS ID, ")
            lsSQL.Append(SBFormat.BusToSQL_S_DB(vKonetunnusJaKayttaja) & " as KoneTunnus,")
            ' Aika is the calling machine's clock at lock time, not the database server's.
            lsSQL.Append(SBFormat.BusToSQL_Date(Now) & " as Aika,")
            lsSQL.Append(SBFormat.BusToSQL_S_DB(vKayttajaNimi) & " as KayttajaNimi")

            Dim loFuncResult As SBFunctionResult(Of Long)
            loFuncResult = SBDB.SQLExecuteInsertID(lsSQL.ToString, "YleLukitusProjekti", "ID", vViimeisinLukitusID, voConnection)
            If Not loFuncResult.HasError Then
                loRes.ReturnValue = True
            Else
                lsSQL = Nothing
                lsSQL = New StringBuilder
                lsSQL.Append("SELECT TOP 1 * FROM YleLukitusProjekti ")
                lsSQL.Append("WHERE ID = ")
                lsSQL.Append(SBFormat.BusToSQL_Int(vID))
                lsSQL.Append(" AND KoneTunnus = ")
                lsSQL.Append(SBFormat.BusToSQL_S_DB(vKonetunnusJaKayttaja))
                lsSQL.Append(" AND Kayttajanimi = ")
                lsSQL.Append(SBFormat.BusToSQL_S_DB(vKayttajaNimi))

                Dim loRecoFuncRes = SBDB.FillDataReader(lsSQL.ToString, voConnection)
                If Not loRecoFuncRes.HasError Then
                    Dim loReader As SqlDataReader = loRecoFuncRes.ReturnValue
                    If loReader.Read Then
                        loRes.ReturnValue = True
                        vViimeisinLukitusID = SBFormat.RecoToBus_Int(loReader.Item("ID"))
                    Else
                        loRes.SBErr.SetError(loRecoFuncRes.SBErr)
                    End If
                    loReader.Close()
                    loReader = Nothing
                Else
                    loRes.SBErr.SetError(loRecoFuncRes.SBErr)
                End If
                loRecoFuncRes = Nothing

            End If
            loFuncResult = Nothing
        Else
            loRes.ReturnValue = True
        End If

        'jos tulee virhe niin palautetaan onnistumattomana.
        If loRes.HasError Then
            loRes.ReturnValue = False
        End If

        lsSQL = Nothing
        Return loRes
    End Function

    ''' <summary>
    ''' Releases a project lock by deleting its YleLukitusProjekti row. This does not check which
    ''' user or machine took the lock.
    ''' </summary>
    Public Shared Function VapautaTietue(ByVal voConnection As SqlConnection, ByVal vID As Integer) As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)
        Dim lsSQL As New System.Text.StringBuilder

        If Not IsNothing(vID) Then
            lsSQL.Append("DELETE * FROM YleLukitusProjekti WHERE ID = ")
            lsSQL.Append(SBFormat.BusToSQL_Int(vID))

            Dim loFuncResult As SBFunctionResult(Of Long)
            loFuncResult = SBDB.SQLExecute(lsSQL.ToString, voConnection)
            If Not loFuncResult.HasError Then
                loRes.ReturnValue = True
            Else
                loRes.ReturnValue = False
                loRes.SBErr.SetError(loFuncResult.SBErr)
            End If
            loFuncResult = Nothing
        End If

        Return loRes
    End Function

    ''' <summary>
    ''' Replaces the project's cost groups (Kustannuslaji) with copies of the classification's
    ''' YleKustannuslaji rows. DeleteProjectCostGroups runs first, which also drops
    ''' MaaraRivinPanokset whose cost group code is unknown to the classification. The loop does not
    ''' stop when an insert fails: every row is still tried, and each failure is recorded in the
    ''' result.
    ''' </summary>
    Public Shared Function CopyDefaultCostGroupsFromClassificationSystem(ByVal voConnection As SqlConnection, ByVal vProjectID As Long, ByVal vNimikkeistoID As String) As SBFunctionErrorResult
        Dim lnID As Integer
        Dim lloFunctionErrorResult As SBFunctionErrorResult = New SBFunctionErrorResult()
        Dim lsSQL As String
        Dim lo As dsYle.YleKustannusLajiDataTable = Nothing

        lloFunctionErrorResult = DeleteProjectCostGroups(voConnection, vProjectID, vNimikkeistoID)
        If Not lloFunctionErrorResult.HasError() Then
            Dim loFuncResult = clsBYle.ReturnYleKustannuslajiByYleNimikkeistoIDDT(voConnection, vNimikkeistoID)
            If loFuncResult.HasError() Then
                lloFunctionErrorResult.SBErr.SetError(loFuncResult.SBErr)
            Else
                lo = loFuncResult.ReturnValue
            End If
            loFuncResult = Nothing
            If (Not lloFunctionErrorResult.HasError()) Then
                For Each loRow As dsYle.YleKustannusLajiRow In lo.Rows
                    lsSQL = ("INSERT INTO Kustannuslaji SELECT ")
                    lsSQL = (lsSQL & "<INSERTID> As ID, ")
                    lsSQL = (lsSQL & (SBFormat.RecoToSQL_Long(vProjectID) & " As Projekti_ID, "))
                    lsSQL = (lsSQL & (SBFormat.BusToSQL_S_DB(loRow.Selite) & " As Selite, "))
                    lsSQL = (lsSQL & (SBFormat.BusToSQL_S_DB(loRow.Tunnus) & " As Tunnus, "))

                    ' Nullable percentages and reserves are written as SQL NULL when the
                    ' classification row has no value, rather than as 0.
                    If loRow.SosiaaliKuluPros_Nullable.HasValue Then
                        lsSQL = (lsSQL & (SBFormat.RecoToSQL_Dbl(loRow.SosiaaliKuluPros_Nullable) & " As SosiaaliKuluPros, "))
                    Else
                        lsSQL = (lsSQL & "NULL As SosiaaliKuluPros, ")
                    End If

                    lsSQL = (lsSQL & (SBFormat.RecoToSQL_TF(loRow.TyoKasittely) & " As TyoKasittely, "))

                    If loRow.Nousuvaraus_Nullable.HasValue Then
                        lsSQL = (lsSQL & (SBFormat.RecoToSQL_Dbl(loRow.Nousuvaraus_Nullable) & " As Nousuvaraus, "))
                    Else
                        lsSQL = (lsSQL & "NULL As Nousuvaraus, ")
                    End If
                    If loRow.TarkkailuSosiaalikulu_Nullable.HasValue Then
                        lsSQL = (lsSQL & (SBFormat.RecoToSQL_Dbl(loRow.TarkkailuSosiaalikulu_Nullable) & " As TarkkailuSosiaalikulu "))
                    Else
                        lsSQL = (lsSQL & "NULL As TarkkailuSosiaalikulu ")
                    End If

                    Dim lfunctionresult = SBDB.SQLExecuteInsertID(lsSQL, "Kustannuslaji", "ID", lnID, voConnection)
                    If (lfunctionresult.HasError()) Then
                        lloFunctionErrorResult.SBErr.SetError(lfunctionresult.SBErr)
                    End If
                Next loRow
            End If
        End If

        Return lloFunctionErrorResult
    End Function

    ''' <summary>
    ''' Copies five summation codes from the classification's custom fields (enuCFNIM...) into the
    ''' matching project custom fields (enuAKPROJ...). The pairs are processed in a fixed order, and
    ''' the first read or write error stops the rest. The read value is written through without any
    ''' check of its own.
    ''' </summary>
    Public Shared Function KopioiSummausKooditYllapidosta(ByVal voConnection As SqlConnection,
                                                          ByVal vProjektiID As Integer,
                                                          ByVal vYleNimikkeisto_ID As String) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        'kopsataan summauskoodi ylläpidosta
        Dim loCust = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMKustannustenMuutosvarausKoodi")
        If Not loCust.HasError Then
            Dim loFunc = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJKustannustenMuutosvarausKoodi", loCust.ReturnValue)
            If loFunc.HasError Then loRes.SBErr.SetError(loFunc.SBErr)
        Else
            loRes.SBErr.SetError(loCust.SBErr)
        End If

        If Not loRes.HasError Then
            loCust = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMLisatyotKoodi")
            If Not loCust.HasError Then
                Dim loFunc = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJLisatyotKoodi", loCust.ReturnValue)
                If loFunc.HasError Then loRes.SBErr.SetError(loFunc.SBErr)
            Else
                loRes.SBErr.SetError(loCust.SBErr)
            End If
        End If


        If Not loRes.HasError Then
            loCust = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMMuuVarausKoodi")
            If Not loCust.HasError Then
                Dim loFunc = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJMuuVarausKoodi", loCust.ReturnValue)
                If loFunc.HasError Then loRes.SBErr.SetError(loFunc.SBErr)
            Else
                loRes.SBErr.SetError(loCust.SBErr)
            End If
        End If
        If Not loRes.HasError Then
            loCust = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMRakennustekniikanKateKoodi")
            If Not loCust.HasError Then
                Dim loFunc = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJRakennustekniikanKateKoodi", loCust.ReturnValue)
                If loFunc.HasError Then loRes.SBErr.SetError(loFunc.SBErr)
            Else
                loRes.SBErr.SetError(loCust.SBErr)
            End If
        End If
        If Not loRes.HasError Then
            loCust = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMTalotekniikanKateKoodi")
            If Not loCust.HasError Then
                Dim loFunc = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJTalotekniikanKateKoodi", loCust.ReturnValue)
                If loFunc.HasError Then loRes.SBErr.SetError(loFunc.SBErr)
            Else
                loRes.SBErr.SetError(loCust.SBErr)
            End If
        End If


        Return loRes

    End Function

    ''' <summary>
    ''' Rebuilds the NimikkeistoRyhma report groups for each project ID in the 1-based Collection.
    ''' The project's existing groups are deleted, and then every YleNimikkeistoRyhma row of its
    ''' classification is inserted as a copy. When vYleNimikkeisto_ID is blank, each project's own
    ''' YleNimikkeisto_ID is read from Projekti. After the first error, all later projects are
    ''' skipped, because every step tests the shared loRes.
    ''' </summary>
    Public Shared Function TallennaHankkeidenRaporttiOtsikot(ByRef voConnection As SqlConnection,
                                                             vcValitutProjektit As Collection,
                                                             vYleNimikkeisto_ID As String, vShowDEVersion As Boolean) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Dim loBuyo As New clsBLibraryType
        Dim lsYleNimikkeistoID As String = ""

        For lnLKM As Long = 1 To vcValitutProjektit.Count
            Dim lnProjektiID As Integer = vcValitutProjektit.Item(lnLKM)
            Dim lsSQL As String
            If Len(Trim(vYleNimikkeisto_ID)) <> 0 Then
                lsYleNimikkeistoID = vYleNimikkeisto_ID
            Else
                Dim loProjektinNimikkeistoFunc As SBFunctionResult(Of Object)
                lsSQL = "SELECT YleNimikkeisto_ID FROM Projekti WHERE ID = " & SBFormat.BusToSQL_Int(lnProjektiID)
                loProjektinNimikkeistoFunc = SBDB.ReadOneValueFromDBWithQuery(lsSQL, voConnection)
                If Not loProjektinNimikkeistoFunc.HasError Then
                    lsYleNimikkeistoID = SBFormat.RecoToBus_S(loProjektinNimikkeistoFunc.ReturnValue)
                Else
                    loRes.SBErr.SetError(loProjektinNimikkeistoFunc.SBErr)
                End If
                loProjektinNimikkeistoFunc = Nothing
            End If

            If Not loRes.HasError Then
                '---------------------
                'Lisää projektin rapoti otsikot - ryhmät
                '----------------------------
                lsSQL = "DELETE FROM NimikkeistoRyhma WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(lnProjektiID)
                Dim loFunc = SBDB.SQLExecute(lsSQL, voConnection)
                If Not loFunc.HasError Then
                    Dim loFuncRes = clsBYle.ReturnYleNimikkeistoRyhmaByYleNimikkeistoIDDT(voConnection, lsYleNimikkeistoID)
                    Dim loNimiRyhmaDT As dsYle.YleNimikkeistoRyhmaDataTable = Nothing
                    If loFuncRes.HasError Then
                        loRes.SBErr.SetError(loFuncRes.SBErr)
                    Else
                        loNimiRyhmaDT = loFuncRes.ReturnValue
                    End If
                    loFuncRes = Nothing

                    If Not loRes.HasError Then
                        Dim loRyhmaRow As dsYle.YleNimikkeistoRyhmaRow
                        For Each loRyhmaRow In loNimiRyhmaDT.Rows
                            lsSQL = "INSERT INTO NimikkeistoRyhma SELECT "
                            lsSQL &= "<INSERTID> AS ID, "
                            lsSQL &= SBFormat.BusToSQL_S_DB(loRyhmaRow.Tunnus) & " AS Tunnus, "
                            lsSQL &= SBFormat.BusToSQL_S_DB(loRyhmaRow.Selite) & " AS Selite, "
                            lsSQL &= SBFormat.RecoToSQL_Long(lnProjektiID) & " AS Projekti_ID, "
                            lsSQL &= SBFormat.RecoToSQL_TF(loRyhmaRow.NaytaRakennusosalaskelmassa) & " AS NaytaRakennusosalaskelmassa, "
                            lsSQL &= SBFormat.RecoToSQL_TF(loRyhmaRow.AluekorjausHuomioi) & " AS AluekorjausHuomioi, "
                            lsSQL &= SBFormat.RecoToSQL_TF(loRyhmaRow.IndeksiHuomioi) & " AS IndeksiHuomioi, "
                            lsSQL &= SBFormat.RecoToSQL_TF(loRyhmaRow.MuutKustannuksetHuomioi) & " AS MuutKustannuksetHuomioi, "
                            lsSQL &= SBFormat.RecoToSQL_TF(loRyhmaRow.CalculateWithPercent) & " AS CalculateWithPercent, "
                            ' The area group is resolved by name: a scalar subquery finds the
                            ' project's ProjectAreaGroup whose name equals the classification
                            ' group's YleAreaGroup_ID. No match stores NULL, and the name must
                            ' match at most one row or the subquery fails.
                            lsSQL &= "(SELECT ProjectAreaGroup_ID FROM ProjectAreaGroup WHERE Projekti_ID = " & SBFormat.BusToSQL_Long(lnProjektiID)
                            lsSQL &= " AND ProjectAreaGroupName = " & SBFormat.BusToSQL_S_DB(loRyhmaRow.YleAreaGroup_ID) & ") AS ProjectAreaGroup_ID, "

                            If loRyhmaRow.IncludeVAT_Nullable Is Nothing Then
                                lsSQL &= "NULL AS IncludeVAT, "
                            Else
                                lsSQL &= SBFormat.RecoToSQL_TF(loRyhmaRow.IncludeVAT) & " AS IncludeVAT, "
                            End If
                            If loRyhmaRow.CoverGroup_Nullable Is Nothing Then
                                lsSQL &= "NULL AS CoverGroup "
                            Else
                                lsSQL &= SBFormat.RecoToSQL_Int(loRyhmaRow.CoverGroup, 3) & " AS CoverGroup "
                            End If

                            Dim lnNimiRyhmaID As Integer
                            Dim loFuncResult = SBDB.SQLExecuteInsertID(lsSQL, "NimikkeistoRyhma", "ID", lnNimiRyhmaID, voConnection)
                            If Not loFuncResult.HasError Then
                                ' Report-heading links are only made in the DE version and only
                                ' for groups that name a heading. The heading is found among the
                                ' project's ProjectReportHeading rows by description, which
                                ' TallennaProjektinOtsikkoRyhmat must have created first.
                                If vShowDEVersion Then
                                    If Not SBYle.YLEOnkoArvoTyhjaTaiNull(loRyhmaRow.ReportHeading) Then
                                        Dim lnNimikkeistoRyhmaReportHeadingID As Integer
                                        lsSQL = "INSERT INTO NimikkeistoRyhmaReportHeading SELECT "
                                        lsSQL &= "<INSERTID> AS NimikkeistoRyhmaReportHeading_ID, "
                                        lsSQL &= lnNimiRyhmaID & " AS NimikkeistoRyhma_ID, "
                                        lsSQL &= "(SELECT ProjectReportHeading_ID FROM ProjectReportHeading WHERE Projekti_ID = " & SBFormat.BusToSQL_Long(lnProjektiID)
                                        lsSQL &= " AND Description = " & SBFormat.BusToSQL_S_DB(loRyhmaRow.ReportHeading) & ") AS ProjectReportHeading_ID "

                                        Dim loFunctionResult2 = SBDB.SQLExecuteInsertID(lsSQL, "NimikkeistoRyhmaReportHeading", "NimikkeistoRyhmaReportHeading_ID", lnNimikkeistoRyhmaReportHeadingID, voConnection)
                                        If Not loFunctionResult2.HasError Then
                                        Else
                                            loRes.SBErr.SetError(loFunctionResult2.SBErr)
                                        End If
                                        loFunctionResult2 = Nothing
                                    End If
                                End If
                            Else
                                loRes.SBErr.SetError(loFuncResult.SBErr)
                                ' A failed group insert ends this project's group loop at once.
                                ' The outer loop continues, but skips later projects because loRes
                                ' now has an error.
                                Exit For
                            End If

                            loFuncResult = Nothing

                        Next
                    End If
                    loNimiRyhmaDT = Nothing
                Else
                    loRes.SBErr.SetError(loFunc.SBErr)
                    ' Exit For here leaves the project loop itself, so no further project is
                    ' processed after a failed delete.
                    Exit For
                End If
                loFunc = Nothing
            End If
        Next
        loBuyo = Nothing

        Return loRes
    End Function

    ''' <summary>
    ''' Replaces the project's ProjectReportHeading rows with copies of the classification's
    ''' YleReportHeading rows, keeping description and order number. Like the cost-group copy, the
    ''' insert loop tries every row and records each failure without stopping.
    ''' </summary>
    Public Shared Function TallennaProjektinOtsikkoRyhmat(ByVal voConnection As SqlConnection, vProjektiID As Long, vYleNimikkeisto_ID As String) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSql As String

        'Lisää projektin rapoti otsikot - ryhmät
        lsSql = "DELETE FROM ProjectReportHeading WHERE Projekti_ID = " & SBFormat.BusToSQL_Long(vProjektiID)
        Dim loFunc = SBDB.SQLExecute(lsSql, voConnection)
        If loFunc.HasError Then
            loRes.SBErr.SetError(loFunc.SBErr)
        End If
        loFunc = Nothing
        If Not loRes.HasError Then
            Dim loFuncRes = clsBYle.ReturnYleReportHeadingByYleNimikkeistoIDDT(voConnection, vYleNimikkeisto_ID)
            Dim loTypeDt As dsYle.YleReportHeadingDataTable = Nothing
            If loFuncRes.HasError Then
                loRes.SBErr.SetError(loFuncRes.SBErr)
                loTypeDt = Nothing
            Else
                loTypeDt = loFuncRes.ReturnValue
            End If
            loFuncRes = Nothing
            Dim lnNewID As Integer

            If Not loRes.HasError Then
                Dim loHead As dsYle.YleReportHeadingRow
                For Each loHead In loTypeDt.Rows
                    lsSql = "INSERT INTO ProjectReportHeading SELECT "
                    lsSql &= "<INSERTID> As ProjectReportHeading_ID, "
                    lsSql &= SBFormat.BusToSQL_S_DB(loHead.Description) & " As Description, "
                    lsSql &= SBFormat.RecoToSQL_Long(loHead.OrderNumber) & " As OrderNumber, "
                    lsSql &= SBFormat.RecoToSQL_Long(vProjektiID) & " As Projekti_ID "
                    Dim loFuncResult As SBFunctionResult(Of Long)
                    loFuncResult = SBDB.SQLExecuteInsertID(lsSql, "ProjectReportHeading", "ProjectReportHeading_ID", lnNewID, voConnection)
                    If Not loFuncResult.HasError Then
                    Else
                        loRes.SBErr.SetError(loFuncResult.SBErr)
                    End If
                    loFuncResult = Nothing
                Next
            End If
            loTypeDt = Nothing

        End If

        Return loRes

    End Function

    ''' <summary>
    ''' Adds the standard calculation to the project's reference items unless it is already among
    ''' them. The current list is read, the ID is appended, and the whole list is rewritten through
    ''' TallennaViitekohteet. A zero vStandardiAlaKohdeID means there is no standard, and nothing is
    ''' done.
    ''' </summary>
    Private Shared Function LisaaStandardiKohdeViitekohteeksiJosEiOle(ByVal voConnection As SqlConnection,
                                                                      vProjectID As Long,
                                                                      vStandardiAlaKohdeID As Integer) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        If SBFormat.RecoToBus_Long(vStandardiAlaKohdeID) <> 0 Then
            'lisätään standardikohde viitekohteeksi mikäli sitä ei ole jo koodattu käyttäjän toimesta
            Dim lList As List(Of Integer)
            Dim loFuncRes As SBFunctionResult(Of List(Of Integer))
            loFuncRes = HaeValitutViiteKohteet(voConnection, vProjectID)
            If Not loFuncRes.HasError Then
                lList = loFuncRes.ReturnValue
            Else
                lList = Nothing
                loRes.SBErr.SetError(loFuncRes.SBErr)
            End If
            loFuncRes = Nothing
            If Not loRes.HasError Then
                ' Contains keeps the list free of a second copy of the standard ID, so re-saving
                ' the project does not create duplicate reference rows.
                If Not lList.Contains(vStandardiAlaKohdeID) Then
                    lList.Add(vStandardiAlaKohdeID)
                    Dim loFuncErr As SBFunctionErrorResult
                    loFuncErr = TallennaViitekohteet(voConnection, vProjectID, lList)
                    If Not loFuncErr.HasError Then
                    Else
                        loRes.SBErr.SetError(loFuncErr.SBErr)
                    End If
                    loFuncErr = Nothing
                Else

                End If
            End If

        End If

        Return loRes
    End Function

    ''' <summary>
    ''' Returns the Alakohde_ID of every ViiteKohde row of the project. The list is created before
    ''' the query, so a project with no reference items, or a failed read, yields an empty list,
    ''' never Nothing.
    ''' </summary>
    Public Shared Function HaeValitutViiteKohteet(ByVal voConnection As SqlConnection, vProjektiID As Long) As SBFunctionResult(Of List(Of Integer))
        Dim loRes As New SBFunctionResult(Of List(Of Integer))

        loRes.ReturnValue = New List(Of Integer)

        Dim lsSql As String
        lsSql = "SELECT Alakohde_ID FROM ViiteKohde "
        lsSql &= "WHERE Projekti_ID = " & SBFormat.BusToSQL_Long(vProjektiID)
        Dim loFuncRes = SBDB.FillDataReader(lsSql, voConnection)
        If Not loFuncRes.HasError Then
            Dim loReader = loFuncRes.ReturnValue
            Do While loReader.Read
                loRes.ReturnValue.Add(SBFormat.RecoToBus_Int(loReader.Item("Alakohde_ID")))
            Loop
            loReader.Close()
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing
        Return loRes

    End Function

    ''' <summary>
    ''' Replaces the project's reference items: all ViiteKohde rows of the project are deleted, then
    ''' each ID in the list is inserted again. IDs with no matching AlaKohde row are skipped without
    ''' an error. The loop stops at the first error, and no transaction is used, so a failure midway
    ''' leaves only the rows inserted so far.
    ''' </summary>
    Public Shared Function TallennaViitekohteet(ByVal voConnection As SqlConnection, vProjektiID As Long, vProjektinViiteKohteet As List(Of Integer)) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSql As String

        'Tyhjennetään tiedot ensin
        lsSql = "DELETE * FROM ViiteKohde "
        lsSql &= "WHERE Projekti_ID = " & SBFormat.BusToSQL_Long(vProjektiID)
        Dim loFuncRes = SBDB.SQLExecute(lsSql, voConnection)
        If Not loFuncRes.HasError Then
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing

        Dim lbPaluariViitekohdeOlemassa As Boolean
        Dim lnDbID As Integer
        Dim loReader As SqlDataReader
        If Not loRes.HasError Then
            For Each lnKohdeID As Integer In vProjektinViiteKohteet
                If Not loRes.HasError Then
                    lbPaluariViitekohdeOlemassa = False
                    Dim loFuncResult As SBFunctionResult(Of SqlDataReader)

                    ' The existence check skips IDs whose AlaKohde row has been deleted, so no
                    ' reference item is written for a missing calculation.
                    lsSql = "SELECT Alakohde.ID FROM Alakohde WHERE Alakohde.ID = " & SBFormat.BusToSQL_Int(lnKohdeID)
                    loFuncResult = SBDB.FillDataReader(lsSql, voConnection)
                    If Not loFuncResult.HasError Then
                        loReader = loFuncResult.ReturnValue
                        If loReader.Read Then lbPaluariViitekohdeOlemassa = True
                        loReader.Close()
                    Else
                        loRes.SBErr.SetError(loFuncResult.SBErr)
                    End If
                    If Not loRes.HasError AndAlso lbPaluariViitekohdeOlemassa Then
                        lsSql = "INSERT INTO ViiteKohde SELECT "
                        lsSql &= "<INSERTID> as ID,"
                        lsSql &= SBFormat.RecoToSQL_Long(vProjektiID) & " as Projekti_ID,"
                        lsSql &= SBFormat.RecoToSQL_Long(lnKohdeID) & " as Alakohde_ID"

                        ' Using disposes the result object when the block ends, which requires
                        ' that SBDB.SQLExecuteInsertID's result type implements IDisposable.
                        Using loInsertResult = SBDB.SQLExecuteInsertID(lsSql, "ViiteKohde", "ID", lnDbID, voConnection)
                            If Not loInsertResult.HasError Then

                            Else
                                loRes.SBErr.SetError(loInsertResult.SBErr)
                            End If
                        End Using
                    End If
                    loFuncResult = Nothing
                    loReader = Nothing
                Else
                    Exit For
                End If
            Next
        End If
        lsSql = Nothing
        Return loRes
    End Function


    ''' <summary>
    ''' Deletes all of the project's Kustannuslaji rows. It then deletes the project's
    ''' MaaraRivinPanokset rows whose KustannusLaji_Tunnus is not a cost group code of
    ''' vNewYleNimikkeistoID. The quantity rows and their sections stay. Under SQL null rules, a
    ''' NULL Tunnus among that classification's codes makes NOT IN match nothing, so no panos rows
    ''' would then be removed.
    ''' </summary>
    Public Shared Function DeleteProjectCostGroups(ByVal voConnection As SqlConnection, vProjektiID As Long, vNewYleNimikkeistoID As String) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSql As String

        lsSql = "DELETE * FROM Kustannuslaji "
        lsSql &= " WHERE Projekti_ID = " & SBFormat.BusToSQL_Long(vProjektiID)
        Dim loFunc = SBDB.SQLExecute(lsSql, voConnection)
        If loFunc.HasError Then
            loRes.SBErr.SetError(loFunc.SBErr)
        End If
        loFunc = Nothing

        If Not loRes.HasError Then
            ' poistetaan myös määräriveillä olevat tämän projektin kustannuslajit, 
            ' eikä niitä ole valittavissa lasketarivien paneksissa ja edit painikkeella
            ' siistimistä varten eli rivejä ja osioita ei varsinaisesti tiputeta
            lsSql = "DELETE MaaraRivinPanokset.* "
            lsSql &= "FROM (AlaKohde INNER JOIN MaaraRivi ON AlaKohde.ID = MaaraRivi.AlaKohde_ID) "
            lsSql &= "INNER JOIN MaaraRivinPanokset ON MaaraRivi.ID = MaaraRivinPanokset.MaaraRivi_ID "
            lsSql &= "WHERE Alakohde.Projekti_ID = " & SBFormat.BusToSQL_Long(vProjektiID)
            lsSql &= " AND MaaraRivinPanokset.KustannusLaji_Tunnus NOT IN (select YleKustannuslaji.Tunnus from YleKustannuslaji " &
                    " where YleKustannuslaji.YleNimikkeisto_ID = " & SBFormat.BusToSQL_S_DB(vNewYleNimikkeistoID) & ")"
            loFunc = SBDB.SQLExecute(lsSql, voConnection)
            If loFunc.HasError Then
                loRes.SBErr.SetError(loFunc.SBErr)
            End If
            loFunc = Nothing

        End If

        Return loRes
    End Function


    ''' <summary>
    ''' Returns one more than the highest numeric Versio among projects with the given code,
    ''' counting only versions IsNumeric accepts. For example, versions 1, 2 and B give 3. On a
    ''' query error the result is -1 with the error set. When no numeric version exists, MAX yields
    ''' NULL, and the result is whatever RecoToBus_Int makes of that, plus one.
    ''' </summary>
    Public Shared Function GetNextProjectVersion(ByVal voConnection As SqlConnection, vProjectNumber As String) As SBFunctionResult(Of Integer)
        Dim loRes As New SBFunctionResult(Of Integer)
        Dim lsSql As String

        lsSql = "SELECT MAX(COALESCE(Versio,0)) as VersioNro FROM Projekti "
        lsSql &= "WHERE (ProjektiTunnus = " & SBFormat.BusToSQL_S_DB(vProjectNumber) & ") AND (IsNumeric(Versio)=1)"
        Dim loFuncRes = SBDB.FillDataReader(lsSql, voConnection)
        If loFuncRes.HasError Then
            loRes.SBErr.SetError(loFuncRes.SBErr)
            loRes.ReturnValue = -1
        Else
            If loFuncRes.ReturnValue.Read Then
                loRes.ReturnValue = SBFormat.RecoToBus_Int(loFuncRes.ReturnValue.Item("VersioNro")) + 1
            End If
            loFuncRes.ReturnValue.Close()
        End If
        loFuncRes.ReturnValue = Nothing
        loFuncRes = Nothing

        Return loRes
    End Function

    ''' <summary>
    ''' Returns the ID of the earliest-founded project, by PerustamisPaiva, whose custom field
    ''' enuAKProjLinked has ArvoN -1, the VB value of True. vWhere is raw SQL added to the WHERE
    ''' clause with " AND " by SBYle.YLEAppendToSB, so it must be valid SQL in terms of the joined
    ''' tables. When no project qualifies, the value is passed through RecoToBus_NullableInt, which
    ''' is expected to give Nothing.
    ''' </summary>
    Public Shared Function ReturnOldestActivatedProjectID(vWhere As String, voConnection As SqlConnection) As SBFunctionResult(Of Integer?)
        Dim loRes As New SBFunctionResult(Of Integer?)
        Dim lsSQL As New System.Text.StringBuilder

        lsSQL.Append("SELECT TOP 1 ID ")
        lsSQL.Append(" FROM projekti INNER JOIN AsiakasKentta")
        lsSQL.Append(" ON Projekti.ID = AsiakasKentta.Projekti_ID")
        lsSQL.Append(" WHERE AsiakasKentta.Tunnus = 'enuAKProjLinked'")
        lsSQL.Append(" AND AsiakasKentta.ArvoN = -1")

        ' The extra filter must be appended before ORDER BY, which is why the sort clause is added
        ' only after it.
        SBYle.YLEAppendToSB(lsSQL, vWhere, " AND ")
        lsSQL.Append(" ORDER BY Projekti.PerustamisPaiva ASC")
        Dim loFuncRes = SBDB.ReadOneValueFromDBWithQuery(lsSQL.ToString, voConnection)
        If Not loFuncRes.HasError Then
            loRes.ReturnValue = SBFormat.RecoToBus_NullableInt(loFuncRes.ReturnValue)
        Else
            loRes.SBErr.SetError(loFuncRes.SBErr)
        End If
        loFuncRes = Nothing

        Return loRes
    End Function


End Class
