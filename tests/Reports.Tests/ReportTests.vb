Imports System.Data.Objects.DataClasses
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Web
Imports Talnotec.AppFramework
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Report
Imports CT = Selranix.QuantityBrowser.Server.Bus.Misc.CommonType

''' <summary>
''' The reports (036) as BudgetService.GetReports and PrintReport run them: the report lists and layouts
''' shipped with the server (033 Reports/), data that each test inserts through the SQL Server stand-in,
''' and the ActiveReports stand-in that renders the document.
''' </summary>
Public Class ReportTests

    Private Shared ReadOnly Property SqlConnectionString As String
        Get
            Dim port = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
            Dim dataSource = If(String.IsNullOrEmpty(port), "127.0.0.1", "127.0.0.1," & port)
            Return "Data Source=" & dataSource & ";Initial Catalog=TCM;User ID=sa;Password=StandIn#Dev1"
        End Get
    End Property

    ''' <summary>The server's report folder (the ReportDir setting), ending with a separator.</summary>
    Private Shared ReadOnly Property ReportDir As String
        Get
            ' Walks up from the test's base folder until one of its ancestors holds the server
            ' project folder. If no ancestor holds it, Parent finally returns Nothing and the next
            ' FullName throws.
            Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until Directory.Exists(Path.Combine(dir.FullName, "033_SelranixQuantityBrowserServer"))
                dir = dir.Parent
            Loop
            ' Path.Combine adds no trailing separator, so DirectorySeparatorChar is appended to
            ' give the folder form the summary describes.
            Return Path.Combine(dir.FullName, "033_SelranixQuantityBrowserServer", "src", "Reports") & Path.DirectorySeparatorChar
        End Get
    End Property

    ''' <summary>
    ''' Shared across all tests in the AppDomain so the login and setting are written once. Two
    ''' first calls at the same moment can both run the setup, but each step checks first or
    ''' replaces its row, so the end state is the same.
    ''' </summary>
    Private Shared _MasterUserReady As Boolean

    ''' <summary>
    ''' The DB master user a session reads its roles with: a sysadmin login whose password the settings hold
    ''' encrypted, as the admin site stores it (the stand-in's placeholder dev password).
    ''' </summary>
    Private Shared Sub EnsureMasterUser()
        If _MasterUserReady Then Return
        ' The login is created only when missing and sysadmin is granted only when lacking, so
        ' reruns against the same server do not fail on existing objects.
        If CInt(Scalar("SELECT COUNT(*) FROM sys.syslogins WHERE name = 'GalteDor'")) = 0 Then
            Scalar("EXEC sp_addlogin 'GalteDor', @p0", "StandIn#Dev1")
        End If
        If CInt(Scalar("SELECT COUNT(*) FROM sys.syslogins WHERE name = 'GalteDor' AND sysadmin = 1")) = 0 Then
            Scalar("EXEC sp_addsrvrolemember 'GalteDor', 'sysadmin'")
        End If
        ' Delete then insert keeps exactly one DBMasterUserAccess row under All_Programs, whatever
        ' earlier runs left behind.
        Scalar("DELETE FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'DBMasterUserAccess'")
        Scalar("INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES ('All_Programs', 'DBMasterUserAccess', @p0, NULL)",
               New Selranix.QuantityBrowser.Server.Bus.Common.TCMDBCrypt().Crypt("StandIn#Dev1", "<MASTER_USER_CRYPT_KEY>"))
        ' Set only after every step succeeds, so a failure leaves it False and the next call tries
        ' the whole setup again.
        _MasterUserReady = True
    End Sub

    ''' <summary>A session's application bus, made as QBWebAppSessionList makes it for a SQL login.</summary>
    Private Shared Function NewBus() As QBWebAppBus
        ' The bus reads the session's roles with the master user, so that user and its setting
        ' must exist before the bus is built.
        EnsureMasterUser()
        ' The swap relies on the exact credential text in SqlConnectionString; if that text
        ' differs, Replace changes nothing and the tokens never appear.
        Dim template = SqlConnectionString.Replace("User ID=sa;Password=StandIn#Dev1", "User ID=|USER|;Password=|PASSWORD|")
        Dim auth As New QBAppDataEFAuthProperties("QBrowser", template, "sa", "StandIn#Dev1", "", SBAppDataDBAuthProperties.SBDBAuthMode.USER)
        Dim bus As New QBWebAppBus(Nothing, auth, "QBrowser", Path.GetTempPath())
        ' Construction reports problems through NewResult instead of throwing, so the error text
        ' becomes the assertion message.
        Assert.False(bus.NewResult.HasError, bus.NewResult.SBErr.ToString)
        Return bus
    End Function

    Private Shared Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using connection As New SqlConnection(SqlConnectionString)
            connection.Open()
            Using command As New SqlCommand(sql, connection)
                For i = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
                Next
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Function Insert(sql As String, ParamArray values() As Object) As Integer
        ' SCOPE_IDENTITY runs in the same batch and scope as the insert, so it returns the
        ' identity of the row just added.
        Return CInt(Scalar(sql & "; SELECT CAST(SCOPE_IDENTITY() AS int)", values))
    End Function

    ''' <summary>
    ''' Holds the generated values later steps need: the project's ID and code, and the ID of its
    ''' letter library.
    ''' </summary>
    Private Class TestProject
        Public ProjectID As Integer
        Public Name As String
        Public Library As Integer
    End Class

    ''' <summary>
    ''' A project with cost classes L (labour) and M (material) and component K1 (10 m2, resource R1: 1 m3/m2
    ''' at 2 = 20) and K2 (5 m, resource R2: 0.5 h/m at 30 = 75), both connected to letter 100 (95 in all);
    ''' letter 200 has no connections. An extra resource class gives K1 a resource R3 (1 pcs/m2 at 3) of that class.
    ''' </summary>
    Private Shared Function InsertProject(libraryType As CT.LetterLibraryType, Optional extraResourceClass As String = Nothing) As TestProject
        Dim p As New TestProject
        ' An eight-character random suffix keeps projects from repeated runs apart. The same text
        ' is used as code and name, which is why the reports print "name ver 1 name".
        p.Name = "RPT-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        p.ProjectID = Insert("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, OhjelmaTyyppi) VALUES (@p0, '1', @p0, 8)", p.Name)
        Dim calculation = Insert("INSERT INTO Alakohde (Tunnus, Projekti_ID) VALUES ('A1', @p0)", p.ProjectID)
        Insert("INSERT INTO KustannusLaji (Tunnus, Selite, Projekti_ID, TyoKasittely, SosiaaliKuluPros, Kerroin) VALUES ('L', 'Labour', @p0, -1, 0, 1)", p.ProjectID)
        Insert("INSERT INTO KustannusLaji (Tunnus, Selite, Projekti_ID, TyoKasittely, SosiaaliKuluPros, Kerroin) VALUES ('M', 'Material', @p0, 0, 0, 1)", p.ProjectID)
        Insert("INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID) VALUES ('S1', 'Floor 1', @p0)", p.ProjectID)
        ' Quantities at location S1 are 10 for K1 and 5 for K2; each resource cost is quantity ×
        ' consumption × price.
        Dim component1 = Insert("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko, ClassCode) VALUES (@p0, 'K1', 'Slab', 'm2', 'C')", calculation)
        Dim component2 = Insert("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko, ClassCode) VALUES (@p0, 'K2', 'Edge', 'm', 'C')", calculation)
        Insert("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'S1', 10)", component1)
        Insert("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'S1', 5)", component2)
        ' K1: 10 × 1 × 2 = 20 and K2: 5 × 0.5 × 30 = 75, so letter 100 totals 95.
        Insert("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, RowCode, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, Kerroin) VALUES (@p0, 'R1', 'Concrete', 'm3', 'M', 1, 2, 1)", component1)
        Insert("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, RowCode, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, Kerroin) VALUES (@p0, 'R2', 'Work', 'h', 'L', 0.5, 30, 1)", component2)
        ' With a class given, R3 adds 10 × 1 × 3 = 30 to K1 under that class.
        If extraResourceClass IsNot Nothing Then
            Insert("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, RowCode, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, Kerroin) VALUES (@p0, 'R3', 'Fixings', 'pcs', @p1, 1, 3, 1)", component1, extraResourceClass)
        End If
        p.Library = Insert("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi, MaaraSummausTaso) VALUES (@p0, 'Lib', @p1, 1)", p.ProjectID, CShort(libraryType))
        ' Letter 100 lists its components as cost item rows (detail level 1) and has a precursive plan row.
        Dim letter100 = Insert("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite, Yksikko, DetailLevel) VALUES (@p0, @p1, '100', 'Letter 100', 'kpl', 1)", p.ProjectID, p.Library)
        ' Letter 200 has no components, so a letter-code filter can be seen removing it.
        Insert("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite, Yksikko, DetailLevel) VALUES (@p0, @p1, '200', 'Letter 200', 'kpl', 0)", p.ProjectID, p.Library)
        ' Goes through Scalar rather than Insert because the plan row's ID is never used.
        Scalar("INSERT INTO PrecursivePlan (Litterarivi_ID, Name, Quantity, Price, Unit) VALUES (@p0, 'Scaffolding', 2, 10, 'vk')", letter100)
        ' The letters are recalculated only after both components are connected, so the stored
        ' values of letter 100 include both of them.
        Using bq As New BudgetQuery(NewBus().DataDB)
            Assert.True(bq.UpdateComponentLetterConnection(component1, "100", p.Library, "tester"))
            Assert.True(bq.UpdateComponentLetterConnection(component2, "100", p.Library, "tester"))
            Assert.True(bq.GetCalculateLetterValues(p.Library))
        End Using
        Return p
    End Function

    ''' <summary>AppMain.GetReports, the report list BudgetService.GetReports returns (AppMain starts on a request).</summary>
    Private Shared Function GetReports(libraryType As RIA.LetterLibraryType) As List(Of ReportInfo)
        ' A request to a web root in the temporary folder: AppMain reads its settings from there.
        HttpContext.Current = New HttpContext(New Hosting.SimpleWorkerRequest("/", Path.GetTempPath(), "default.aspx", "", TextWriter.Null))
        ' The private method is reached by reflection. The Finally clears the fake request so a
        ' later test never sees a stale HttpContext, even when Invoke throws.
        Try
            Dim method = GetType(AppMain).GetMethod("GetReports", BindingFlags.NonPublic Or BindingFlags.Static)
            Return CType(method.Invoke(Nothing, New Object() {ReportDir, libraryType, "fi"}), List(Of ReportInfo))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills the criteria as the client does (hidden ones from their defaults, the project and library from
    ''' the screen) and prints the report as BudgetService.PrintReport does.
    ''' </summary>
    Private Shared Function PrintReport(p As TestProject, libraryType As RIA.LetterLibraryType, reportID As String, ParamArray values() As String) As String
        ' Single throws when the ID is missing from the list or appears twice.
        Dim report = GetReports(libraryType).Single(Function(r) r.ReportID = reportID)
        Dim criteria = report.CriteriaList.ToList
        For Each c In criteria
            c.UserValue = c.DefaultValue
        Next
        criteria.Single(Function(c) c.ReportCriteriaID = "cidProjectID").UserValue = p.ProjectID.ToString
        criteria.Single(Function(c) c.ReportCriteriaID = "cidLetterLibraryID").UserValue = p.Library.ToString
        ' Extra values come in pairs of criterion ID and value. An odd count reads past the end,
        ' and an unknown ID makes Single throw.
        For i = 0 To values.Length - 1 Step 2
            criteria.Single(Function(c) c.ReportCriteriaID = values(i)).UserValue = values(i + 1)
        Next
        ' The report's criteria are replaced by a new collection holding the same filled criteria.
        report.CriteriaList = New EntityCollection(Of ReportCriteria)
        For Each c In criteria
            report.CriteriaList.Add(c)
        Next

        Dim generated = New ReportGeneratorActiveReports12().GenerateReport(report, NewBus(), "Holder Oy", ReportDir)
        Assert.NotNull(generated.ReportContent)
        ' Each byte becomes one character, so the ASCII text of the PDF can be searched. PDF text
        ' strings sit in parentheses, which is why the expected texts are wrapped in "(" and ")".
        Dim text = New String(generated.ReportContent.Select(Function(b) ChrW(b)).ToArray)
        Assert.StartsWith("%PDF-", text)
        Return text
    End Function

    <Theory>
    <InlineData("T100")>
    <InlineData("T110")>
    <InlineData("T120")>
    Public Sub EachBudgetReport_PrintsTheProjectAndTheLettersSum(reportID As String)
        Dim p = InsertProject(CT.LetterLibraryType.Budget)
        Dim document = PrintReport(p, RIA.LetterLibraryType.Budget, reportID)
        Assert.Contains(p.Name & " ver 1 " & p.Name, document)
        Assert.Contains("(Holder Oy)", document)
        If reportID = "T110" Then
            ' T110 lists the components of letter 100: K2 costs 75 and K1 20.
            Assert.Contains("(" & 75.0.ToString("#,##0.00") & ")", document)
            Assert.Contains("(K1)", document)
        Else
            ' 95 is formatted with the current culture, the same way the assertion builds it, for
            ' example "95.00" with an English number format.
            Assert.Contains("(" & 95.0.ToString("#,##0.00") & ")", document)
        End If
    End Sub

    <Theory>
    <InlineData("T100", RIA.LetterLibraryType.Budget, 1)>
    <InlineData("T110", RIA.LetterLibraryType.Budget, 1)>
    <InlineData("H100", RIA.LetterLibraryType.Procurement, 1)>
    <InlineData("H100", RIA.LetterLibraryType.Procurement, 2)>
    Public Sub AReport_PrintsWhenAResourceHasAClassTheProjectLacks(reportID As String, libraryType As RIA.LetterLibraryType, detailLevel As Short)
        ' R3's class X is no cost class of the project, so its class sum and cost item rows match no class.
        Dim p = InsertProject(CType(libraryType, CT.LetterLibraryType), "X")
        ' InsertProject always stores detail level 1, so level 2 is set afterwards.
        Scalar("UPDATE LitteraRivi SET DetailLevel = @p0 WHERE ProjektiLitteraNimikkeisto_ID = @p1 AND Tunnus = '100'", detailLevel, p.Library)
        Dim document = PrintReport(p, libraryType, reportID, If(reportID = "H100", {"cidShowDetails", "True"}, New String() {}))
        Assert.Contains("(Letter 100)", document)
    End Sub

    <Theory>
    <InlineData("H100", False)>
    <InlineData("H100", True)>
    <InlineData("H200", False)>
    Public Sub EachProcurementReport_PrintsTheProjectAndTheLettersSum(reportID As String, showDetails As Boolean)
        Dim p = InsertProject(CT.LetterLibraryType.Procurement)
        ' For H100 both the details and the plan switch follow showDetails, so the full layout and
        ' the short one are each checked.
        Dim document = If(reportID = "H100",
                          PrintReport(p, RIA.LetterLibraryType.Procurement, reportID, "cidShowDetails", showDetails.ToString, "cidShowPlan", showDetails.ToString),
                          PrintReport(p, RIA.LetterLibraryType.Procurement, reportID))
        Assert.Contains(p.Name & " ver 1 " & p.Name, document)
        ' Letter 100 costs 95 (K1 20 + K2 75), each cost row counted once.
        Assert.Contains("(" & 95.0.ToString("#,##0.00") & ")", document)
        If reportID = "H200" Then
            ' H200 adds a column per cost class: L (labour) holds 75 of letter 100.
            Assert.Contains("(Labour)", document)
            ' The "#,#" format drops decimals, so 75 is looked for as "75".
            Assert.Contains("(" & 75.0.ToString("#,#") & ")", document)
        ElseIf showDetails Then
            ' The full H100 layout prints letter 100's components and its plan row under it.
            Assert.Contains("(Slab)", document)
            Assert.Contains("(Scaffolding)", document)
        Else
            Assert.DoesNotContain("(Slab)", document)
            Assert.DoesNotContain("(Scaffolding)", document)
        End If
    End Sub

    <Fact>
    Public Sub TheLetterCodeCriterion_LimitsTheLettersPrinted()
        Dim p = InsertProject(CT.LetterLibraryType.Budget)
        Dim all = PrintReport(p, RIA.LetterLibraryType.Budget, "T120")
        Assert.Contains("(Letter 200)", all)
        ' "1*" matches letter 100 but not letter 200.
        Dim limited = PrintReport(p, RIA.LetterLibraryType.Budget, "T120", "cidLetterCode", "1*")
        Assert.Contains("(Letter 100)", limited)
        Assert.DoesNotContain("(Letter 200)", limited)
    End Sub

    <Fact>
    Public Sub SearchConditions_TurnWildcardsIntoLikeAndListsIntoOr()
        ' A trailing * becomes LIKE with %, a plain value becomes an equality, and a comma list is
        ' joined with OR in parentheses. Empty input gives an empty string, so no condition is
        ' added.
        Assert.Equal("(Q.Code LIKE '1%' OR Q.Code = '200')",
                     talnotec.DB.SQL.SBSQLWhere.CreateSearchCondition("Q.Code", "1*, 200", talnotec.DB.SQL.SBSQLWhere.pnuTextType.AllTextTypes, False, talnotec.DB.SQL.SBSQLWhere.pnuSeachType.DefaultSearchType))
        Assert.Equal("", talnotec.DB.SQL.SBSQLWhere.CreateSearchCondition("Q.Code", "", talnotec.DB.SQL.SBSQLWhere.pnuTextType.AllTextTypes, False, talnotec.DB.SQL.SBSQLWhere.pnuSeachType.DefaultSearchType))
    End Sub

    <Theory>
    <InlineData(RIA.LetterLibraryType.Budget, "T100,T110,T120")>
    <InlineData(RIA.LetterLibraryType.Procurement, "H100,H200")>
    Public Sub TheReportListOfALibraryType_ComesWithItsCriteria(libraryType As RIA.LetterLibraryType, reportIDs As String)
        Dim reports = GetReports(libraryType)
        ' Compares the order as well as the set of report IDs.
        Assert.Equal(reportIDs, String.Join(",", reports.Select(Function(r) r.ReportID)))
        For Each r In reports
            Dim project = r.CriteriaList.Single(Function(c) c.ReportCriteriaID = "cidProjectID")
            Assert.Equal(CShort(CT.ReportCriteriaType.Hidden), project.CriteriaType)
            Assert.True(project.Required)
            Assert.All(r.CriteriaList, Sub(c) Assert.Equal(r.ReportID, c.ReportID))
        Next
        ' A library type with no reports gives an empty list, not an exception.
        Assert.Empty(GetReports(RIA.LetterLibraryType.Scheduling))
    End Sub

    <Fact>
    Public Sub AnUnknownReportID_FailsBeforeAnyDocumentIsMade()
        Dim report As New ReportInfo With {.ReportID = "X999"}
        ' The report has an unknown ID, no criteria and no bus, and generation is expected to
        ' throw NullReferenceException.
        Assert.Throws(Of NullReferenceException)(Function() New ReportGeneratorActiveReports12().GenerateReport(report, Nothing, "", ReportDir))
    End Sub

    <Fact>
    Public Sub AGeneratedReport_ExportsToPdfAndExcel()
        Dim p = InsertProject(CT.LetterLibraryType.Budget)
        ' Fills the criteria as PrintReport does, but in place on the original collection and with
        ' an empty holder name.
        Dim report = GetReports(RIA.LetterLibraryType.Budget).Single(Function(r) r.ReportID = "T120")
        For Each c In report.CriteriaList
            c.UserValue = c.DefaultValue
        Next
        report.CriteriaList.Single(Function(c) c.ReportCriteriaID = "cidProjectID").UserValue = p.ProjectID.ToString
        report.CriteriaList.Single(Function(c) c.ReportCriteriaID = "cidLetterLibraryID").UserValue = p.Library.ToString
        Dim generated = New ReportGeneratorActiveReports12().GenerateReport(report, NewBus(), "", ReportDir)

        Dim pdf = New ReportExporter().Export(generated, "PDF")
        Assert.Equal(".pdf", pdf.FileExtension)
        Dim excel = New ReportExporter().Export(generated, "Excel")
        Assert.Equal(".xlsx", excel.FileExtension)
        ' LastRowNum is zero-based, hence the + 1, and GetRow returns Nothing for rows with no
        ' cells, hence the filter.
        Using workbook As New NPOI.XSSF.UserModel.XSSFWorkbook(New MemoryStream(excel.FileByteStream))
            Dim cells = Enumerable.Range(0, workbook.GetSheetAt(0).LastRowNum + 1).Select(Function(i) workbook.GetSheetAt(0).GetRow(i)).
                Where(Function(r) r IsNot Nothing).SelectMany(Function(r) r.Cells).Select(Function(c) c.ToString).ToList
            Assert.Contains("Letter 100", cells)
            ' The sum is looked for as the text "95" in a cell.
            Assert.Contains("95", cells)
        End Using
        ' An export format name outside the supported ones throws ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() New ReportExporter().Export(generated, "Word"))
    End Sub

End Class
