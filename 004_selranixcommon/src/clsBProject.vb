Imports System.Data.SqlClient
Imports System.Text
Imports Talnotec.Common.Bus
Imports Talnotec.Common.Bus.SBFormat
Imports Talnotec.Common.Bus.SBYle
Imports Talnotec.db
Imports Talnotec.db.SBDB

''' <summary>
''' Shared business routines for projects (Projekti) and the data that hangs off them: calculations
''' (AlaKohde), locations (Sijainti), access rights, lock rows and data copied from a classification
''' (YleNimikkeisto). Every method works on an SqlConnection the caller has already opened and opens
''' no connection itself. Most methods catch failures into SBErr on the returned result instead of
''' throwing, so callers must test HasError before using ReturnValue.
''' </summary>
Public Class clsBProject
    ''' <summary>
    ''' Code and name of the calculation that SaveProject adds to each newly inserted project,
    ''' through AddProjectCalculation, with an empty memo and the flag set to True.
    ''' </summary>
    Public Const LAA_OLETUS_ALAKOHDE_TUNNUS As String = "A"
    Public Const LAA_OLETUS_ALAKOHDE_NIMI As String = "**"

    ''' <summary>
    ''' Puts every given command and the adapter's insert, update and delete commands into one
    ''' transaction, so they commit or roll back together with the rest of the caller's work.
    ''' </summary>
    Public Shared Sub SetAdapterTransAction(ByVal voAdapter As SqlDataAdapter, ByVal voCommandCollection As SqlCommand(), ByVal voTransaction As SqlTransaction)
        ' With no transaction nothing is changed, and each command keeps whatever transaction it
        ' already had.
        If Not IsNothing(voTransaction) Then
            ' Nothing entries in the array are skipped. The adapter's SelectCommand joins the
            ' transaction only if the caller includes it in the array.
            For Each lcdbCommand As SqlCommand In voCommandCollection
                If Not IsNothing(lcdbCommand) Then
                    lcdbCommand.Transaction = voTransaction
                End If
            Next

            ' voAdapter must not be Nothing once a transaction is given, because its command
            ' properties are read here without a check.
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
    ''' Loads the Projekti row for one ID through the typed adapter, which borrows the caller's
    ''' connection and is disposed by the Using block. A SqlException or any other exception is
    ''' stored in SBErr and ReturnValue is left unassigned, so the table is only usable when
    ''' HasError is False.
    ''' </summary>
    Public Shared Function ReturnProjectByIDDT(ByVal voConnection As SqlConnection, ByVal vID As Integer) As SBFunctionResult(Of dsProject.ProjektiDataTable)
        Dim theReturn As New SBFunctionResult(Of dsProject.ProjektiDataTable)

        Try
            Using lcProjektiTA As New dsProjectTableAdapters.ProjektiTableAdapter
                lcProjektiTA.Connection = voConnection
                theReturn.ReturnValue = lcProjektiTA.GetDataByID(vID)
            End Using
        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try

        Return theReturn
    End Function

    ''' <summary>
    ''' Same pattern as ReturnProjectByIDDT, but loads AlaKohde (calculation) rows by their own ID
    ''' through GetDataByID.
    ''' </summary>
    Public Shared Function ReturnCalculationsByIDDT(ByVal voConnection As SqlConnection, ByVal vID As Integer) As SBFunctionResult(Of dsProject.AlaKohdeDataTable)
        Dim theReturn As New SBFunctionResult(Of dsProject.AlaKohdeDataTable)

        Try
            Using lcProjektiTA As New dsProjectTableAdapters.AlaKohdeTableAdapter
                lcProjektiTA.Connection = voConnection
                theReturn.ReturnValue = lcProjektiTA.GetDataByID(vID)
            End Using
        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try

        Return theReturn
    End Function

    ''' <summary>
    ''' Loads the AlaKohde rows that belong to one project through GetDataByProjektiID. Each
    ''' calculation of the project is one row of the returned table.
    ''' </summary>
    Public Shared Function ReturnCalculationsByProjectIDDT(ByVal voConnection As SqlConnection, ByVal vProject_ID As Integer) As SBFunctionResult(Of dsProject.AlaKohdeDataTable)
        Dim theReturn As New SBFunctionResult(Of dsProject.AlaKohdeDataTable)

        Try
            Using lcProjektiTA As New dsProjectTableAdapters.AlaKohdeTableAdapter
                lcProjektiTA.Connection = voConnection
                theReturn.ReturnValue = lcProjektiTA.GetDataByProjektiID(vProject_ID)
            End Using
        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try

        Return theReturn
    End Function

    ''' <summary>
    ''' Inserts one AlaKohde row and returns its new ID. The statement is INSERT ... SELECT with no
    ''' column list, so the selected values must stay in the table's column order; the AS aliases
    ''' are only labels. The &lt;INSERTID&gt; token goes to SQLExecuteInsertID along with the table
    ''' and key column names, and the new key comes back through lvInsertNewID.
    ''' </summary>
    Public Shared Function AddProjectCalculation(ByVal voconnection As SqlConnection, ByVal vTunnus As String, ByVal vNimi As String, ByVal vProjekti_ID As Integer, ByVal vMuistio As String, ByVal vMukanaLaajuusTiedoissa As Boolean) As SBFunctionResult(Of Long)
        Dim lcResult As SBFunctionResult(Of Long)
        Dim lvInsertNewID As Integer = 0
        Dim sbITLocation As New StringBuilder
        Dim theReturn As New SBFunctionResult(Of Long)

        sbITLocation.Append("INSERT INTO AlaKohde ")
        sbITLocation.Append("SELECT <INSERTID> AS ID, ")
        sbITLocation.Append(BusToSQL_S_DB(vTunnus) & " AS Tunnus, ")
        sbITLocation.Append(BusToSQL_S_DB(vNimi) & " AS Nimi, ")
        sbITLocation.Append(BusToSQL_Int(vProjekti_ID) & " AS Projekti_ID, ")
        sbITLocation.Append(BusToSQL_S_DB(vMuistio) & " AS Muistio, ")
        sbITLocation.Append(BusToSQL_TF(vMukanaLaajuusTiedoissa) & " AS MukanaLaajuusTiedoissa ")

        ' The Integer key is widened to the Long result type. On failure the error is copied and
        ' ReturnValue stays unassigned.
        lcResult = SQLExecuteInsertID(sbITLocation.ToString, "AlaKohde", "ID", lvInsertNewID, voconnection)
        If Not lcResult.HasError Then
            theReturn.ReturnValue = lvInsertNewID
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Passes the ID to the AlaKohde adapter's Delete. No rows that refer to the calculation are
    ''' removed here. If the database refuses the delete, the SqlException comes back in SBErr
    ''' instead of being thrown.
    ''' </summary>
    Public Shared Function DeleteProjectCalculation(ByVal voConnection As SqlConnection, ByVal vAlaKohde_ID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Try

            Using lcAlaKohdeTA As New dsProjectTableAdapters.AlaKohdeTableAdapter
                lcAlaKohdeTA.Connection = voConnection
                lcAlaKohdeTA.Delete(vAlaKohde_ID)
            End Using

        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try
        Return theReturn
    End Function

    ''' <summary>
    ''' Rewrites the code, name, memo and flag of one AlaKohde row. UpdateQuery takes the ID last,
    ''' after the four values. The flag arrives as Int16 rather than Boolean, so the caller supplies
    ''' the numeric value that the query parameter expects.
    ''' </summary>
    Public Shared Function UpdateProjectCalculation(ByVal voConnection As SqlConnection, ByVal vID As Integer, ByVal vTunnus As String, ByVal vNimi As String, ByVal vMuistio As String, ByVal vMukanaLaajuusTiedoissa As Int16) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Try
            Using lcAlaKohdeTA As New dsProjectTableAdapters.AlaKohdeTableAdapter
                lcAlaKohdeTA.Connection = voConnection
                lcAlaKohdeTA.UpdateQuery(vTunnus, vNimi, vMuistio, vMukanaLaajuusTiedoissa, vID)
            End Using
        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try
        Return theReturn
    End Function

    ''' <summary>
    ''' Loads the Sijainti (location) rows of one project. A project without locations gives a table
    ''' with no rows.
    ''' </summary>
    Public Shared Function ReturnLocationsByProjectIDDT(ByVal voConnection As SqlConnection, ByVal vProject_ID As Integer) As SBFunctionResult(Of dsProject.SijaintiDataTable)
        Dim theReturn As New SBFunctionResult(Of dsProject.SijaintiDataTable)

        Try
            Using lcSijaintiTA As New dsProjectTableAdapters.SijaintiTableAdapter
                lcSijaintiTA.Connection = voConnection
                theReturn.ReturnValue = lcSijaintiTA.GetDataByProjektiID(vProject_ID)
            End Using
        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try

        Return theReturn
    End Function

    ''' <summary>
    ''' Loads one Sijainti row by its own ID, using the same error pattern as the other adapter
    ''' readers.
    ''' </summary>
    Public Shared Function ReturnLocationByIDDT(ByVal voConnection As SqlConnection, ByVal vID As Integer) As SBFunctionResult(Of dsProject.SijaintiDataTable)
        Dim theReturn As New SBFunctionResult(Of dsProject.SijaintiDataTable)

        Try
            Using lcSijaintiTA As New dsProjectTableAdapters.SijaintiTableAdapter
                lcSijaintiTA.Connection = voConnection
                theReturn.ReturnValue = lcSijaintiTA.GetDataByID(vID)
            End Using
        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try

        Return theReturn
    End Function

    ''' <summary>
    ''' Inserts one Sijainti row in the fixed column order ID, Tunnus, Selite, Projekti_ID and
    ''' returns the new key. No uniqueness test is made here; IsUniqueLocationCodeForProject answers
    ''' that separately.
    ''' </summary>
    Public Shared Function AddProjectLocation(ByVal voconnection As SqlConnection, ByVal vTunnus As String, ByVal vSelite As String, ByVal vProjekti_ID As Integer) As SBFunctionResult(Of Long)
        Dim lcResult As SBFunctionResult(Of Long)
        Dim lvInsertNewID As Integer = 0
        Dim sbITLocation As New StringBuilder
        Dim theReturn As New SBFunctionResult(Of Long)

        sbITLocation.Append("INSERT INTO Sijainti ")
        sbITLocation.Append("SELECT <INSERTID> AS ID, ")
        sbITLocation.Append(BusToSQL_S_DB(vTunnus) & " AS Tunnus, ")
        sbITLocation.Append(BusToSQL_S_DB(vSelite) & " AS Selite, ")
        sbITLocation.Append(BusToSQL_Int(vProjekti_ID) & " AS Projekti_ID ")

        lcResult = SQLExecuteInsertID(sbITLocation.ToString, "Sijainti", "ID", lvInsertNewID, voconnection)
        If Not lcResult.HasError Then
            theReturn.ReturnValue = lvInsertNewID
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Passes the ID to the Sijainti adapter's Delete. The location code may still be used in
    ''' MRSijainti, RASijainti, TilaSijainti, HuoneistoSijainti and RaEDigitointi. Those links are
    ''' left as they are; IsLocationCodeInUseWithProject reports whether any exist.
    ''' </summary>
    Public Shared Function DeleteProjectLocation(ByVal voConnection As SqlConnection, ByVal vAlaKohde_ID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Try

            Using lcSijaintiTA As New dsProjectTableAdapters.SijaintiTableAdapter
                lcSijaintiTA.Connection = voConnection
                lcSijaintiTA.Delete(vAlaKohde_ID)
            End Using

        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try
        Return theReturn
    End Function

    ''' <summary>
    ''' Unlike the other adapter calls here, the Sijainti adapter is built with the caller's
    ''' transaction. The update can therefore run in the same unit of work as
    ''' UpdateLocationCodeToOther. Note that this UpdateQuery takes the ID first, before the code
    ''' and description.
    ''' </summary>
    Public Shared Function UpdateProjectLocation(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vID As Integer, ByVal vTunnus As String, ByVal vSelite As String) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Try
            Using lcSijaintiTA As New dsProjectTableAdapters.SijaintiTableAdapter(voTrans)
                lcSijaintiTA.Connection = voConnection
                lcSijaintiTA.UpdateQuery(vID, vTunnus, vSelite)
            End Using
        Catch sex As SqlException
            theReturn.SBErr.SetError(sex)
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
        End Try
        Return theReturn
    End Function

    ''' <summary>
    ''' Inserts or updates a project and, for a new one, seeds its dependent data. First the
    ''' standard default calculation for the project's classification, project type and building
    ''' type is looked up, then the Projekti row is written. The remaining steps run only when a
    ''' nonzero ID came back. Many later errors are recorded without stopping the steps after them.
    ''' vProjectID is written back with the saved ID.
    ''' </summary>
    Public Shared Function SaveProject(ByVal voConnection As SqlConnection, ByVal vTapa As clsBTyypit.pnuEditointiTila, ByRef vProjectID As Integer, ByVal voProject As dsProject.ProjektiRow, ByRef vGetNewVersion As Boolean, ByVal vKopioiNimikkeistoltaTiedotProjektille As Boolean, ByVal vOwnerUserID As String, ByVal vShowDEVersion As Boolean) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lvStandardiAlkohdeID As Integer
        Dim lkResult As SBFunctionResult(Of Integer)
        Dim lvProjektiID As Integer
        Dim lcResult As SBFunctionErrorResult
        Dim lvKopioiStandardiAlkohdeHinta As Boolean

        ' Nothing as the last argument means no standard row is excluded.
        ' lvKopioiStandardiAlkohdeHinta starts False and keeps that value when no standard row
        ' matches.
        lkResult = PalautaStandardiOletusAlakohde(voConnection, voProject.YleNimikkeisto_ID, voProject.YleHanketyyppi_ID, voProject.YleRakennustyyppi_ID, lvKopioiStandardiAlkohdeHinta, Nothing)
        If lkResult.HasError Then
            theReturn.SBErr.SetError(lkResult.SBErr)
        Else
            lvStandardiAlkohdeID = lkResult.ReturnValue
        End If
        lkResult = Nothing

        If Not theReturn.HasError Then

            theReturn = LisaaMuutaProjekti(voConnection, vTapa, vProjectID, voProject, vGetNewVersion, lvStandardiAlkohdeID, lvKopioiStandardiAlkohdeHinta)
            ' LisaaMuutaProjekti gives 0 when an update reported nothing changed or when vTapa is
            ' neither insert nor edit. In that case every step below is skipped.
            If Not theReturn.HasError AndAlso theReturn.ReturnValue <> 0 Then
                lvProjektiID = theReturn.ReturnValue
                vProjectID = lvProjektiID

                ' Only a new project gets a base exchange-rate row and the default calculation A /
                ' **. An edited project keeps the ones it has. A failed currency insert does not
                ' prevent the calculation insert that follows.
                If vTapa = clsBTyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    lcResult = SaveDefaultCurrencyToProject(lvProjektiID, voConnection, voProject)
                    If lcResult.HasError Then theReturn.SBErr.SetError(lcResult.SBErr)
                    Dim IT As SBFunctionResult(Of Long)

                    ' The new calculation's ID is not used; only a failure is passed on.
                    IT = AddProjectCalculation(voConnection, LAA_OLETUS_ALAKOHDE_TUNNUS, LAA_OLETUS_ALAKOHDE_NIMI, vProjectID, "", True)
                    If IT.HasError Then theReturn.SBErr.SetError(IT.SBErr)
                    IT = Nothing
                End If

                ' The classification copies run only when asked for and only while no error is
                ' recorded, each one depending on the one before. TallennaProjektinOtsikkoRyhmat
                ' must run before TallennaHankkeidenRaporttiOtsikot, because the latter finds
                ' ProjectReportHeading rows by their description in order to link NimikkeistoRyhma
                ' rows to them.
                If vKopioiNimikkeistoltaTiedotProjektille AndAlso Not theReturn.HasError Then
                    ' Replaces the project's Kustannuslaji rows with those of the classification.
                    ' It also removes MaaraRivinPanokset rows whose cost-type code the
                    ' classification does not define.
                    lcResult = CopyDefaultCostGroupsFromClassificationSystem(voConnection, vProjectID, voProject.YleNimikkeisto_ID)
                    If lcResult.HasError Then theReturn.SBErr.SetError(lcResult.SBErr)
                    lcResult = Nothing

                    If Not theReturn.HasError Then
                        ' Copies five code-valued customer fields from the classification level to
                        ' the project level, stopping at the first failure.
                        lcResult = KopioiSummausKooditYllapidosta(voConnection, vProjectID, voProject.YleNimikkeisto_ID)
                        If lcResult.HasError Then theReturn.SBErr.SetError(lcResult.SBErr)
                        lcResult = Nothing
                    End If

                    If Not theReturn.HasError Then
                        'Project Calculation Report Headings are copied from Nimikkeistödata, not from projects.   
                        'But there is also one table "ProjectReportHeading" where data is copied from Nimikkeistö also.
                        lcResult = TallennaProjektinOtsikkoRyhmat(voConnection, vProjectID, voProject.YleNimikkeisto_ID)
                        If lcResult.HasError Then theReturn.SBErr.SetError(lcResult.SBErr)
                        lcResult = Nothing
                    End If

                    If Not theReturn.HasError Then
                        'Project report data is copied from Nimikkeisto Classification data
                        Dim lcProjectIDs As New Collection
                        ' TallennaHankkeidenRaporttiOtsikot works on a Collection of project IDs,
                        ' so the single ID is wrapped in one. Passing the classification ID means
                        ' it does not have to read it back from Projekti.
                        lcProjectIDs.Add(vProjectID)
                        lcResult = TallennaHankkeidenRaporttiOtsikot(voConnection, lcProjectIDs, voProject.YleNimikkeisto_ID, vShowDEVersion)
                        If lcResult.HasError Then
                            theReturn.SBErr.SetError(lcResult.SBErr)
                        End If
                        lcProjectIDs = Nothing
                        lcResult = Nothing
                    End If
                End If

                ' Runs for both insert and edit, even if errors were recorded in the steps above.
                ' With a standard calculation ID of 0 it does nothing.
                lcResult = LisaaStandardiKohdeViitekohteeksiJosEiOle(voConnection, vProjectID, lvStandardiAlkohdeID)
                If lcResult.HasError Then
                    theReturn.SBErr.SetError(lcResult.SBErr)
                End If

                ' asetetaan projektille oletusomistaja
                If vTapa = clsBTyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    Dim lkResult2 As New SBFunctionErrorResult
                    lkResult2 = clsBCustomerField.SetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJOmistaja", UiToBus_S(vOwnerUserID))
                    If lkResult2.HasError Then
                        theReturn.SBErr.SetError(lkResult2.SBErr)
                    End If
                    lkResult2 = Nothing
                End If
            End If

        End If
        Return theReturn
    End Function

    ''' <summary>
    ''' Chooses between LisaaProjekti (insert) and MuutaProjekti (update) by edit mode and reduces
    ''' the outcome to a project ID or 0. vGetNewVersion is reset to False here, and neither callee
    ''' assigns it. An insert returns the callee's new ID. An update returns the caller's vProjectID
    ''' whenever the update reported a nonzero result. Any other mode leaves the result at its
    ''' initial value.
    ''' </summary>
    Protected Shared Function LisaaMuutaProjekti(ByVal voConnection As SqlConnection, ByVal vTapa As clsBTyypit.pnuEditointiTila, ByVal vProjectID As Integer, ByVal voProject As dsProject.ProjektiRow, ByRef vGetNewVersion As Boolean, ByVal vStandardiAlkohde As Integer, ByRef vKopioiStandardiAlkohdeHinta As Boolean) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcResult As SBFunctionResult(Of Integer)

        vGetNewVersion = False

        If Not theReturn.HasError Then
            Select Case vTapa
                Case clsBTyypit.pnuEditointiTila.pniEditointiTilaLisays
                    ' On this path an insert is always tagged with enuQuantityManager as the
                    ' program type. The copy-price flag found by the standard lookup is passed on
                    ' ByRef.
                    lcResult = LisaaProjekti(voConnection, vProjectID, voProject, vGetNewVersion, clsBTyypit.enuProjektiOhjelmaTyyppi.enuQuantityManager, vKopioiStandardiAlkohdeHinta, vStandardiAlkohde)
                    If lcResult.HasError Then
                        ' The callee's error object is taken over as is rather than copied with
                        ' SetError.
                        theReturn.SBErr = lcResult.SBErr
                    ElseIf lcResult.ReturnValue = 0 Then
                        theReturn.ReturnValue = 0
                    Else
                        theReturn.ReturnValue = lcResult.ReturnValue
                    End If
                    lcResult = Nothing

                Case clsBTyypit.pnuEditointiTila.pniEditointiTilaMuutos
                    lcResult = MuutaProjekti(voConnection, vProjectID, voProject, vGetNewVersion, vStandardiAlkohde, vKopioiStandardiAlkohdeHinta)
                    If lcResult.HasError Then
                        theReturn.SBErr = lcResult.SBErr
                    ElseIf lcResult.ReturnValue = 0 Then
                        theReturn.ReturnValue = 0
                    Else
                        theReturn.ReturnValue = vProjectID
                    End If
                    lcResult = Nothing
            End Select
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Builds the display identifier "code (Ver n) name" from a reader row. The row may be a
    ''' Projekti row (Nimi, ProjektiTunnus, Versio) or a joined row that uses ProjektiNimi and
    ''' ProjektiVersio. When both name columns are empty, ReturnValue is not assigned.
    ''' </summary>
    Public Shared Function PalautaProjektinTunnisteTiedotRecosta(ByVal vProjektiReco As SqlDataReader) As SBFunctionResult(Of String)
        Dim theReturn As New SBFunctionResult(Of String)
        Dim lcProjektinNimi As String

        Try
            ' The Nimi column is read first, so the reader must expose a Nimi column even when the
            ' name lives in ProjektiNimi. Otherwise the indexer throws and the catch below runs.
            If Not YLEOnkoArvoTyhjaTaiNull(vProjektiReco("Nimi")) Then
                lcProjektinNimi = RecoToBus_S(vProjektiReco("Nimi"))
                theReturn.ReturnValue = MuodostaProjektinTunnisteTiedot(RecoToBus_S(vProjektiReco("ProjektiTunnus")), RecoToBus_S(vProjektiReco("Versio")), lcProjektinNimi)
            ElseIf Not YLEOnkoArvoTyhjaTaiNull(vProjektiReco("ProjektiNimi")) Then
                lcProjektinNimi = RecoToBus_S(vProjektiReco("ProjektiNimi"))
                theReturn.ReturnValue = MuodostaProjektinTunnisteTiedot(RecoToBus_S(vProjektiReco("ProjektiTunnus")), RecoToBus_S(vProjektiReco("ProjektiVersio")), lcProjektinNimi)
            End If
        Catch ex As Exception
            theReturn.SBErr.SetError(ex)
            ' On any failure the result is an empty string together with the error.
            theReturn.ReturnValue = ""
        End Try

        Return theReturn
    End Function

    ''' <summary>
    ''' Builds the code-and-version part and passes it to YLEYhdistaMJ with the name and a space
    ''' separator. For example, code P100, version 2 and name Koulu give P100 (Ver 2) Koulu.
    ''' </summary>
    Public Shared Function MuodostaProjektinTunnisteTiedot(ByVal vProjektiTunnus As String, ByVal vProjektiVersio As String, ByVal vProjektiNimi As String) As String
        Return YLEYhdistaMJ(vProjektiTunnus & " (Ver " & vProjektiVersio & ")", vProjektiNimi, " ")
    End Function

    ''' <summary>
    ''' Inserts a new Projekti row from voProject, then fills the memo and makes sure a Projekti2
    ''' row exists. It returns the new ID, or leaves ReturnValue at its initial value if the insert
    ''' itself fails.
    ''' </summary>
    Protected Shared Function LisaaProjekti(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal voProject As dsProject.ProjektiRow, ByRef vGetNewVersion As Boolean, ByVal vProjektiOhjelmanTyyppi As clsBTyypit.enuProjektiOhjelmaTyyppi, ByRef vKopioiStandardiAlakohdeHinta As Boolean, ByVal vStandardiAlkohde As Integer) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcSQLString As String
        Dim lcResult As SBFunctionResult(Of Long)

        ' INSERT ... SELECT with no column list: the selected values match the Projekti columns by
        ' position, so adding, removing or reordering a line here has to follow the table's column
        ' order. The two SosiaaliKulu columns always start as empty strings.
        lcSQLString = "INSERT INTO Projekti SELECT "
        lcSQLString &= "<INSERTID> as ID,"
        lcSQLString &= "'' AS SosiaaliKulunNayttoKL,"
        lcSQLString &= "'' AS SosiaaliKuluLitteraTunnus, "
        lcSQLString &= BusToSQL_S_DB(voProject.Projektitunnus) + " as ProjektiTunnus,"
        lcSQLString &= BusToSQL_S_DB(voProject.Versio) + " as Versio,"
        lcSQLString &= BusToSQL_S_DB(voProject.Nimi) + " as Nimi,"
        lcSQLString &= BusToSQL_S_DB(voProject.Osoite) + " as Osoite,"
        lcSQLString &= BusToSQL_S_DB(voProject.Postinumero) + " as PostiNumero,"
        lcSQLString &= BusToSQL_S_DB(voProject.Postitoimipaikka) + " as PostiToimiPaikka,"
        lcSQLString &= BusToSQL_S_DB(voProject.YleHanketyyppi_ID) + " as YleHankeTyyppi_ID,"
        lcSQLString &= BusToSQL_S_DB(voProject.YleRakennustyyppi_ID) + " as YleRakennusTyyppi_ID,"
        lcSQLString &= BusToSQL_Date(voProject.Perustamispaiva, True) + " as PerustamisPaiva,"
        ' Each optional field is tested through its _Nullable property and written as a literal
        ' Null when empty. Reading the plain typed property of a DBNull column in a typed DataSet
        ' row throws.
        If voProject.Tarjouspaiva_Nullable.HasValue Then
            lcSQLString &= BusToSQL_Date(voProject.Tarjouspaiva, False) + " as TarjousPaiva,"
        Else
            lcSQLString &= "Null AS TarjousPaiva, "
        End If
        lcSQLString &= BusToSQL_Dbl(voProject.Urakkasumma, 5) + " as UrakkaSumma,"
        ' An empty group or classification ID is stored as Null rather than as ''.
        If Not String.IsNullOrEmpty(voProject.YleProjektiRyhma_ID) Then
            lcSQLString &= BusToSQL_S_DB(voProject.YleProjektiRyhma_ID) + " as YleProjektiRyhma_ID,"
        Else
            lcSQLString &= "Null AS YleProjektiRyhma_ID, "
        End If
        ' YleProjektiAlaRyhma_ID is always inserted as Null, whatever the row holds.
        lcSQLString &= "Null as YleProjektiAlaRyhma_ID, "
        If Not String.IsNullOrEmpty(voProject.YleNimikkeisto_ID) Then
            lcSQLString &= BusToSQL_S_DB(voProject.YleNimikkeisto_ID) + " as YleNimikkeisto_ID, "
        Else
            lcSQLString &= "Null as YleNimikkeisto_ID, "
        End If
        ' Muistio is inserted empty here. The real memo is written by the separate UPDATE that
        ' follows the insert.
        lcSQLString &= BusToSQL_S_DB("") + " as Muistio, "
        lcSQLString &= BusToSQL_S_DB(voProject.salasana) + " as Salasana, "
        lcSQLString &= BusToSQL_S_DB(voProject.OletusValuutta) + " as oletusvaluutta, "
        lcSQLString &= BusToSQL_S_DB(voProject.LaskentaValuutta) + " as laskentavaluutta, "

        lcSQLString &= RecoToSQL_TF(voProject.EiValuuttaKasittelya) + " as eivaluuttakasittelya, "
        ' The standard default calculation found by SaveProject and its copy-price flag are saved
        ' with the project. With no standard match this is 0 and False.
        lcSQLString &= BusToSQL_Long(vStandardiAlkohde) + " as StandardiAlakohde_ID, "
        lcSQLString &= RecoToSQL_TF(vKopioiStandardiAlakohdeHinta) + " as KopioiStandardiAlakohteeltaHinnat,"
        lcSQLString &= BusToSQL_Dbl(voProject.Indeksi) + " as Indeksi, "
        lcSQLString &= BusToSQL_Dbl(voProject.TAVIndeksi) + " as TAVIndeksi,"
        lcSQLString &= BusToSQL_Dbl(voProject.TAKIndeksi) + " as TAKIndeksi,"
        lcSQLString &= BusToSQL_S_DB(voProject.Indeksikausi) + " as IndeksiKausi,"
        If voProject.RakennusaikaKK_Nullable.HasValue Then
            lcSQLString &= BusToSQL_Dbl(voProject.RakennusaikaKK) + " as RakennusaikaKK,"
        Else
            lcSQLString &= "Null as RakennusaikaKK,"
        End If
        If voProject.RakennusaikaTEHKK_Nullable.HasValue Then
            lcSQLString &= RecoToSQL_Dbl(voProject.RakennusaikaTEHKK) + " as RakennusaikaTEHKK,"
        Else
            lcSQLString &= "Null as RakennusaikaTEHKK,"
        End If
        lcSQLString &= RecoToSQL_TF(voProject.Omakohde) + " as OmaKohde,"
        lcSQLString &= RecoToSQL_Dbl(voProject.AlvPros) + " as AlvPros,"
        lcSQLString &= RecoToSQL_Dbl(voProject.AlvProsOmaKohde) + " as AlvProsOmaKohde,"
        lcSQLString &= BusToSQL_S_DB(voProject.Toteutusmuoto) + " as Toteutusmuoto,"
        lcSQLString &= BusToSQL_S_DB(voProject.Rahoitusmuoto) + " as Rahoitusmuoto,"
        lcSQLString &= BusToSQL_S_DB(voProject.Kalleusluokka) + " as Kalleusluokka,"
        lcSQLString &= BusToSQL_S_DB(voProject.TyyppiLuokka) + " as Tyyppiluokka,"
        lcSQLString &= BusToSQL_S_DB(voProject.PohjakurssiValuutta) + " as PohjakurssiValuutta,"
        ' A new project starts with TarjousLaskenta set (-1 is the VB value of True) and
        ' TavoiteLaskenta and TarkkailuLaskenta cleared. HaeOnkoProjektiMuissaLaskelmissa later
        ' reads these three flags.
        lcSQLString &= "-1 as TarjousLaskenta,"
        lcSQLString &= "0 as TavoiteLaskenta,"
        lcSQLString &= "0 as TarkkailuLaskenta,"
        lcSQLString &= BusToSQL_S_DB(voProject.Rakennusaika) + " as Rakennusaika, "

        If voProject.RakennusAikaAlkaa_Nullable.HasValue Then
            lcSQLString &= BusToSQL_Date(voProject.RakennusAikaAlkaa, False) + " as RakennusaikaAlkaa, "
        Else
            lcSQLString &= "Null as RakennusaikaAlkaa, "
        End If
        If voProject.RakennusAikaPaattyy_Nullable.HasValue Then
            lcSQLString &= BusToSQL_Date(voProject.RakennusAikaPaattyy, False) + " as RakennusaikaPaattyy, "
        Else
            lcSQLString &= "Null as RakennusaikaPaattyy, "
        End If

        lcSQLString &= RecoToSQL_TF(voProject.Insinoorinkate) + " as Insinoorinkate, "
        lcSQLString &= RecoToSQL_TF(voProject.PerustaUudetLitterat) + " as PerustaUudetLitterat, "
        lcSQLString &= BusToSQL_S_DB(voProject.Vaihe) + " as Vaihe, "
        lcSQLString &= RecoToSQL_TF(voProject.NaytaPanoskerroin) + " as NaytaPanoskerroin, "
        lcSQLString &= RecoToSQL_Long(vProjektiOhjelmanTyyppi) + " as OhjelmaTyyppi, "
        lcSQLString &= RecoToSQL_Long(voProject.KayttoliittymaAsetus) + " as KayttoliittymaAsetus, "

        ' This is the last column, so it has no trailing comma. Any column added after it must
        ' move the comma.
        If Not YLEOnkoArvoTyhjaTaiNull(voProject.YleAlue_ID) Then
            lcSQLString &= BusToSQL_S_DB(voProject.YleAlue_ID) + " as YleAlue_ID "
        Else
            lcSQLString &= "Null as YleAlue_ID "
        End If

        Dim lvProjectID As Integer

        If Not theReturn.HasError Then
            Dim lcResult2 As SBFunctionResult(Of Long)
            ' The new key arrives in lvProjectID through SQLExecuteInsertID.
            lcResult2 = SQLExecuteInsertID(lcSQLString, "Projekti", "ID", lvProjectID, voConnection)
            If Not lcResult2.HasError Then
                theReturn.ReturnValue = lvProjectID

                ' vProjectID is ByVal in this method, so this assignment only feeds the Projekti2
                ' call below. The caller receives the ID through ReturnValue.
                vProjectID = lvProjectID

                If Not theReturn.HasError Then
                    ' If this fails, the inserted Projekti row remains and ReturnValue already
                    ' holds its ID, but HasError is set. SaveProject checks HasError first and so
                    ' skips its follow-up steps.
                    lcSQLString = "UPDATE Projekti SET "
                    lcSQLString &= "Muistio = " & BusToSQL_S_DB(voProject.Muistio)
                    lcSQLString &= "WHERE ID = " & BusToSQL_Long(lvProjectID)

                    lcResult = SQLExecute(lcSQLString, voConnection)
                    If lcResult.HasError Then
                        theReturn.SBErr.SetError(lcResult.SBErr)
                    End If
                    lcResult = Nothing
                End If

                If Not theReturn.HasError Then
                    Dim lcResult3 As SBFunctionErrorResult
                    '' Lisätään Projektille ID Projekti2 tauluun
                    lcResult3 = LisaaProjektiIDProjekti2Tauluun(vProjectID, voConnection)
                    If lcResult3.HasError Then
                        theReturn.SBErr.SetError(lcResult3.SBErr)
                    End If
                    lcResult3 = Nothing

                End If

            Else
                theReturn.SBErr.SetError(lcResult2.SBErr)
            End If
            lcResult2 = Nothing
        End If

        Return theReturn
    End Function
    ''' <summary>
    ''' Updates all editable Projekti columns through the adapter's UpdateQuery, then the memo
    ''' through a separate UPDATE, then makes sure a Projekti2 row exists. Each step runs only if
    ''' the one before succeeded. The UpdateQuery result becomes ReturnValue, and LisaaMuutaProjekti
    ''' reads 0 as nothing updated.
    ''' </summary>
    Protected Shared Function MuutaProjekti(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal voProject As dsProject.ProjektiRow, ByRef vGetNewVersion As Boolean, ByVal vStandardiAlkohde As Integer, ByRef vKopioiStandardiAlkohdeHinta As Boolean) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcResult As SBFunctionErrorResult
        Dim lcResult2 As SBFunctionResult(Of Long)

        If Not theReturn.HasError Then
            Try
                Using lcProjektiTA As New dsProjectTableAdapters.ProjektiTableAdapter
                    lcProjektiTA.Connection = voConnection
                    ' Arguments must follow UpdateQuery's parameter order exactly, with vProjectID
                    ' last. The _Nullable properties are passed for optional dates and month
                    ' counts, so empty values reach the query as nulls. The copy-price flag goes
                    ' through BusToSQL_TF and Short.Parse, which turns the Boolean's SQL literal
                    ' into the Short the parameter needs.
                    theReturn.ReturnValue = lcProjektiTA.UpdateQuery(voProject.Projektitunnus, voProject.Nimi, voProject.Versio, voProject.YleProjektiRyhma_ID, voProject.YleNimikkeisto_ID, voProject.YleRakennustyyppi_ID, voProject.YleHanketyyppi_ID, voProject.Osoite, voProject.Postinumero, voProject.Postitoimipaikka, voProject.Perustamispaiva_Nullable, voProject.salasana, voProject.OletusValuutta, voProject.LaskentaValuutta, voProject.PohjakurssiValuutta, voProject.AlvPros, voProject.Insinoorinkate, voProject.KayttoliittymaAsetus, voProject.Tarjouspaiva_Nullable, voProject.Urakkasumma, voProject.Indeksikausi, voProject.RakennusaikaKK_Nullable, voProject.RakennusaikaTEHKK_Nullable, voProject.Omakohde, voProject.AlvProsOmaKohde, voProject.Toteutusmuoto, voProject.Rahoitusmuoto, voProject.Kalleusluokka, voProject.TyyppiLuokka, voProject.Rakennusaika, voProject.RakennusAikaAlkaa_Nullable, voProject.RakennusAikaPaattyy_Nullable, voProject.Vaihe, voProject.NaytaPanoskerroin, voProject.YleAlue_ID, vStandardiAlkohde, Short.Parse(BusToSQL_TF(vKopioiStandardiAlkohdeHinta)), vProjectID)
                End Using
            Catch sex As SqlException
                theReturn.SBErr.SetError(sex)
            Catch ex As Exception
                theReturn.SBErr.SetError(ex)
            End Try
        End If

        If Not theReturn.HasError Then
            '' Käydään päivittämässä projektin muistiokenttä
            Dim lcSQLString As String
            lcSQLString = "UPDATE Projekti SET "
            lcSQLString &= "Muistio = " & BusToSQL_S_DB(voProject.Muistio)
            lcSQLString &= "WHERE ID = " & BusToSQL_Long(vProjectID)
            ' The memo UPDATE uses the caller's project ID, not the UpdateQuery result.
            lcResult2 = SQLExecute(lcSQLString, voConnection)
            If lcResult2.HasError Then
                theReturn.SBErr.SetError(lcResult2.SBErr)
            End If
            lcResult2 = Nothing
        End If
        If Not theReturn.HasError Then
            '' Lisätään Projektille ID Projekti2 tauluun
            lcResult = LisaaProjektiIDProjekti2Tauluun(vProjectID, voConnection)
            If lcResult.HasError Then
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Finds the standard default calculation (Alakohde_ID) set for a combination of
    ''' classification, project type and building type, and its copy-price flag. It returns 0 when
    ''' no row matches. vEiHuomioonID leaves one standard row out of the search.
    ''' </summary>
    Public Shared Function PalautaStandardiOletusAlakohde(ByVal voConnection As SqlConnection, ByVal vNimikkeistoID As String, ByVal vHankeTyyppiID As String, ByVal vRakennusTyyppiID As String, ByRef vKopioiHinta As Boolean, ByVal vEiHuomioonID As Integer?) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcSQLString As String
        Dim lrReader As SqlDataReader

        ' TOP 1 has no ORDER BY here, so when several standard rows match, the database decides
        ' which one is returned.
        lcSQLString = "SELECT TOP 1 * FROM YleRakennusTyypinStandardiKohteet "
        lcSQLString &= "WHERE (YleNimikkeisto_ID = " & BusToSQL_S_DB(vNimikkeistoID) & ") AND "
        ' An empty project type or building type matches only rows where that column is Null, not
        ' rows with any value.
        If Not YLEOnkoArvoTyhjaTaiNull(vHankeTyyppiID) Then
            lcSQLString &= "YleHankeTyyppi_ID = " & BusToSQL_S_DB(vHankeTyyppiID) & " AND "
        Else
            lcSQLString &= "YleHankeTyyppi_ID is Null AND "
        End If

        If Not YLEOnkoArvoTyhjaTaiNull(vRakennusTyyppiID) Then
            lcSQLString &= "YleRakennusTyyppi_ID = " & BusToSQL_S_DB(vRakennusTyyppiID) & " "
        Else
            lcSQLString &= "YleRakennusTyyppi_ID is Null "
        End If
        ' For example, vEiHuomioonID 12 ends the statement with AND (ID <> 12);. Nothing ends it
        ' with a bare semicolon.
        If Not YLEOnkoArvoTyhjaTaiNull(vEiHuomioonID) Then
            lcSQLString &= "AND (ID <> " & BusToSQL_Int(vEiHuomioonID) & ");"
        Else
            lcSQLString &= ";"
        End If
        Dim lcResult As SBFunctionResult(Of SqlDataReader)
        lcResult = FillDataReader(lcSQLString, voConnection)
        If Not lcResult.HasError Then
            lrReader = lcResult.ReturnValue
            ' Both values come from the first row. With no row the result is 0, and vKopioiHinta
            ' keeps whatever the caller passed in.
            If lrReader.Read Then
                theReturn.ReturnValue = RecoToBus_Int(lcResult.ReturnValue("Alakohde_ID"))
                vKopioiHinta = RecoToBus_TF(lcResult.ReturnValue("kopioihinta"))

            Else
                theReturn.ReturnValue = 0
            End If
            lrReader.Close()
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing
        Return theReturn
    End Function

    ''' <summary>
    ''' Makes sure the project has one Projekti2 row. It looks first and calls InsertQuery only when
    ''' the lookup returned nothing, so repeated calls for the same project add nothing more. It is
    ''' called by both LisaaProjekti and MuutaProjekti.
    ''' </summary>
    Public Shared Function LisaaProjektiIDProjekti2Tauluun(ByVal vProjektiID As Integer, ByVal voConnection As SqlConnection) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString As String
        Dim lcResult As SBFunctionResult(Of Object)
        Dim lvProjekti2IDExists As Boolean

        lcSQLString = "SELECT Projekti_id FROM Projekti2 WHERE Projekti_ID = " & BusToSQL_Long(vProjektiID)
        lcResult = ReadOneValueFromDBWithQuery(lcSQLString, voConnection)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        Else
            lvProjekti2IDExists = Not YLEOnkoArvoTyhjaTaiNull(lcResult.ReturnValue)
        End If

        If Not theReturn.HasError Then
            If Not lvProjekti2IDExists Then
                Try
                    Using lcProjektiTA As New dsProjectTableAdapters.Projekti2TableAdapter
                        lcProjektiTA.Connection = voConnection
                        lcProjektiTA.InsertQuery(vProjektiID)
                    End Using
                Catch sex As SqlException
                    theReturn.SBErr.SetError(sex)
                Catch ex As Exception
                    theReturn.SBErr.SetError(ex)
                End Try
            End If

        End If

        Return theReturn
    End Function
    ''' <summary>
    ''' Adds the project's first exchange-rate row: the project's OletusValuutta code with rate 1
    ''' and an empty description. The new key read into lvID is not returned; only errors are.
    ''' </summary>
    Public Shared Function SaveDefaultCurrencyToProject(ByVal vProjectID As Long, ByVal voConnection As SqlConnection, ByVal voProject As dsProject.ProjektiRow) As SBFunctionErrorResult
        Dim vSQLString As String
        Dim theReturn As New SBFunctionErrorResult
        Dim lcResult As SBFunctionResult(Of Long)
        Dim lvID As Integer

        vSQLString = "INSERT INTO Valuuttakurssi "
        vSQLString &= "SELECT "
        vSQLString &= "<INSERTID> as valuuttakurssi_ID, "
        vSQLString &= BusToSQL_Long(vProjectID) + " as projekti_ID, "
        vSQLString &= "'' as selite, "
        vSQLString &= "1 as kurssi, "
        vSQLString &= BusToSQL_S_DB(voProject.OletusValuutta) + " as tunnus"
        lcResult = SQLExecuteInsertID(vSQLString, "Valuuttakurssi", "valuuttakurssi_ID", lvID, voConnection)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Returns true / false if the user is allowed to delete project.
    ''' </summary>
    ''' <returns>SBFunctionResult(Of Boolean)</returns>
    Public Shared Function CanUserDeleteProject(ByVal voConnection As SqlConnection, ByVal vProject_ID As Integer, ByVal vAdminUser As Boolean, ByVal vRestrictedUser As Boolean, ByVal vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcOikeusAsteResult As SBFunctionResult(Of Integer)
        Dim lvRyhma_ID As String = String.Empty

        theReturn.ReturnValue = True

        If vRestrictedUser Then
            theReturn.ReturnValue = False
        Else
            ' lvRyhma_ID is filled ByRef with the project's group ID, which decides whether the
            ' second, project-level check is needed.
            lcOikeusAsteResult = PalautaOikeusAsteProjektinRyhmalle(voConnection, vProject_ID, vAdminUser, vKayttajaJaNTRyhmat, lvRyhma_ID)
            If Not lcOikeusAsteResult.HasError Then
                If lcOikeusAsteResult.ReturnValue >= clsBTyypit.enuProjektiOikeudet.enuProjektiRyhmanMuuttava Then
                    ' A group ID made only of spaces counts as no group.
                    If (Len(Trim(lvRyhma_ID)) = 0) Then
                        Dim lcPROikeusAsteResult As SBFunctionResult(Of Integer)
                        lcPROikeusAsteResult = PalautaProjektinOikeusAste(voConnection, vProject_ID, vAdminUser, vKayttajaJaNTRyhmat)
                        If Not lcPROikeusAsteResult.HasError Then
                            If lcPROikeusAsteResult.ReturnValue < clsBTyypit.enuProjektiOikeudet.enuProjektiRyhmanMuuttava Then
                                theReturn.ReturnValue = False
                            End If
                        Else
                            theReturn.SBErr.SetError(lcPROikeusAsteResult.SBErr)
                        End If
                        lcPROikeusAsteResult = Nothing
                    End If
                Else
                    theReturn.ReturnValue = False
                End If
            Else
                ' On an error the result is still the True set at the start, so callers must check
                ' HasError before trusting it.
                theReturn.SBErr.SetError(lcOikeusAsteResult.SBErr)
            End If
            lcOikeusAsteResult = Nothing
        End If
        Return theReturn
    End Function

    ''' <summary>
    ''' Reads the project's YleProjektiRyhma_ID, returns it through the optional ByRef parameter,
    ''' and returns the user's right level in that group. A group that reads back empty is mapped by
    ''' PalautaProjektiRyhmanOikeusAste to enuProjektiRyhmanMuuttava for non-admins.
    ''' </summary>
    Public Shared Function PalautaOikeusAsteProjektinRyhmalle(ByVal voConnection As SqlConnection, ByVal vProjektiID As Integer, ByVal vAdminUser As Boolean, ByVal vKayttajaJaNTRyhmat As String, Optional ByRef vProjektiRyhma_ID As String = "") As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcSQLString As New StringBuilder
        Dim lvProjektiryhmaID As String = String.Empty

        vProjektiRyhma_ID = ""
        theReturn.ReturnValue = 0

        lcSQLString.Append("SELECT YleProjektiRyhma_ID FROM Projekti WHERE ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjektiID))
        Dim lcResult As SBFunctionResult(Of Object)
        lcResult = ReadOneValueFromDBWithQuery(lcSQLString.ToString, voConnection)
        If Not lcResult.HasError Then
            lvProjektiryhmaID = RecoToBus_S(lcResult.ReturnValue)
            vProjektiRyhma_ID = lvProjektiryhmaID
            Dim lcResult2 As SBFunctionResult(Of Integer)
            lcResult2 = PalautaProjektiRyhmanOikeusAste(voConnection, lvProjektiryhmaID, vAdminUser, vKayttajaJaNTRyhmat)
            If Not lcResult2.HasError Then
                theReturn.ReturnValue = lcResult2.ReturnValue
            Else
                theReturn.SBErr.SetError(lcResult2.SBErr)
            End If
            lcResult2 = Nothing
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Admins get enuProjektiOmistaja without a query. Non-admins on an empty group ID get
    ''' enuProjektiRyhmanMuuttava. Otherwise the result is the highest OikeusTaso among the
    ''' YleSAKayttajatProjektiRyhma rows for the listed users and groups in that group, or 0 when
    ''' none match.
    ''' </summary>
    Public Shared Function PalautaProjektiRyhmanOikeusAste(ByVal voConnection As SqlConnection, ByVal vProjektiRyhmaID As String, ByVal vAdminUser As Boolean, ByVal vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcSQLString As New StringBuilder
        Dim lrReader As SqlDataReader

        theReturn.ReturnValue = 0
        If Not vAdminUser Then
            If Len(vProjektiRyhmaID) <> 0 Then
                lcSQLString.Append("SELECT TOP 1 OikeusTaso FROM YleSAKayttajatProjektiRyhma ")
                lcSQLString.Append("WHERE (YleSAKayttajat_ID IN(")
                ' vKayttajaJaNTRyhmat is pasted unquoted inside IN( ), so the caller must pass a
                ' ready comma-separated list of SQL literals. An empty list makes the statement
                ' invalid and gives an error.
                lcSQLString.Append(vKayttajaJaNTRyhmat)
                lcSQLString.Append(")")
                lcSQLString.Append(") AND (YleProjektiRyhma_ID = ")
                lcSQLString.Append(BusToSQL_S_DB(vProjektiRyhmaID))
                lcSQLString.Append(")")
                lcSQLString.Append(" ORDER BY OikeusTaso Desc")
                Dim lcResult As SBFunctionResult(Of SqlDataReader)
                lcResult = FillDataReader(lcSQLString.ToString, voConnection)
                If Not lcResult.HasError Then
                    lrReader = lcResult.ReturnValue
                    Do While lrReader.Read()
                        ' The loop keeps the highest OikeusTaso seen. With TOP 1 and descending
                        ' order, the first row already holds that value.
                        If RecoToBus_Int(lrReader("Oikeustaso")) > theReturn.ReturnValue Then
                            theReturn.ReturnValue = RecoToBus_Int(lrReader("Oikeustaso"))
                        End If
                    Loop
                    lrReader.Close()
                    lrReader = Nothing
                Else
                    theReturn.SBErr.SetError(lcResult.SBErr)
                End If
                If Not IsNothing(lcResult.ReturnValue) Then lcResult.ReturnValue.Close()
                lcResult = Nothing
            Else
                theReturn.ReturnValue = clsBTyypit.enuProjektiOikeudet.enuProjektiRyhmanMuuttava
            End If
        Else
            theReturn.ReturnValue = clsBTyypit.enuProjektiOikeudet.enuProjektiOmistaja
        End If

        lcSQLString = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Palauttaa projektin oikeusasteen
    ''' </summary>
    Public Shared Function PalautaProjektinOikeusAste(ByVal voConnection As SqlConnection, ByVal vProjektiID As Integer, ByVal vAdminUser As Boolean, ByVal vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcSQLString As New StringBuilder
        Dim lrReader As SqlDataReader
        Dim lvProjektiryhmaID As String = String.Empty
        Dim lvProjektiryhmanOikeusAste As Integer = 0

        If vAdminUser Then
            theReturn.ReturnValue = clsBTyypit.enuProjektiOikeudet.enuProjektiOmistaja
        Else
            Dim lcResult As SBFunctionResult(Of SqlDataReader)
            Dim lvHasRows As Boolean

            lcResult = ProjektinKayttajaOikeusValinnatRecoHae(voConnection, vProjektiID, vKayttajaJaNTRyhmat)
            If Not lcResult.HasError Then
                lrReader = lcResult.ReturnValue
                ' If any per-project rows exist for the user or their groups, they alone decide
                ' and the group is not consulted.
                If lrReader.HasRows Then
                    lvHasRows = True
                    While lrReader.Read()
                        ' MuutosOikeus gives enuProjektiMuuttava; otherwise KatseluOikeus gives
                        ' enuProjektiKatseleva. The comparisons keep the highest level over all
                        ' rows, so one edit row outweighs any number of view rows. A row with
                        ' neither flag leaves the value unchanged.
                        If RecoToBus_TF(lrReader("MuutosOikeus")) Then
                            If theReturn.ReturnValue < clsBTyypit.enuProjektiOikeudet.enuProjektiMuuttava Then
                                theReturn.ReturnValue = clsBTyypit.enuProjektiOikeudet.enuProjektiMuuttava
                            End If
                        Else
                            If RecoToBus_TF(lrReader("KatseluOikeus")) Then
                                If theReturn.ReturnValue < clsBTyypit.enuProjektiOikeudet.enuProjektiKatseleva Then
                                    theReturn.ReturnValue = clsBTyypit.enuProjektiOikeudet.enuProjektiKatseleva
                                End If
                            End If
                        End If
                    End While
                Else
                    lvHasRows = False
                End If
                lrReader.Close()
                ' With no per-project rows, the group's level is used when the project has a
                ' group. A project with neither rows nor group is editable (enuProjektiMuuttava)
                ' for any non-admin.
                If Not lvHasRows Then
                    Dim lcRTResult As SBFunctionResult(Of Integer)
                    lcRTResult = PalautaOikeusAsteProjektinRyhmalle(voConnection, vProjektiID, vAdminUser, vKayttajaJaNTRyhmat, lvProjektiryhmaID)
                    If Not lcRTResult.HasError Then
                        lvProjektiryhmanOikeusAste = lcRTResult.ReturnValue
                        If (Len(Trim(lvProjektiryhmaID)) <> 0) Then
                            theReturn.ReturnValue = lvProjektiryhmanOikeusAste
                        Else
                            theReturn.ReturnValue = clsBTyypit.enuProjektiOikeudet.enuProjektiMuuttava
                        End If
                    Else
                        theReturn.SBErr.SetError(lcRTResult.SBErr)
                    End If
                    lcRTResult = Nothing
                End If
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
        End If
        lcSQLString = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Returns an open reader over the Projektisuojaus rows of one project for the listed users and
    ''' groups; the caller must close it. The list is inserted as raw SQL, with the same format rule
    ''' as PalautaProjektiRyhmanOikeusAste.
    ''' </summary>
    Public Shared Function ProjektinKayttajaOikeusValinnatRecoHae(ByVal voConnection As SqlConnection, ByVal vProject_ID As Integer, ByVal vKayttajaJaNTRyhmat As String) As SBFunctionResult(Of SqlDataReader)
        Dim theReturn As New SBFunctionResult(Of SqlDataReader)
        Dim lcSQLString As New StringBuilder

        lcSQLString.Append("SELECT * FROM Projektisuojaus ")
        lcSQLString.Append(" WHERE YleSAKayttajat_ID IN(")
        lcSQLString.Append(vKayttajaJaNTRyhmat)
        lcSQLString.Append(")")
        lcSQLString.Append(" AND Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProject_ID))

        Dim lcResult As SBFunctionResult(Of SqlDataReader)
        lcResult = FillDataReader(lcSQLString.ToString, voConnection)
        If Not lcResult.HasError Then
            theReturn.ReturnValue = lcResult.ReturnValue
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Runs a one-value query and turns it into a Boolean. An empty or Null value gives False;
    ''' otherwise the value is read as an integer and must be above 0. It is meant for COUNT
    ''' queries: a count of 3 gives True and 0 gives False.
    ''' </summary>
    Private Shared Function ReadOneSQLValue(ByVal voConnection As SqlConnection, ByVal vSQL As String) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcResult As SBFunctionResult(Of Object)

        Dim lvResult As Integer
        lcResult = ReadOneValueFromDBWithQuery(vSQL, voConnection)
        If Not lcResult.HasError Then
            If YLEOnkoArvoTyhjaTaiNull(lcResult.ReturnValue) Then
                theReturn.ReturnValue = False
            Else
                lvResult = RecoToBus_Int(lcResult.ReturnValue)
                If lvResult > 0 Then
                    theReturn.ReturnValue = True
                Else
                    theReturn.ReturnValue = False
                End If
            End If
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' A code is unique when no other Sijainti row of the same project has it. vIgnoreThisID leaves
    ''' the edited row out, so keeping a location's current code still counts as unique. Example:
    ''' two rows with code K1, one of them ID 7; checking K1 with ID 7 ignored counts 1,
    ''' ReadOneSQLValue gives True, and the answer is False.
    ''' </summary>
    Public Shared Function IsUniqueLocationCodeForProject(ByVal voconnection As SqlConnection, ByVal vProject_ID As Integer, ByVal vLocationCode As String, ByVal vIgnoreThisID As Nullable(Of Integer)) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New System.Text.StringBuilder
        Dim lcResult As SBFunctionResult(Of Boolean)

        lcSQLString.Append("SELECT Count(*) AS LKM FROM Sijainti WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProject_ID))
        lcSQLString.Append(" AND Tunnus = ")
        lcSQLString.Append(BusToSQL_S_DB(vLocationCode))
        If vIgnoreThisID.HasValue Then lcSQLString.Append(" AND ID <> " & RecoToSQL_Int(vIgnoreThisID.Value))

        lcResult = ReadOneSQLValue(voconnection, lcSQLString.ToString)
        If Not lcResult.HasError Then
            If lcResult.ReturnValue Then
                theReturn.ReturnValue = False
            Else
                theReturn.ReturnValue = True
            End If
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing
        lcSQLString = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Same rule as IsUniqueLocationCodeForProject, applied to AlaKohde codes within one project.
    ''' On error ReturnValue is left unassigned and only SBErr is set.
    ''' </summary>
    Public Shared Function IsUniqueCalculationCodeForProject(ByVal voconnection As SqlConnection, ByVal vProject_ID As Integer, ByVal vCalculationCode As String, ByVal vIgnoreThisID As Nullable(Of Integer)) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New System.Text.StringBuilder
        Dim lcResult As SBFunctionResult(Of Boolean)

        lcSQLString.Append("SELECT Count(*) AS LKM FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProject_ID))
        lcSQLString.Append(" AND Tunnus = ")
        lcSQLString.Append(BusToSQL_S_DB(vCalculationCode))
        If vIgnoreThisID.HasValue Then lcSQLString.Append(" AND ID <> " & RecoToSQL_Int(vIgnoreThisID.Value))

        lcResult = ReadOneSQLValue(voconnection, lcSQLString.ToString)
        If Not lcResult.HasError Then
            If lcResult.ReturnValue Then
                theReturn.ReturnValue = False
            Else
                theReturn.ReturnValue = True
            End If
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing
        lcSQLString = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Removes all locations of a project and then clears or deletes everything that referred to
    ''' them, all inside the caller's transaction. Each step runs only while no error is present,
    ''' and each step's result replaces theReturn, so the first failure stops the chain and is what
    ''' the caller sees. Rolling back is left to the caller.
    ''' </summary>
    Public Shared Function DeleteProjectLocations(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)

        theReturn = DeleteSijainti(voConnection, voTrans, vProjectID)
        If Not theReturn.HasError Then
            ' Must run before DeleteMRSijainti. It selects the MaaraRivi rows to update through
            ' their MRSijainti links, which are gone once that delete has run.
            theReturn = UpdateMaaraRiviTimeStamp(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            theReturn = DeleteMRSijainti(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            theReturn = DeleteRASijainti(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            theReturn = DeleteRaEDigitointi(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            theReturn = DeleteHuoneistoSijainti(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            theReturn = DeleteTilaSijainti(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            ' These updates do not depend on any location being present. Every RaErittely row
            ' under the project's Rakenne rows gets Menekki and Maaralahde reset to 0.
            theReturn = UpdateRaErittelyAfterProjectLocationsDelete(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            ' Every Osamitta and KalusteetJaVarusteet row of the project's Tila rows loses its
            ' MaaraRivi and Rakenne link.
            theReturn = UpdateOsamittaAfterProjectLocationsDelete(voConnection, voTrans, vProjectID)
        End If

        If Not theReturn.HasError Then
            theReturn = UpdateKalusteetJaVarusteetAfterProjectLocationsDelete(voConnection, voTrans, vProjectID)
        End If

        Return theReturn
    End Function
    ''' <summary>
    ''' Deletes every Sijainti row of the project in the caller's transaction.
    ''' </summary>
    Private Shared Function DeleteSijainti(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("DELETE * FROM Sijainti WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' MRSijainti has no project column, so its rows are found through MaaraRivi and AlaKohde.
    ''' </summary>
    Private Shared Function DeleteMRSijainti(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("DELETE * FROM MRSijainti WHERE MaaraRivi_ID IN (SELECT ID FROM Maararivi WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append("))")


        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' RASijainti rows are found through Rakenne and AlaKohde.
    ''' </summary>
    Private Shared Function DeleteRASijainti(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("DELETE * FROM RASijainti WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append("))")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' RaEDigitointi is three levels below the project: RaErittely, then Rakenne, then AlaKohde.
    ''' </summary>
    Private Shared Function DeleteRaEDigitointi(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("DELETE * FROM RaEDigitointi WHERE RaErittely_ID IN (SELECT RaErittely_ID FROM RaErittely WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append(")))")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' TilaSijainti rows are selected by their Alakohde_ID belonging to one of the project's
    ''' calculations.
    ''' </summary>
    Private Shared Function DeleteTilaSijainti(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("DELETE * FROM TilaSijainti WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append(")")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' HuoneistoSijainti rows are selected the same way, by Alakohde_ID within the project.
    ''' </summary>
    Private Shared Function DeleteHuoneistoSijainti(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("DELETE * FROM HuoneistoSijainti WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append(")")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Resets the quantity fields of every RaErittely row under the project's structures. This runs
    ''' after the location links that fed those quantities have been deleted.
    ''' </summary>
    Private Shared Function UpdateRaErittelyAfterProjectLocationsDelete(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("UPDATE RaErittely SET Menekki = 0, Maaralahde = 0 WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append("))")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Stamps AikaLeima with the current time and clears MalliSuorite on each of the project's
    ''' MaaraRivi rows that still has an MRSijainti link. BusToSQL_Date is given Now as the time
    ''' value.
    ''' </summary>
    Private Shared Function UpdateMaaraRiviTimeStamp(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("UPDATE MaaraRivi SET MaaraRivi.AikaLeima = ")
        lcSQLString.Append(BusToSQL_Date(Now, True))
        lcSQLString.Append(", MaaraRivi.MalliSuorite = 0 WHERE MaaraRivi.Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append(") AND MaaraRivi.ID IN (SELECT MaaraRivi_ID FROM MRSijainti)")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Osamitta rows are reached through Tila.Projekti_ID, not through AlaKohde.
    ''' </summary>
    Private Shared Function UpdateOsamittaAfterProjectLocationsDelete(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("UPDATE Osamitta SET MaaraRivi_ID = NULL, Rakenne_ID = NULL WHERE Tila_ID IN (SELECT Tila_ID FROM Tila WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append(")")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Same unlinking as for Osamitta, applied to KalusteetJaVarusteet rows of the project's Tila
    ''' rows.
    ''' </summary>
    Private Shared Function UpdateKalusteetJaVarusteetAfterProjectLocationsDelete(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("UPDATE KalusteetJaVarusteet SET MaaraRivi_ID = NULL, Rakenne_ID = NULL WHERE Tila_ID IN (SELECT Tila_ID FROM Tila WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjectID))
        lcSQLString.Append(")")

        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Tells whether any of five link tables still uses the location code in this project. The
    ''' order is MRSijainti (via MaaraRivi), RASijainti (via Rakenne), TilaSijainti (via Tila),
    ''' HuoneistoSijainti (via Huoneisto) and RaEDigitointi (via RaErittely and Rakenne). Each later
    ''' query runs only while the answer is still False and no error occurred, so the first match or
    ''' error ends the search.
    ''' </summary>
    Public Shared Function IsLocationCodeInUseWithProject(ByVal voConnection As SqlConnection, ByVal vProject_ID As Integer, ByVal vLocationCode As String) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New System.Text.StringBuilder
        Dim lcResult As SBFunctionResult(Of Boolean)

        lcSQLString.Append("SELECT Count(*) AS LKM ")
        lcSQLString.Append("FROM AlaKohde INNER JOIN MaaraRivi ON AlaKohde.ID = MaaraRivi.AlaKohde_ID  ")
        lcSQLString.Append("INNER JOIN MRSijainti ON MaaraRivi.ID = MRSijainti.MaaraRivi_ID ")
        lcSQLString.Append("WHERE Alakohde.Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProject_ID))
        lcSQLString.Append(" AND MRSijainti.Sijainti_Tunnus = ")
        lcSQLString.Append(BusToSQL_S_DB(vLocationCode))
        lcResult = ReadOneSQLValue(voConnection, lcSQLString.ToString)
        If Not lcResult.HasError Then
            theReturn.ReturnValue = lcResult.ReturnValue
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing
        lcSQLString = Nothing

        If Not theReturn.HasError And theReturn.ReturnValue = False Then

            lcSQLString = New System.Text.StringBuilder
            lcSQLString.Append("SELECT Count(*) AS LKM ")
            lcSQLString.Append("FROM AlaKohde INNER JOIN Rakenne ON AlaKohde.ID = Rakenne.AlaKohde_ID  ")
            lcSQLString.Append("INNER JOIN RASijainti ON Rakenne.Rakenne_ID = RASijainti.Rakenne_ID ")
            lcSQLString.Append("WHERE Alakohde.Projekti_ID = ")
            lcSQLString.Append(BusToSQL_Int(vProject_ID))
            lcSQLString.Append(" AND RASijainti.Sijainti_Tunnus = ")
            lcSQLString.Append(BusToSQL_S_DB(vLocationCode))

            lcResult = ReadOneSQLValue(voConnection, lcSQLString.ToString)
            If Not lcResult.HasError Then
                theReturn.ReturnValue = lcResult.ReturnValue
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
            lcSQLString = Nothing
        End If
        If Not theReturn.HasError And theReturn.ReturnValue = False Then

            lcSQLString = New System.Text.StringBuilder
            lcSQLString.Append("SELECT Count(*) AS LKM ")
            ' TilaSijainti and HuoneistoSijainti keep the code in a column named Sijainti, not
            ' Sijainti_Tunnus. They reach the project through Tila and Huoneisto rather than
            ' AlaKohde.
            lcSQLString.Append("FROM Tila INNER JOIN TilaSijainti ON Tila.Tila_ID = TilaSijainti.Tila_ID ")
            lcSQLString.Append("WHERE Tila.Projekti_ID = ")
            lcSQLString.Append(BusToSQL_Int(vProject_ID))
            lcSQLString.Append(" AND TilaSijainti.Sijainti = ")
            lcSQLString.Append(BusToSQL_S_DB(vLocationCode))

            lcResult = ReadOneSQLValue(voConnection, lcSQLString.ToString)
            If Not lcResult.HasError Then
                theReturn.ReturnValue = lcResult.ReturnValue
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
            lcSQLString = Nothing
        End If

        If Not theReturn.HasError And theReturn.ReturnValue = False Then

            lcSQLString = New System.Text.StringBuilder
            lcSQLString.Append("SELECT Count(*) AS LKM ")
            lcSQLString.Append("FROM Huoneisto INNER JOIN HuoneistoSijainti ON Huoneisto.Huoneisto_ID = HuoneistoSijainti.Huoneisto_ID ")
            lcSQLString.Append("WHERE Huoneisto.Projekti_ID = ")
            lcSQLString.Append(BusToSQL_Int(vProject_ID))
            lcSQLString.Append(" AND HuoneistoSijainti.Sijainti = ")
            lcSQLString.Append(BusToSQL_S_DB(vLocationCode))

            lcResult = ReadOneSQLValue(voConnection, lcSQLString.ToString)
            If Not lcResult.HasError Then
                theReturn.ReturnValue = lcResult.ReturnValue
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
            lcSQLString = Nothing
        End If

        If Not theReturn.HasError And theReturn.ReturnValue = False Then

            lcSQLString = New System.Text.StringBuilder
            lcSQLString.Append("SELECT Count(*) AS LKM ")
            lcSQLString.Append("FROM ((AlaKohde INNER JOIN Rakenne ON AlaKohde.ID = Rakenne.AlaKohde_ID) ")
            lcSQLString.Append("INNER JOIN RaErittely ON Rakenne.Rakenne_ID = RaErittely.Rakenne_ID) ")
            lcSQLString.Append("INNER JOIN RaEDigitointi ON RaErittely.RaErittely_ID = RaEDigitointi.RaErittely_ID ")
            lcSQLString.Append("WHERE Alakohde.Projekti_ID = ")
            lcSQLString.Append(BusToSQL_Int(vProject_ID))
            lcSQLString.Append(" AND RaEDigitointi.Sijainti_Tunnus = ")
            lcSQLString.Append(BusToSQL_S_DB(vLocationCode))

            lcResult = ReadOneSQLValue(voConnection, lcSQLString.ToString)
            If Not lcResult.HasError Then
                theReturn.ReturnValue = lcResult.ReturnValue
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
            lcSQLString = Nothing
        End If


        Return theReturn
    End Function

    ''' <summary>
    ''' Changes a location code from vVanha to vUusi in the same five link tables that
    ''' IsLocationCodeInUseWithProject checks. Only rows of the given project are touched, and the
    ''' work runs in the caller's transaction. The order is RASijainti, MRSijainti, TilaSijainti,
    ''' HuoneistoSijainti, RaEDigitointi. The first failure skips the rest and is returned, and
    ''' undoing the earlier updates needs a rollback by the caller. Sijainti rows themselves are not
    ''' changed here.
    ''' </summary>
    Public Shared Function UpdateLocationCodeToOther(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer, ByVal vVanha As String, ByVal vUusi As String) As SBFunctionErrorResult
        Dim lcResult As SBFunctionResult(Of Long)
        Dim theReturn As New SBFunctionErrorResult

        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE rasijainti set sijainti_tunnus = ")
        sb.Append(BusToSQL_S_DB(vUusi))
        sb.Append("WHERE Sijainti_tunnus = ")
        sb.Append(BusToSQL_S_DB(vVanha))
        sb.Append(" AND rasijainti.rakenne_ID IN(select rakenne_ID FROM rakenne inner join alakohde ")
        sb.Append("on rakenne.alakohde_ID = alakohde.id where projekti_ID = ")
        sb.Append(BusToSQL_Int(vProjektiID))
        sb.Append(" )")
        lcResult = SQLExecute(sb.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        If Not theReturn.HasError Then
            Dim sb2 As New System.Text.StringBuilder
            sb2.Append("UPDATE mrsijainti set sijainti_tunnus = ")
            sb2.Append(BusToSQL_S_DB(vUusi))
            sb2.Append(" WHERE Sijainti_tunnus = ")
            sb2.Append(BusToSQL_S_DB(vVanha))
            sb2.Append(" AND mrsijainti.maararivi_ID IN(select maararivi.id FROM maararivi inner join alakohde ")
            sb2.Append("on maararivi.alakohde_ID = alakohde.id where projekti_ID = ")
            sb2.Append(BusToSQL_Int(vProjektiID))
            sb2.Append(" )")
            Dim lcResult2 As SBFunctionResult(Of Long)
            lcResult2 = SQLExecute(sb2.ToString, voConnection, voTrans)
            If lcResult2.HasError Then
                theReturn.SBErr.SetError(lcResult2.SBErr)
            End If
            lcResult2 = Nothing
        End If

        If Not theReturn.HasError Then
            Dim sb4 As New System.Text.StringBuilder
            sb4.Append("UPDATE tilasijainti set sijainti = ")
            sb4.Append(BusToSQL_S_DB(vUusi))
            sb4.Append(" WHERE Sijainti = ")
            sb4.Append(BusToSQL_S_DB(vVanha))
            sb4.Append(" AND tila_ID IN(select tila_ID FROM tila where projekti_ID =  ")
            sb4.Append(BusToSQL_Int(vProjektiID))
            sb4.Append(" )")

            Dim lcResult4 As SBFunctionResult(Of Long)
            lcResult4 = SQLExecute(sb4.ToString, voConnection, voTrans)
            If lcResult4.HasError Then
                theReturn.SBErr.SetError(lcResult4.SBErr)
            End If
            lcResult4 = Nothing
        End If

        If Not theReturn.HasError Then
            Dim sb5 As New System.Text.StringBuilder
            sb5.Append("UPDATE huoneistosijainti set sijainti = ")
            sb5.Append(BusToSQL_S_DB(vUusi))
            sb5.Append(" WHERE Sijainti = ")
            sb5.Append(BusToSQL_S_DB(vVanha))
            sb5.Append(" AND huoneisto_ID IN(select huoneisto_ID FROM huoneisto where projekti_ID = ")
            sb5.Append(BusToSQL_Int(vProjektiID))
            sb5.Append(" )")

            Dim lcResult5 As SBFunctionResult(Of Long)
            lcResult5 = SQLExecute(sb5.ToString, voConnection, voTrans)
            If lcResult5.HasError Then
                theReturn.SBErr.SetError(lcResult5.SBErr)
            End If
            lcResult5 = Nothing
        End If

        If Not theReturn.HasError Then
            Dim sb6 As New System.Text.StringBuilder
            sb6.Append("UPDATE RaEDigitointi set sijainti_tunnus = ")
            sb6.Append(BusToSQL_S_DB(vUusi))
            sb6.Append(" WHERE Sijainti_tunnus = ")
            sb6.Append(BusToSQL_S_DB(vVanha))
            sb6.Append(" AND RaEDigitointi.RaErittely_ID IN(")
            sb6.Append(" SELECT RaErittely_ID FROM (RaErittely INNER JOIN Rakenne ON RaErittely.Rakenne_ID = Rakenne.Rakenne_ID) inner join alakohde ")
            sb6.Append("on rakenne.alakohde_ID = alakohde.id where projekti_ID = ")
            sb6.Append(BusToSQL_Int(vProjektiID))
            sb6.Append(" )")

            Dim lcResult6 As SBFunctionResult(Of Long)
            lcResult6 = SQLExecute(sb6.ToString, voConnection, voTrans)
            If lcResult6.HasError Then
                theReturn.SBErr.SetError(lcResult6.SBErr)
            End If
            lcResult6 = Nothing
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Shortens a name for display and always prefixes a space. Example: Kohde 123 with vLen 5
    ''' gives " Kohde..."; a name of 5 or fewer characters is returned whole after the space.
    ''' </summary>
    Public Shared Function ReturnProjectDisplayName(ByVal vDisplayName As String, ByVal vLen As Integer) As String
        Dim theReturn As String

        If vDisplayName.Length > vLen Then
            theReturn = " " & vDisplayName.Substring(0, vLen) + "..."
        Else
            theReturn = " " + vDisplayName
        End If

        Return theReturn
    End Function

    ' Tämä tarkistaa onko Projekti jo olemassa tarjouslaskennassa
    Public Shared Function HaeOnkoProjektiMuissaLaskelmissa(voConnection As SqlConnection, ByVal voTrans As SqlTransaction, vProjektiID As Integer, vOhjelmaMoodi As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcLRResult As SBFunctionResult(Of SqlDataReader)

        lcSQLString.Append("SELECT TarjousLaskenta, tarkkailulaskenta, Tavoitelaskenta FROM Projekti WHERE Projekti.ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjektiID))

        lcLRResult = FillDataReader(lcSQLString.ToString, voConnection, voTrans)
        If Not lcLRResult.HasError Then
            If Not IsNothing(lcLRResult.ReturnValue) Then
                ' The flags are read right after Read without testing its result, so the project
                ' row is expected to exist.
                lcLRResult.ReturnValue.Read()
                Select Case vOhjelmaMoodi
                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuQuantityManager,
                         clsBTyypit.enuProjektiOhjelmaTyyppi.enuCostEstimation,
                         clsBTyypit.enuProjektiOhjelmaTyyppi.enuCostObservation

                        If RecoToBus_TF(lcLRResult.ReturnValue.Item("Tavoitelaskenta")) Then
                            theReturn.ReturnValue = True
                        ElseIf RecoToBus_TF(lcLRResult.ReturnValue.Item("tarkkailulaskenta")) Then
                            theReturn.ReturnValue = True
                        Else
                            theReturn.ReturnValue = False
                        End If

                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuOfferCalculator
                        If RecoToBus_TF(lcLRResult.ReturnValue.Item("TarjousLaskenta")) Then
                            theReturn.ReturnValue = True
                        ElseIf RecoToBus_TF(lcLRResult.ReturnValue.Item("tarkkailulaskenta")) Then
                            theReturn.ReturnValue = True
                        Else
                            theReturn.ReturnValue = False
                        End If

                    Case clsBTyypit.enuProjektiOhjelmaTyyppi.enuCostPlanAndProgress
                        If RecoToBus_TF(lcLRResult.ReturnValue.Item("TarjousLaskenta")) Then
                            theReturn.ReturnValue = True
                        ElseIf RecoToBus_TF(lcLRResult.ReturnValue.Item("Tavoitelaskenta")) Then
                            theReturn.ReturnValue = True
                        Else
                            theReturn.ReturnValue = False
                        End If

                    Case Else
                        theReturn.ReturnValue = True
                End Select
                lcLRResult.ReturnValue.Close()
            Else
                theReturn.ReturnValue = False
            End If
        Else
            theReturn.SBErr.SetError(lcLRResult.SBErr)
        End If
        lcLRResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' True when at least one TalousArvioTieto row carries this project ID. An empty or Null value
    ''' from the lookup means there are none.
    ''' </summary>
    Public Shared Function PalautaOnkoProjektillaTalousArvioTietoja(ByVal voConnection As SqlConnection, ByVal vProjekti_ID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcResult As SBFunctionResult(Of Object)
        Dim lcSQLString As New StringBuilder

        lcSQLString.Append("SELECT Projekti_ID FROM TalousArvioTieto WHERE Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjekti_ID))
        lcResult = ReadOneValueFromDBWithQuery(lcSQLString.ToString, voConnection)
        If Not lcResult.HasError Then
            If Not YLEOnkoArvoTyhjaTaiNull(lcResult.ReturnValue) Then
                theReturn.ReturnValue = True
            Else
                theReturn.ReturnValue = False
            End If
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Derives a short code from a name and a key. The two are joined and upper-cased. Each
    ''' character becomes either a fixed swapped letter (for A, C, E, F, I, K, L, M, N, O and S) or
    ''' its character code plus its 1-based position, padded to three digits. The pieces are
    ''' prepended, so the output runs in reverse order. Example: a and b give AB; A becomes F, B
    ''' becomes 66+2 = 068, so the text is 068F with sum 131.
    ''' </summary>
    Public Shared Function CryptPW(ByVal vNimi As String, ByVal vAvaink As String) As String
        Dim lvResult As String
        Dim lvSumma As Long
        Dim lvTeksti As String
        Dim lvi As Integer
        Dim lwmerkki As String

        lvResult = String.Empty
        lvTeksti = UCase(vNimi & vAvaink)
        For lvi = 1 To Len(lvTeksti)
            lvSumma = lvSumma + Asc(Mid(lvTeksti, lvi, 1))
            Select Case Mid(lvTeksti, lvi, 1)
                Case "A"
                    lwmerkki = "F"
                Case "E"
                    lwmerkki = "L"
                Case "I"
                    lwmerkki = "M"
                Case "F"
                    lwmerkki = "A"
                Case "L"
                    lwmerkki = "E"
                Case "M"
                    lwmerkki = "I"
                Case "S"
                    lwmerkki = "E"
                Case "N"
                    lwmerkki = "K"
                Case "K"
                    lwmerkki = "N"
                Case "O"
                    lwmerkki = "C"
                Case "C"
                    lwmerkki = "O"
                Case Else
                    lwmerkki = LTrim(Str(Asc(Mid(lvTeksti, lvi, 1)) + lvi))
                    ' Pads with leading zeros until there are at least three digits, so 68 becomes
                    ' 068. Values of 100 or more are left as they are.
                    Do While Len(lwmerkki) <= 2
                        lwmerkki = "0" & lwmerkki
                    Loop
            End Select
            lvResult = lwmerkki & lvResult
        Next lvi
        ' Right on the Long sum turns it into text and keeps its last three digits. A sum below
        ' 100 adds fewer than three characters. In the example, 068F plus 131 gives 068F131.
        lvResult = lvResult & Right(lvSumma, 3)
        ' Keeps the first five and last five characters, so 068F131 becomes 068F1 and 8F131,
        ' giving 068F18F131. With fewer than ten characters the halves overlap; empty inputs give
        ' 0 and then 00.
        lvResult = Left(lvResult, 5) & Right(lvResult, 5)
        CryptPW = lvResult

    End Function

    ''' <summary>
    ''' Returns the project's salasana column as stored, with no conversion through CryptPW here.
    ''' </summary>
    Public Shared Function ReturnProjectPassword(ByVal voConnection As SqlConnection, ByVal vProject_ID As Integer) As SBFunctionResult(Of String)
        Dim theReturn As New SBFunctionResult(Of String)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Object)

        theReturn.ReturnValue = String.Empty
        lcSQLString.Append("SELECT TOP 1 salasana FROM Projekti WHERE Projekti.ID = ")
        lcSQLString.Append(BusToSQL_Int(vProject_ID))
        lcResult = ReadOneValueFromDBWithQuery(lcSQLString.ToString, voConnection)
        If Not lcResult.HasError Then
            theReturn.ReturnValue = RecoToBus_S(lcResult.ReturnValue)
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Removes a project from the caller's program mode inside the given transaction. If another
    ''' program still uses the project, only this program's data is removed; otherwise the whole
    ''' project is deleted through PoistaProjekti.
    ''' </summary>
    Public Shared Function SuoritaPoistaProjektiTarjousLaskennasta(voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer, ByVal vOhjelmaMoodi As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcResult As SBFunctionResult(Of Boolean)

        lcResult = HaeOnkoProjektiMuissaLaskelmissa(voConnection, voTrans, vProjektiID, vOhjelmaMoodi)
        If Not lcResult.HasError Then
            ' The partial removal runs three steps in order: the protection rows, the
            ' TarjousLaskenta flag, and then every MaaraRivi row of the project's calculations.
            ' Each step runs only if the one before succeeded.
            If lcResult.ReturnValue Then
                Dim lcSapResult As SBFunctionErrorResult

                lcSapResult = PoistaProjektiSuojaus(voConnection, voTrans, vProjektiID)
                If Not lcSapResult.HasError Then

                    lcSapResult = PoistaProjektiTarjousLaskennassaMerkki(voConnection, voTrans, vProjektiID)
                    If Not lcSapResult.HasError Then

                        lcSapResult = PoistaMaaraRivitProjektilta(voConnection, voTrans, vProjektiID)
                        If Not lcSapResult.HasError Then
                            theReturn.ReturnValue = True
                        Else
                            theReturn.SBErr.SetError(lcSapResult.SBErr)
                        End If
                        lcSapResult = Nothing
                    Else
                        theReturn.SBErr.SetError(lcSapResult.SBErr)
                    End If
                    lcSapResult = Nothing
                Else
                    theReturn.SBErr.SetError(lcSapResult.SBErr)
                End If
                lcSapResult = Nothing

            Else
                Dim lcResult2 As SBFunctionResult(Of Boolean)
                lcResult2 = PoistaProjekti(voConnection, voTrans, vProjektiID)
                If Not lcResult2.HasError Then
                    theReturn.ReturnValue = lcResult2.ReturnValue
                Else
                    theReturn.SBErr.SetError(lcResult2.SBErr)
                End If
                lcResult2 = Nothing
            End If
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing
        ' Any recorded error forces the result to False, whichever branch ran.
        If theReturn.HasError Then
            theReturn.ReturnValue = False
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Clears YleNimikkeisto.StandardiEhdokas_Alakohde_ID wherever it points at one of this
    ''' project's AlaKohde rows, so the classification stops referring to the project's
    ''' calculations. PoistaProjekti runs this first.
    ''' </summary>
    Public Shared Function UpdateStandardiEhdokas_Alakohde_ID(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString2 As New StringBuilder
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("UPDATE YleNimikkeisto SET StandardiEhdokas_Alakohde_ID = Null ")
        lcSQLString.Append("WHERE StandardiEhdokas_Alakohde_ID IN ")
        lcSQLString.Append("(SELECT ID FROM Alakohde WHERE Projekti_ID =  ")
        lcSQLString.Append(BusToSQL_Int(vProjektiID))
        lcSQLString.Append(")")
        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Deletes only the Projekti row itself, in the caller's transaction. Any other removal has to
    ''' be done by the caller beforehand, as PoistaProjekti does with YleNimikkeisto references and
    ''' Tila rows.
    ''' </summary>
    Public Shared Function DeleteProject(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString2 As New StringBuilder
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Long)

        lcSQLString.Append("DELETE * FROM Projekti WHERE Projekti.ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjektiID))
        lcResult = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing


        Return theReturn
    End Function
    ''' <summary>
    ''' Full project deletion in three dependent steps: clear the classification's references to the
    ''' project's calculations, delete the project's Tila rows, then delete the Projekti row. Each
    ''' step runs only if the previous one succeeded. The result is True only when all three
    ''' succeeded.
    ''' </summary>
    Public Shared Function PoistaProjekti(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString2 As New StringBuilder

        theReturn.ReturnValue = False

        Dim lcResult1 As SBFunctionErrorResult
        lcResult1 = UpdateStandardiEhdokas_Alakohde_ID(voConnection, voTrans, vProjektiID)
        If lcResult1.HasError Then
            theReturn.SBErr.SetError(lcResult1.SBErr)
        End If
        lcResult1 = Nothing

        If Not theReturn.HasError Then
            Dim lcResult As SBFunctionResult(Of Boolean)
            lcResult = PoistaTilatProjektilta(voConnection, voTrans, vProjektiID)
            If lcResult.HasError Then
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
        End If

        If Not theReturn.HasError Then
            Dim lcResult2 As SBFunctionErrorResult
            lcResult2 = DeleteProject(voConnection, voTrans, vProjektiID)
            If lcResult2.HasError Then
                theReturn.SBErr.SetError(lcResult2.SBErr)
            End If
            lcResult2 = Nothing
        End If

        If theReturn.HasError Then
            theReturn.ReturnValue = False
        Else
            theReturn.ReturnValue = True
        End If
        Return theReturn
    End Function

    Public Shared Function PoistaTilatProjektilta(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjekti_ID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcSQLString2 As String = String.Empty

        lcSQLString.Insert(0, "Projekti_ID=")
        lcSQLString.Append(BusToSQL_Int(vProjekti_ID))

        Dim lcResult As SBFunctionResult(Of Long)
        ' YLEYhdistaMJ is given the statement head, the Projekti_ID condition and " WHERE " as the
        ' separator.
        lcResult = SQLExecute(YLEYhdistaMJ("DELETE FROM Tila ", lcSQLString.ToString, " WHERE "), voConnection, voTrans)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If

        lcResult = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Deletes every ProjektiSuojaus row of the project, which removes the per-project rights that
    ''' PalautaProjektinOikeusAste reads.
    ''' </summary>
    Public Shared Function PoistaProjektiSuojaus(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString As New StringBuilder

        lcSQLString.Append("DELETE ProjektiSuojaus FROM ProjektiSuojaus WHERE ProjektiSuojaus.Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjektiID))
        Dim lcResult1 As SBFunctionResult(Of Long)
        lcResult1 = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult1.HasError Then
            theReturn.SBErr.SetError(lcResult1.SBErr)
        End If
        lcResult1 = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' Clears the TarjousLaskenta flag so HaeOnkoProjektiMuissaLaskelmissa no longer counts the
    ''' project as an offer-calculation project.
    ''' </summary>
    Public Shared Function PoistaProjektiTarjousLaskennassaMerkki(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString As New StringBuilder

        lcSQLString.Insert(0, "UPDATE Projekti SET TarjousLaskenta = False WHERE ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjektiID))
        Dim lcResult1 As SBFunctionResult(Of Long)
        lcResult1 = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult1.HasError Then
            theReturn.SBErr.SetError(lcResult1.SBErr)
        End If
        lcResult1 = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Deletes every MaaraRivi row whose calculation belongs to the project, found through a join
    ''' with Alakohde. The calculations themselves stay.
    ''' </summary>
    Public Shared Function PoistaMaaraRivitProjektilta(ByVal voConnection As SqlConnection, ByVal voTrans As SqlTransaction, ByVal vProjektiID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString As New StringBuilder

        lcSQLString.Insert(0, "DELETE MaaraRivi.* FROM Alakohde ")
        lcSQLString.Append("INNER JOIN MaaraRivi ON Alakohde.ID = MaaraRivi.Alakohde_ID ")
        lcSQLString.Append("WHERE Alakohde.Projekti_ID = ")
        lcSQLString.Append(BusToSQL_Int(vProjektiID))
        Dim lcResult1 As SBFunctionResult(Of Long)
        lcResult1 = SQLExecute(lcSQLString.ToString, voConnection, voTrans)
        If lcResult1.HasError Then
            theReturn.SBErr.SetError(lcResult1.SBErr)
        End If
        lcResult1 = Nothing

        Return theReturn
    End Function
    ''' <summary>
    ''' A project counts as locked when YleLukitusProjekti holds a row whose ID equals the project
    ''' ID. LukitseTietue writes such rows and VapautaTietue removes them. On error the answer is
    ''' False together with the error.
    ''' </summary>
    Public Shared Function ProjectLocked(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Boolean)
        theReturn.ReturnValue = False

        If Not IsNothing(vProjectID) Then

            lcSQLString.Insert(0, "SELECT COUNT(ID) FROM YleLukitusProjekti WHERE ID = ")
            lcSQLString.Append(BusToSQL_Int(vProjectID))
            lcResult = ReadOneSQLValue(voConnection, lcSQLString.ToString)
            If Not lcResult.HasError Then
                theReturn.ReturnValue = lcResult.ReturnValue
            Else
                theReturn.ReturnValue = False
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
        Else
            theReturn.ReturnValue = False
        End If

        lcSQLString = Nothing
        Return theReturn
    End Function

    ''' <summary>
    ''' Takes the lock on a record by inserting a YleLukitusProjekti row with the record's ID, the
    ''' machine-and-user string, the current time and the user name. vViimeisinLukitusID receives
    ''' the lock row's ID. The result is True when the caller holds the lock and False whenever an
    ''' error is recorded.
    ''' </summary>
    Public Shared Function LukitseTietue(ByVal voConnection As SqlConnection, ByVal vID As Integer, ByVal vKonetunnusJaKayttaja As String, ByVal vKayttajaNimi As String, ByRef vViimeisinLukitusID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder

        If Not IsNothing(vID) Then

            lcSQLString.Append("INSERT INTO YleLukitusProjekti ")
            lcSQLString.Append("SELECT " & BusToSQL_Int(vID) & " AS ID, ")
            lcSQLString.Append(BusToSQL_S_DB(vKonetunnusJaKayttaja))
            lcSQLString.Append(" as KoneTunnus,")
            lcSQLString.Append(BusToSQL_Date(Now, True))
            lcSQLString.Append(" as Aika,")
            lcSQLString.Append(BusToSQL_S_DB(vKayttajaNimi))
            lcSQLString.Append(" as KayttajaNimi")

            Dim lcResult As SBFunctionResult(Of Long)
            ' The lock row carries the record ID itself rather than an <INSERTID> token.
            lcResult = SQLExecuteInsertID(lcSQLString.ToString, "YleLukitusProjekti", "ID", vViimeisinLukitusID, voConnection)
            If Not lcResult.HasError Then
                theReturn.ReturnValue = True
            Else

                ' When the insert fails, for example because a lock row for this ID already
                ' exists, the lock still counts as held if that row has the same machine-and-user
                ' string and user name. Its ID is then returned and the insert error is dropped.
                lcSQLString = Nothing
                lcSQLString = New StringBuilder
                lcSQLString.Append("SELECT TOP 1 * FROM YleLukitusProjekti ")
                lcSQLString.Append("WHERE ID = ")
                lcSQLString.Append(BusToSQL_Int(vID))
                lcSQLString.Append(" AND KoneTunnus = ")
                lcSQLString.Append(BusToSQL_S_DB(vKonetunnusJaKayttaja))
                lcSQLString.Append(" AND Kayttajanimi = ")
                lcSQLString.Append(BusToSQL_S_DB(vKayttajaNimi))

                Dim lcLRResult As SBFunctionResult(Of SqlDataReader)
                lcLRResult = FillDataReader(lcSQLString.ToString, voConnection)
                If Not lcLRResult.HasError Then
                    Dim lrReader As SqlDataReader
                    lrReader = lcLRResult.ReturnValue
                    If lrReader.Read Then
                        theReturn.ReturnValue = True
                        vViimeisinLukitusID = RecoToBus_Int(lrReader("ID"))
                    Else
                        ' With no matching row the lock belongs to someone else, and ReturnValue
                        ' is not set to True.
                        theReturn.SBErr.SetError(lcLRResult.SBErr)
                    End If
                    lrReader.Close()
                    lrReader = Nothing
                Else
                    theReturn.SBErr.SetError(lcLRResult.SBErr)
                End If
                lcLRResult = Nothing

            End If
            lcResult = Nothing
        Else
            theReturn.ReturnValue = True
        End If
        If theReturn.HasError Then theReturn.ReturnValue = False
        lcSQLString = Nothing
        Return theReturn
    End Function

    ''' <summary>
    ''' Removes every lock row for the ID, whoever wrote it. The result is True on success and False
    ''' with the error otherwise.
    ''' </summary>
    Public Shared Function VapautaTietue(ByVal voConnection As SqlConnection, ByVal vID As Integer) As SBFunctionResult(Of Boolean)
        Dim theReturn As New SBFunctionResult(Of Boolean)
        Dim lcSQLString As New StringBuilder

        If Not IsNothing(vID) Then
            lcSQLString.Append("DELETE * FROM YleLukitusProjekti WHERE ID = ")
            lcSQLString.Append(BusToSQL_Int(vID))
            Dim lcResult As SBFunctionResult(Of Long)
            lcResult = SQLExecute(lcSQLString.ToString, voConnection)
            If Not lcResult.HasError Then
                theReturn.ReturnValue = True
            Else
                theReturn.ReturnValue = False
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
            lcResult = Nothing
        End If
        Return theReturn
    End Function

    ''' <summary>
    ''' Replaces the project's cost types with those of the classification. DeleteProjectCostGroups
    ''' runs first, then one Kustannuslaji row is inserted for each YleKustannusLaji row of the
    ''' classification.
    ''' </summary>
    Public Shared Function CopyDefaultCostGroupsFromClassificationSystem(ByVal voConnection As SqlConnection, ByVal vProjectID As Long, ByVal vNimikkeistoID As String) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString As String
        Dim lvID As Integer
        Dim lcKustannuslajiDT As dsYle.YleKustannusLajiDataTable = Nothing
        Dim lcResult As SBFunctionResult(Of dsYle.YleKustannusLajiDataTable)


        'POISTETAAN OLEMASSA OLEVAT KUSTANNUSLAJIT
        theReturn = DeleteProjectCostGroups(voConnection, vProjectID, vNimikkeistoID)

        '' KOPIOIDAAN KUSTANNUSRYHMÄT YLENIMIKKEISTÖSTÄ PROJEKTILLE
        If Not theReturn.HasError Then

            lcResult = clsBYle.ReturnYleKustannuslajiByYleNimikkeistoIDDT(voConnection, vNimikkeistoID)
            If lcResult.HasError Then
                theReturn.SBErr.SetError(lcResult.SBErr)
            Else
                lcKustannuslajiDT = lcResult.ReturnValue
            End If
            lcResult = Nothing

            If Not theReturn.HasError Then
                ' A failed insert records the error, but the loop still tries the remaining rows.
                For Each lcKustannuslajiRow As dsYle.YleKustannusLajiRow In lcKustannuslajiDT.Rows()

                    lcSQLString = "INSERT INTO Kustannuslaji SELECT "
                    lcSQLString &= "<INSERTID> As ID, "
                    lcSQLString &= RecoToSQL_Long(vProjectID) + " As Projekti_ID, "
                    lcSQLString &= BusToSQL_S_DB(lcKustannuslajiRow.Selite) + " As Selite, "
                    lcSQLString &= BusToSQL_S_DB(lcKustannuslajiRow.Tunnus) + " As Tunnus, "

                    ' The optional percentage columns are written as NULL when the classification
                    ' row has no value, which also avoids reading a DBNull typed property.
                    If lcKustannuslajiRow.SosiaaliKuluPros_Nullable.HasValue Then
                        lcSQLString &= RecoToSQL_Dbl(lcKustannuslajiRow.SosiaaliKuluPros_Nullable) + " As SosiaaliKuluPros, "
                    Else
                        lcSQLString &= "NULL As SosiaaliKuluPros, "
                    End If
                    lcSQLString &= RecoToSQL_TF(lcKustannuslajiRow.TyoKasittely) + " As TyoKasittely, "

                    If lcKustannuslajiRow.Nousuvaraus_Nullable.HasValue Then
                        lcSQLString &= RecoToSQL_Dbl(lcKustannuslajiRow.Nousuvaraus_Nullable) + " As Nousuvaraus, "
                    Else
                        lcSQLString &= "NULL As Nousuvaraus, "
                    End If
                    If lcKustannuslajiRow.TarkkailuSosiaalikulu_Nullable.HasValue Then
                        lcSQLString &= RecoToSQL_Dbl(lcKustannuslajiRow.TarkkailuSosiaalikulu_Nullable) + " As TarkkailuSosiaalikulu "
                    Else
                        lcSQLString &= "NULL As TarkkailuSosiaalikulu "
                    End If

                    Dim lcResult2 As SBFunctionResult(Of Long)
                    lcResult2 = SQLExecuteInsertID(lcSQLString, "Kustannuslaji", "ID", lvID, voConnection)
                    If lcResult2.HasError Then
                        theReturn.SBErr.SetError(lcResult2.SBErr)
                    End If

                Next

            End If
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Copies five code values from the classification's customer fields to the project's customer
    ''' fields. Each pair maps an enuCFNIM name to the matching enuAKPROJ name. Each copy runs only
    ''' if the previous get and set both succeeded.
    ''' </summary>
    Public Shared Function KopioiSummausKooditYllapidosta(ByVal voConnection As SqlConnection, ByVal vProjektiID As Integer, ByVal vYleNimikkeisto_ID As String) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcResult As SBFunctionResult(Of String)

        lcResult = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMKustannustenMuutosvarausKoodi")
        If Not lcResult.HasError Then
            Dim lcSetResult As SBFunctionErrorResult = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJKustannustenMuutosvarausKoodi", lcResult.ReturnValue)
            If lcSetResult.HasError Then theReturn.SBErr.SetError(lcSetResult.SBErr)
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If

        If Not theReturn.HasError Then
            lcResult = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMLisatyotKoodi")
            If Not lcResult.HasError Then
                Dim lcSetResult As SBFunctionErrorResult = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJLisatyotKoodi", lcResult.ReturnValue)
                If lcSetResult.HasError Then theReturn.SBErr.SetError(lcSetResult.SBErr)
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
        End If

        If Not theReturn.HasError Then
            lcResult = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMMuuVarausKoodi")
            If Not lcResult.HasError Then
                Dim lcSetResult As SBFunctionErrorResult = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJMuuVarausKoodi", lcResult.ReturnValue)
                If lcSetResult.HasError Then theReturn.SBErr.SetError(lcSetResult.SBErr)
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
        End If

        If Not theReturn.HasError Then
            lcResult = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMRakennustekniikanKateKoodi")
            If Not lcResult.HasError Then
                Dim lcSetResult As SBFunctionErrorResult = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJRakennustekniikanKateKoodi", lcResult.ReturnValue)
                If lcSetResult.HasError Then theReturn.SBErr.SetError(lcSetResult.SBErr)
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
        End If

        If Not theReturn.HasError Then
            lcResult = clsBCustomerField.GetYleCustomerField_S(voConnection, vYleNimikkeisto_ID, "enuCFNIMTalotekniikanKateKoodi")
            If Not lcResult.HasError Then
                Dim lcSetResult As SBFunctionErrorResult = clsBCustomerField.SetCustomerField_S(voConnection, vProjektiID, Nothing, "enuAKPROJTalotekniikanKateKoodi", lcResult.ReturnValue)
                If lcSetResult.HasError Then theReturn.SBErr.SetError(lcSetResult.SBErr)
            Else
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If
        End If

        Return theReturn
    End Function
    ''' <summary>
    ''' Kolumnien nimet ja tunnuspitkäpäisyydet viittaavat vanhaan varmasti.
    ''' Raportin otsikot on muuttuneet hankekohtaisiksi hyvin vähäisesti,
    ''' mutta kuitenkin muuttuneet, eli tehdään niille jotain.
    ''' </summary>
    Public Shared Function TallennaHankkeidenRaporttiOtsikot(ByRef voConnection As SqlConnection, ByVal vcValitutProjektit As Collection, ByVal vYleNimikkeisto_ID As String, ByVal vShowDEVersion As Boolean) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcSQLString As String
        Dim lvProjektinro As Long
        Dim lvProjektiid As Integer
        Dim lvArvo As String = ""
        Dim lcDT As dsYle.YleNimikkeistoRyhmaDataTable
        Dim lcYLRow As dsYle.YleNimikkeistoRyhmaRow
        Dim lvID As Integer
        Dim lcNimikkeistoRyhmaReportHeadingID As Integer
        Dim lcYleLibraryType As New clsBLibraryType
        Dim lcR As SBFunctionResult(Of Object)

        ' VB Collection indexes start at 1, so the loop runs from 1 to Count.
        For lvProjektinro = 1 To vcValitutProjektit.Count

            lvProjektiid = CInt(vcValitutProjektit.Item(lvProjektinro))

            If Len(Trim(vYleNimikkeisto_ID)) <> 0 Then
                lvArvo = vYleNimikkeisto_ID
            Else
                lcSQLString = "SELECT YleNimikkeisto_ID FROM Projekti WHERE ID = " & BusToSQL_Int(lvProjektiid)
                lcR = ReadOneValueFromDBWithQuery(lcSQLString, voConnection)
                If lcR.HasError Then
                    theReturn.SBErr.SetError(lcR.SBErr)
                Else
                    lvArvo = RecoToBus_S(lcR.ReturnValue)
                End If
                lcR = Nothing
            End If

            ' Once any error is recorded, every remaining project in the collection is skipped by
            ' this check.
            If Not theReturn.HasError Then
                '' POISTETAAN ENNEN ANNETUN PROJEKTIN NIMIKKEISTÖRYHMÄ
                lcSQLString = "DELETE FROM NimikkeistoRyhma WHERE Projekti_ID = " & BusToSQL_Int(lvProjektiid)
                Dim lcr2 As SBFunctionResult(Of Long)
                lcr2 = SQLExecute(lcSQLString, voConnection)

                If Not lcr2.HasError Then
                    '' LADATAAN PROJEKTIN NIMIKKEISTÖRYHMÄÄ
                    Dim lcR3 As SBFunctionResult(Of dsYle.YleNimikkeistoRyhmaDataTable)
                    lcR3 = clsBYle.ReturnYleNimikkeistoRyhmaByYleNimikkeistoIDDT(voConnection, lvArvo)
                    If lcR3.HasError Then
                        theReturn.SBErr.SetError(lcR3.SBErr)
                        lcDT = Nothing
                    Else
                        lcDT = lcR3.ReturnValue
                    End If
                    lcR3 = Nothing

                    If Not theReturn.HasError Then
                        For Each lcYLRow In lcDT.Rows()
                            lcSQLString = "INSERT INTO NimikkeistoRyhma SELECT "
                            lcSQLString &= "<INSERTID> AS ID, "
                            lcSQLString &= BusToSQL_S_DB(lcYLRow.Tunnus) + " AS Tunnus, "
                            lcSQLString &= BusToSQL_S_DB(lcYLRow.Selite) + " AS Selite, "
                            lcSQLString &= RecoToSQL_Long(lvProjektiid) + " AS Projekti_ID, "
                            lcSQLString &= RecoToSQL_TF(lcYLRow.NaytaRakennusosalaskelmassa) + " AS NaytaRakennusosalaskelmassa, "
                            lcSQLString &= RecoToSQL_TF(lcYLRow.AluekorjausHuomioi) + " AS AluekorjausHuomioi, "
                            lcSQLString &= RecoToSQL_TF(lcYLRow.IndeksiHuomioi) + " AS IndeksiHuomioi, "
                            lcSQLString &= RecoToSQL_TF(lcYLRow.MuutKustannuksetHuomioi) + " AS MuutKustannuksetHuomioi, "
                            lcSQLString &= RecoToSQL_TF(lcYLRow.CalculateWithPercent) + " AS CalculateWithPercent, "
                            ' The area group is found by name within the same project. No matching
                            ' ProjectAreaGroup gives NULL, and the subquery must not match more
                            ' than one row.
                            lcSQLString &= "(SELECT ProjectAreaGroup_ID FROM ProjectAreaGroup WHERE Projekti_ID = " & BusToSQL_Long(lvProjektiid)
                            lcSQLString &= " AND ProjectAreaGroupName = " & BusToSQL_S_DB(lcYLRow.YleAreaGroup_ID) + ") AS ProjectAreaGroup_ID, "
                            If lcYLRow.IncludeVAT_Nullable.HasValue Then
                                lcSQLString &= RecoToSQL_TF(lcYLRow.IncludeVAT) + " AS IncludeVAT, "
                            Else
                                lcSQLString &= "NULL AS IncludeVAT, "
                            End If
                            If lcYLRow.CoverGroup_Nullable.HasValue Then
                                lcSQLString &= RecoToSQL_Int(lcYLRow.CoverGroup, 3) + " AS CoverGroup "
                            Else
                                lcSQLString &= "NULL AS CoverGroup "
                            End If

                            Dim lcR5 As SBFunctionResult(Of Long)
                            lcR5 = SQLExecuteInsertID(lcSQLString, "NimikkeistoRyhma", "ID", lvID, voConnection)
                            If Not lcR5.HasError Then
                                If vShowDEVersion Then
                                    If Not YLEOnkoArvoTyhjaTaiNull(lcYLRow.ReportHeading) Then
                                        lcSQLString = "INSERT INTO NimikkeistoRyhmaReportHeading SELECT "
                                        lcSQLString &= "<INSERTID> AS NimikkeistoRyhmaReportHeading_ID, "
                                        lcSQLString &= lvID & " AS NimikkeistoRyhma_ID, "
                                        ' The heading is found by Description among the project's
                                        ' ProjectReportHeading rows, which
                                        ' TallennaProjektinOtsikkoRyhmat fills. If none matches,
                                        ' the link is stored with a NULL heading ID.
                                        lcSQLString &= "(SELECT ProjectReportHeading_ID FROM ProjectReportHeading WHERE Projekti_ID = " & BusToSQL_Long(lvProjektiid)
                                        lcSQLString &= " AND Description = " & BusToSQL_S_DB(lcYLRow.ReportHeading) + ") AS ProjectReportHeading_ID "
                                        Dim lcR6 As SBFunctionResult(Of Long)
                                        lcR6 = SQLExecuteInsertID(lcSQLString, "NimikkeistoRyhmaReportHeading", "NimikkeistoRyhmaReportHeading_ID", lcNimikkeistoRyhmaReportHeadingID, voConnection)
                                        If lcR6.HasError Then
                                            theReturn.SBErr.SetError(lcR6.SBErr)
                                        End If
                                        lcR6 = Nothing
                                    End If
                                End If
                            Else
                                theReturn.SBErr.SetError(lcR5.SBErr)
                                ' A failed group insert stops copying further groups for this
                                ' project. The recorded error then makes the outer loop skip the
                                ' remaining projects.
                                Exit For
                            End If
                            lcR5 = Nothing
                        Next
                    End If
                    lcDT = Nothing
                Else
                    theReturn.SBErr.SetError(lcr2.SBErr)
                    ' A failed delete of the project's old groups leaves the outer loop
                    ' immediately.
                    Exit For
                End If
                lcr2 = Nothing
            End If
        Next

        Return theReturn
    End Function

    ''' <summary>
    ''' Replaces the project's ProjectReportHeading rows with the classification's YleReportHeading
    ''' rows, keeping each description and order number. All old rows are deleted first.
    ''' </summary>
    Public Shared Function TallennaProjektinOtsikkoRyhmat(ByVal voConnection As SqlConnection, ByVal vProjektiID As Long, ByVal vYleNimikkeisto_ID As String) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcResult As SBFunctionResult(Of Long)
        Dim lcDT As dsYle.YleReportHeadingDataTable
        Dim lcYLRow As dsYle.YleReportHeadingRow
        Dim lvID As Integer

        lcResult = SQLExecute("DELETE FROM ProjectReportHeading WHERE Projekti_ID = " & BusToSQL_Long(vProjektiID), voConnection)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        If Not theReturn.HasError Then
            Dim lcR3 As SBFunctionResult(Of dsYle.YleReportHeadingDataTable)
            lcR3 = clsBYle.ReturnYleReportHeadingByYleNimikkeistoIDDT(voConnection, vYleNimikkeisto_ID)
            If lcR3.HasError Then
                theReturn.SBErr.SetError(lcR3.SBErr)
                lcDT = Nothing
            Else
                lcDT = lcR3.ReturnValue
            End If
            lcR3 = Nothing

            If Not theReturn.HasError Then
                ' A failed insert records the error, but the loop still tries the remaining
                ' headings.
                For Each lcYLRow In lcDT.Rows()
                    Dim lcR4 As SBFunctionResult(Of Long)
                    lcR4 = SQLExecuteInsertID("INSERT INTO ProjectReportHeading SELECT " & _
                                                    "<INSERTID> As ProjectReportHeading_ID, " & _
                                                    BusToSQL_S_DB(lcYLRow.Description) + " As Description, " & _
                                                    RecoToSQL_Long(lcYLRow.OrderNumber) + " As OrderNumber, " & _
                                                    RecoToSQL_Long(vProjektiID) + " As Projekti_ID ", _
                                                    "ProjectReportHeading", "ProjectReportHeading_ID", lvID, voConnection)
                    If lcR4.HasError Then
                        theReturn.SBErr.SetError(lcR4.SBErr)
                    End If
                    lcR4 = Nothing
                Next
            End If
            lcDT = Nothing
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Makes sure the standard default calculation is among the project's reference calculations
    ''' (ViiteKohde). Example: existing references 5 and 9 with standard 7 give the list 5, 9, 7,
    ''' which TallennaViitekohteet then writes back in full. A standard ID of 0 does nothing.
    ''' </summary>
    Private Shared Function LisaaStandardiKohdeViitekohteeksiJosEiOle(ByVal voConnection As SqlConnection, ByVal vProjectID As Long, ByVal vStandardiAlaKohdeID As Integer) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        If RecoToBus_Long(vStandardiAlaKohdeID) <> 0 Then
            Dim lvAlaKoteID As List(Of Integer)
            Dim lcResult As SBFunctionResult(Of List(Of Integer))
            lcResult = HaeValitutViiteKohteet(voConnection, vProjectID)
            If Not lcResult.HasError Then
                lvAlaKoteID = lcResult.ReturnValue
            Else
                lvAlaKoteID = Nothing
                theReturn.SBErr.SetError(lcResult.SBErr)
            End If

            ' Contains compares plain integers, so an ID already listed is not added again and
            ' nothing is rewritten.
            If Not theReturn.HasError AndAlso Not lvAlaKoteID.Contains(vStandardiAlaKohdeID) Then
                lvAlaKoteID.Add(vStandardiAlaKohdeID)
                Dim lcResult2 As SBFunctionErrorResult
                lcResult2 = TallennaViitekohteet(voConnection, vProjectID, lvAlaKoteID)
                If lcResult2.HasError Then
                    theReturn.SBErr.SetError(lcResult2.SBErr)
                End If
                lcResult2 = Nothing
            End If
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Returns the Alakohde IDs listed in ViiteKohde for the project. The list is created before
    ''' the query, so no rows, or an error, leaves the caller an empty list.
    ''' </summary>
    Public Shared Function HaeValitutViiteKohteet(ByVal voConnection As SqlConnection, ByVal vProjektiID As Long) As SBFunctionResult(Of List(Of Integer))
        Dim theReturn As New SBFunctionResult(Of List(Of Integer))
        theReturn.ReturnValue = New List(Of Integer)

        Dim lcResult As SBFunctionResult(Of SqlDataReader)
        Dim lrReader As SqlDataReader
        lcResult = FillDataReader("SELECT Alakohde_ID FROM ViiteKohde " & _
                                    "WHERE Projekti_ID = " & BusToSQL_Long(vProjektiID), voConnection)
        If Not lcResult.HasError Then
            lrReader = lcResult.ReturnValue
            While lrReader.Read
                theReturn.ReturnValue.Add(RecoToBus_Int(lrReader.Item("Alakohde_ID")))
            End While
            lrReader.Close()
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing
        lrReader = Nothing

        Return theReturn
    End Function

    ''' <summary>
    ''' Rewrites the project's ViiteKohde rows from the given list: all existing rows are deleted,
    ''' then one row is inserted for each ID. The first error stops further inserts.
    ''' </summary>
    Public Shared Function TallennaViitekohteet(ByVal voConnection As SqlConnection, ByVal vProjektiID As Long, ByVal vProjektinViiteKohteet As List(Of Integer)) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcResult As SBFunctionResult(Of Long)
        Dim lvNewID As Integer

        lcResult = SQLExecute("DELETE * FROM ViiteKohde " & _
                                "WHERE Projekti_ID = " & BusToSQL_Long(vProjektiID), voConnection)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        If Not theReturn.HasError Then
            ' Each ID is checked against Alakohde first. An ID with no Alakohde row is silently
            ' left out, and a duplicate ID in the list is inserted again.
            For Each lvAlaKoteID As Integer In vProjektinViiteKohteet
                If Not theReturn.HasError Then
                    Dim lvSoforResult As Boolean = False
                    Dim lcReaderResult As SBFunctionResult(Of SqlDataReader)
                    lcReaderResult = FillDataReader("SELECT Alakohde.ID FROM Alakohde " & _
                                               "WHERE Alakohde.ID = " & BusToSQL_Int(lvAlaKoteID), voConnection)
                    If Not lcReaderResult.HasError Then
                        Dim lrReader As SqlDataReader
                        lrReader = lcReaderResult.ReturnValue
                        If lrReader.Read Then
                            lvSoforResult = True
                        End If
                        lrReader.Close()
                        lrReader = Nothing
                    Else
                        theReturn.SBErr.SetError(lcReaderResult.SBErr)
                    End If

                    If Not theReturn.HasError Then
                        If lvSoforResult Then
                            ' The SBFunctionResult here is disposed by Using once its error has
                            ' been read.
                            Using lcResult21 As SBFunctionResult(Of Long) = SQLExecuteInsertID("INSERT INTO ViiteKohde SELECT " &
                                                            "<INSERTID> as ID," & _
                                                            RecoToSQL_Long(vProjektiID) & " as Projekti_ID," & _
                                                            RecoToSQL_Long(lvAlaKoteID) & " as Alakohde_ID", "ViiteKohde", "ID", lvNewID, voConnection)
                                If lcResult21.HasError Then
                                    theReturn.SBErr.SetError(lcResult21.SBErr)
                                End If
                            End Using
                        End If
                    End If
                    lcReaderResult = Nothing
                End If
            Next
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Deletes all of the project's Kustannuslaji rows, then prunes MaaraRivinPanokset rows whose
    ''' cost-type code the new classification does not define. The second delete runs only if the
    ''' first succeeded.
    ''' </summary>
    Public Shared Function DeleteProjectCostGroups(ByVal voConnection As SqlConnection, ByVal vProjektiID As Long, ByVal vNewYleNimikkeistoID As String) As SBFunctionErrorResult
        Dim theReturn As New SBFunctionErrorResult
        Dim lcResult1 As SBFunctionResult(Of Long)

        lcResult1 = SQLExecute("DELETE * FROM Kustannuslaji " & _
                                " WHERE Projekti_ID = " & BusToSQL_Long(vProjektiID), voConnection)
        If lcResult1.HasError Then
            theReturn.SBErr.SetError(lcResult1.SBErr)
        End If
        lcResult1 = Nothing

        If Not theReturn.HasError Then
            ' Example: if the new classification defines cost types T1 and T2, the project's
            ' panokset coded T3 are deleted and those coded T1 stay. A classification with no cost
            ' types makes NOT IN true for every row, so all of the project's panokset are deleted.
            lcResult1 = SQLExecute("DELETE MaaraRivinPanokset.* " &
                                    "FROM (AlaKohde INNER JOIN MaaraRivi ON AlaKohde.ID = MaaraRivi.AlaKohde_ID) " &
                                    "INNER JOIN MaaraRivinPanokset ON MaaraRivi.ID = MaaraRivinPanokset.MaaraRivi_ID " & _
                                    "WHERE Alakohde.Projekti_ID = " & BusToSQL_Long(vProjektiID) &
                                  " AND MaaraRivinPanokset.KustannusLaji_Tunnus NOT IN (select YleKustannuslaji.Tunnus from YleKustannuslaji " & _
                                  " where YleKustannuslaji.YleNimikkeisto_ID = " & BusToSQL_S_DB(vNewYleNimikkeistoID) & ")", voConnection)
            If lcResult1.HasError Then
                theReturn.SBErr.SetError(lcResult1.SBErr)
            End If
            lcResult1 = Nothing
        End If

        Return theReturn
    End Function

    ''' <summary>
    ''' Returns the next version number for a project code: the MAX of its numeric-looking Versio
    ''' values plus one. Example: versions 1, 3 and A of the same code give MAX 3 and so 4.
    ''' </summary>
    Public Shared Function GetNextProjectVersion(ByVal voConnection As SqlConnection, ByVal vProjectNumber As String) As SBFunctionResult(Of Integer)
        Dim theReturn As New SBFunctionResult(Of Integer)
        Dim lcResult As SBFunctionResult(Of SqlDataReader)
        Dim lcSQLString As String

        ''Next project version is previous one + 1, if there was no old project, then set new one 1
        lcSQLString = "SELECT MAX(COALESCE(Versio,0)) as VersioNro FROM Projekti " & _
                            "WHERE (ProjektiTunnus = " & BusToSQL_S_DB(vProjectNumber) & ") AND (IsNumeric(Versio)=1)"
        lcResult = FillDataReader(lcSQLString, voConnection)
        If lcResult.HasError Then
            theReturn.SBErr.SetError(lcResult.SBErr)
            ' -1 marks a failed query, so callers must not take it as a version number.
            theReturn.ReturnValue = -1
        Else
            ' If Read finds no row, ReturnValue keeps its initial value.
            If lcResult.ReturnValue.Read() Then
                theReturn.ReturnValue = RecoToBus_Int(lcResult.ReturnValue("VersioNro")) + 1
            End If
            lcResult.ReturnValue.Close()
        End If
        lcResult.ReturnValue = Nothing
        lcResult = Nothing

        Return theReturn
    End Function


    ''' <summary>
    ''' Returns the ID of the oldest project (by PerustamisPaiva) whose enuAKProjLinked customer
    ''' field has ArvoN = -1, further narrowed by the caller's condition. An empty lookup result
    ''' goes through RecoToBus_NullableInt.
    ''' </summary>
    Public Shared Function ReturnOldestActivatedProjectID(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer?)
        Dim theReturn As New SBFunctionResult(Of Integer?)
        Dim lcSQLString As New StringBuilder
        Dim lcResult As SBFunctionResult(Of Object)

        lcSQLString.Append("SELECT TOP 1 ID ")
        lcSQLString.Append(" FROM projekti INNER JOIN AsiakasKentta")
        lcSQLString.Append(" ON Projekti.ID = AsiakasKentta.Projekti_ID")
        lcSQLString.Append(" WHERE AsiakasKentta.Tunnus = 'enuAKProjLinked'")
        lcSQLString.Append(" AND AsiakasKentta.ArvoN = -1")
        ' vWhere is appended as raw SQL after AND, with " AND " given to YLEAppendToSB as the
        ' joiner, so it must be a complete condition.
        YLEAppendToSB(lcSQLString, vWhere, " AND ")
        lcSQLString.Append(" ORDER BY Projekti.PerustamisPaiva ASC")
        lcResult = ReadOneValueFromDBWithQuery(lcSQLString.ToString, voConnection)
        If Not lcResult.HasError Then
            theReturn.ReturnValue = RecoToBus_NullableInt(lcResult.ReturnValue)
        Else
            theReturn.SBErr.SetError(lcResult.SBErr)
        End If
        lcResult = Nothing

        Return theReturn
    End Function

End Class
