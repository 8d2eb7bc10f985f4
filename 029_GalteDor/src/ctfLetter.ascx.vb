' Lets a user browse, edit, delete, export and import the letter rows of a production library,
' with the set of libraries limited to the library type in PriParams. The dropdown lists the
' libraries of that type, and its selection decides which rows the grid shows. Edit and Add hand a
' parameter object to the edit page. Export writes the rows to an .xls workbook in the server temp
' directory and sends it to the user. Import replaces every row of the library with the rows of a
' workbook. Export and import share PriParams.ExportFilename: any non-empty value found by
' FillInformation is imported and then cleared, so export must clear it before the next fill.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports GalteDor.Admin.clsUIParameters
Imports GalteDor.Admin.SBWebYleTyypit
Imports selranix.common
Imports talnotec.Common.Bus
Imports System.Data.Objects.SqlClient
Imports GalteDor.Admin
Imports Infragistics.Documents.Excel
Imports System.Drawing
Imports GalteDor.Resources

Public Class ctfLetter
    Inherits SBUserControlWithParam(Of clsUIProductionLetter)


    ''' <summary>
    ''' Per-instance cache filled by the first GetExportLetters call. Later calls on the same
    ''' instance return this list whatever library ID they pass.
    ''' </summary>
    Private _letters As List(Of ExportedLetter) = Nothing

#Region "sub commonly needed member functions"


#End Region

    Private Enum pniSarake
        eniCode = 0
        eniDefinition = 1
        eniUnit = 2
        eniButtons = 3
    End Enum

#Region "Page_Load"
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter)

        lblMessage.Visible = False
        If Not Page.IsPostBack Then
            ' The heading, help and subheading texts depend on the library type. A type not listed
            ' here leaves the labels as they are.
            Select Case PriParams.ProductionLibraryType
                Case Admin.clsBtyypit.LetterLibraryType.Scheduling
                    lblHeading2.Text = Me.GetLocalResourceObject("VIE00004").ToString
                    lblHelp.Text = Me.GetLocalResourceObject("VIE00007").ToString
                    lblValiOtsikko.Text = Me.GetLocalResourceObject("VIE00012").ToString
                Case Admin.clsBtyypit.LetterLibraryType.Procurement
                    lblHeading2.Text = Me.GetLocalResourceObject("VIE00005").ToString
                    lblHelp.Text = Me.GetLocalResourceObject("VIE00008").ToString
                    lblValiOtsikko.Text = Me.GetLocalResourceObject("VIE00013").ToString
                Case Admin.clsBtyypit.LetterLibraryType.Budget
                    lblHeading2.Text = Me.GetLocalResourceObject("VIE00006").ToString
                    lblHelp.Text = Me.GetLocalResourceObject("VIE00009").ToString
                    lblValiOtsikko.Text = Me.GetLocalResourceObject("VIE00014").ToString
            End Select

            ' Only the first load fills the dropdown. Postbacks keep its items and refresh just
            ' the grid through the handlers below.
            Dim lResult As SBFunctionErrorResult = FillInformation(True)

            ' A finished import also comes back as an error result carrying the VIE00017 text, so
            ' it is shown through the same display call.
            If lResult.HasError Then
                proApp.UIS.puMainForm.VirheNayta(lResult.SBErr)
            End If

        End If

        lblMessage.Visible = False

    End Sub

#End Region

#Region "National Font information handling"


    ''' <summary>
    ''' Runs any pending import first, then optionally rebuilds the library dropdown, then binds the
    ''' grid to the selected library's rows. Pass True only when the dropdown is empty. Passing True
    ''' again would add a second header item and a second copy of every library. Every failure,
    ''' including import failures, is returned in the result rather than thrown.
    ''' </summary>
    Private Function FillInformation(ByVal vFillCombo As Boolean) As SBFunctionErrorResult
        Dim lResult As New SBFunctionErrorResult

        Try

            ' A non-empty ExportFilename is taken as a workbook to import into
            ' PriParams.SelectedProductionLibraryID. The import runs before the dropdown is
            ' filled, so it cannot rely on the dropdown's selection.
            If Not String.IsNullOrEmpty(PriParams.ExportFilename) Then
                Try
                    Dim lImportResult As SBFunctionErrorResult = ImportLibraryFromExcelFile(PriParams.ExportFilename)
                    If lImportResult.HasError Then
                        lResult.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00018").ToString.Replace("<1>", lImportResult.SBErr.ErrorText))
                    Else
                        lResult.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00017").ToString)
                    End If
                Catch ex As Exception
                    ' Exceptions the importer lets through are also caught here, such as the
                    ' InvalidOperationException thrown by Letters for a sheet without the expected
                    ' header. They are reported with the same VIE00018 text as a returned error.
                    lResult.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00018").ToString.Replace("<1>", ex.Message))

                Finally

                    ' Cleared in Finally so a file is imported at most once, whether the import
                    ' worked or failed.
                    PriParams.ExportFilename = String.Empty

                End Try
            End If

            Using lEntity As New selranix.common.ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                If vFillCombo Then

                    Dim lHeaderText As String = ""
                    Select Case PriParams.ProductionLibraryType
                        Case Admin.clsBtyypit.LetterLibraryType.Scheduling
                            lHeaderText = Me.GetLocalResourceObject("VIE00003").ToString
                        Case Admin.clsBtyypit.LetterLibraryType.Procurement
                            lHeaderText = Me.GetLocalResourceObject("VIE00010").ToString
                        Case Admin.clsBtyypit.LetterLibraryType.Budget
                            lHeaderText = Me.GetLocalResourceObject("VIE00011").ToString
                    End Select

                    ' The header item uses the value "-1", which ReturnSelectedLibraryID treats as
                    ' no library chosen.
                    SBWEBUICombo.LisaaTietueComboon(ddlLibrary, lHeaderText, "-1", -1)

                    Dim lTulos = From yl In lEntity.YleLitteranimikkeisto
                                 Where yl.NimikkeistoTyyppi = PriParams.ProductionLibraryType
                                 Order By yl.YleNimikkeisto_ID, yl.NimikkeistoTyyppi, yl.Oletus, yl.Selite

                    For Each rivi In lTulos

                        ' For example, a library with YleNimikkeisto_ID "100" and Selite "Main" is
                        ' shown as "100 > Main". Its row ID is the item value.
                        Dim lText As String = String.Format("{0} > {1}", rivi.YleNimikkeisto_ID, rivi.Selite)
                        SBWEBUICombo.LisaaTietueComboon(ddlLibrary, lText, SBFormat.BusToUi_Int(rivi.ID), -1)

                    Next

                    ' Index 0 is the header item, so the list starts with no library selected
                    ' unless PriParams names one found in the list.
                    Dim lLibraryIndex As Integer = 0
                    If PriParams.SelectedProductionLibraryID.HasValue Then

                        lLibraryIndex = SBWEBUICombo.EtsiComboValue(ddlLibrary, SBFormat.BusToUi_Int(PriParams.SelectedProductionLibraryID.Value))

                    End If
                    ddlLibrary.SelectedIndex = lLibraryIndex

                End If

                Dim lLibraryID As Nullable(Of Integer) = ReturnSelectedLibraryID()

                ' With no library selected, the grid is not rebound.
                If lLibraryID.HasValue Then

                    Dim lTulos = From l In lEntity.YleLitterarivi
                                 Where (l.YleLitteranimikkeisto_ID) = lLibraryID
                                 Order By l.Tunnus, l.Selite
                                 Select New GridDataItem With {.ID = l.ID, .Tunnus = l.Tunnus, .Selite = l.Selite, .Yksikko = l.Yksikko}

                    dgLetter.DataSource = lTulos
                    dgLetter.DataBind()

                End If


            End Using


        Catch ex As Exception

            lResult.SBErr.SetError(ex)

        End Try

        Return lResult

    End Function

    ''' <summary>
    ''' Returns the row ID of the chosen library, or Nothing when nothing is selected or the "-1"
    ''' header item is selected. Edit, Add, import launch and export all rely on this check.
    ''' </summary>
    Private Function ReturnSelectedLibraryID() As Nullable(Of Integer)

        If ddlLibrary.SelectedIndex <> -1 AndAlso ddlLibrary.SelectedValue <> "-1" Then
            Return SBFormat.UiToBus_Int(ddlLibrary.SelectedValue)
        Else
            Return Nothing
        End If

    End Function

#End Region

    ''' <summary>
    ''' Maps a button type to its image path, ignoring case; for example "DataGridDelete" gives the
    ''' delete image. Any other value returns the empty string set by the assignment to the function
    ''' name.
    ''' </summary>
    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String

        GridGetImageURL = ""

        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                Return proApp.UIS.puImagePath.ImageButtonDelete()
            Case "DATAGRIDEDIT"
                Return proApp.UIS.puImagePath.ImageButtonEdit()
        End Select

    End Function

    ''' <summary>
    ''' Row shape bound to dgLetter. The ID holds the letter row's key.
    ''' </summary>
    Public Class GridDataItem
        Public Property ID As Integer
        Public Property Tunnus As String
        Public Property Selite As String
        Public Property Yksikko As String
    End Class

    Private Sub dgLetter_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgLetter.ItemCreated
        ' DataItem is only set while the grid is being data-bound. This check skips header and
        ' footer items (ItemIndex -1) and items created without binding.
        If e.Item.ItemIndex > -1 AndAlso Not IsNothing(e.Item.DataItem) Then

            Dim btnDelete As ImageButton = CType(e.Item.FindControl("imgDelete"), ImageButton)

            Dim lDataitem As GridDataItem = CType(e.Item.DataItem, GridDataItem)
            Dim lmessage As String

            ' VIE00001 is formatted with code, description and unit, then passed through
            ' YleRemoveForbiddenScriptMarks because it goes inside a quoted JavaScript string.
            ' When the user cancels the confirm dialog, the onclick returns false and no delete
            ' postback is sent.
            lmessage = GalteDor.Admin.SBWebYle.YleRemoveForbiddenScriptMarks(String.Format(Me.GetLocalResourceObject("VIE00001").ToString, lDataitem.Tunnus, lDataitem.Selite, lDataitem.Yksikko))
            btnDelete.Attributes.Add("onclick", "return confirm('" & lmessage & "');")

        End If
    End Sub

    Private Sub dgLetter_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgLetter.ItemCommand
        If e.Item.ItemIndex <> -1 Then
            ' The row ID comes from the grid's DataKeys at the clicked item's index, not from the
            ' rendered cells.
            Dim lID As Integer = SBFormat.RecoToBus_Int(dgLetter.DataKeys(e.Item.ItemIndex))

            Select Case e.CommandName
                Case "Edit"
                    Dim lLibraryID As Nullable(Of Integer) = ReturnSelectedLibraryID()
                    ' Edit needs a selected library, because the edit page receives the library
                    ' ID. Delete works without one.
                    If lLibraryID.HasValue Then
                        Edit(lID, lLibraryID.Value)
                    Else
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00002").ToString)
                    End If

                Case "Delete"
                    Dim resultD As SBFunctionErrorResult = Delete(lID)

                    If resultD.HasError Then
                        proApp.UIS.puMainForm.VirheNayta(resultD.SBErr)
                    End If
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Fills the edit parameters in update mode with the letter ID and library, registers them
    ''' under the YleLetter page code, and only then loads the edit page, which reads them.
    ''' </summary>
    Private Sub Edit(ByVal vID As Integer, ByVal vLibraryID As Integer)
        Dim tsParametrit As New clsUIEditProductionLetter

        tsParametrit.ProductionLibraryType = PriParams.ProductionLibraryType
        tsParametrit.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        tsParametrit.EditNumericID = vID

        tsParametrit.ProductionLibraryID = vLibraryID

        proApp.UIS.puCTFParameters.ParametriSivuAseta(tcmPageCode.YleLetter, tsParametrit, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLetter)
    End Sub
    ''' <summary>
    ''' Same as Edit, but in insert mode and with no letter ID.
    ''' </summary>
    Private Sub Add(ByVal vLibraryID As Integer)
        Dim tsParametrit As New clsUIEditProductionLetter

        tsParametrit.ProductionLibraryType = PriParams.ProductionLibraryType
        tsParametrit.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

        tsParametrit.ProductionLibraryID = vLibraryID

        proApp.UIS.puCTFParameters.ParametriSivuAseta(tcmPageCode.YleLetter, tsParametrit, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLetter)
    End Sub
    ''' <summary>
    ''' Opens a connection, deletes the letter, and refreshes the grid. Each step runs only when the
    ''' previous one reported no error. The refresh passes False, so the dropdown's items and
    ''' selection stay as they are.
    ''' </summary>
    Private Function Delete(ByVal vID As Integer) As SBFunctionErrorResult
        Dim lResult As New SBFunctionErrorResult

        Using lConnection As New SqlConnection()

            talnotec.db.SBDB.OpenConnection(lConnection, proApp.DB.ConnectionString).HasError(lResult.SBErr)
            If Not lResult.HasError Then
                clsBProduction.DeleteYleLetter(vID, lConnection).HasError(lResult.SBErr)
            End If

            If Not lResult.HasError Then
                FillInformation(False).HasError(lResult.SBErr)
            End If
        End Using

        Return lResult
    End Function

    Private Sub lnbAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAdd.Click

        Dim lLibraryID As Nullable(Of Integer) = ReturnSelectedLibraryID()
        If lLibraryID.HasValue Then
            Add(lLibraryID.Value)
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00002").ToString)
        End If

    End Sub

    ''' <summary>
    ''' Only opens the file-selection page, passing the library ID, type and the dropdown text as
    ''' its description. The file is not read here. FillInformation imports whatever
    ''' PriParams.ExportFilename holds on the next first load.
    ''' </summary>
    Private Sub LaunchSelectLetterExportFilePage()
        Dim lLibraryID As Nullable(Of Integer) = ReturnSelectedLibraryID()
        If lLibraryID.HasValue Then
            Dim lUIParams As New clsUISelectLetterExportFile With
                                 {
                                  .ProductionLibraryID = If(lLibraryID.HasValue, lLibraryID.GetValueOrDefault, Nothing),
                                  .ProductionLibraryType = PriParams.ProductionLibraryType,
                                  .ProductionLibraryDescription = ddlLibrary.SelectedItem.Text}

            proApp.UIS.puLoadPage.SelectLetterExportFilePageLataa(Me, lUIParams)

        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999999, Resource.VIE00345)
        End If

    End Sub

    Protected Sub lnbImport_Click(sender As Object, e As EventArgs) Handles lnbImport.Click

        LaunchSelectLetterExportFilePage()

    End Sub


#Region "Excel-file handling"


    ''' <summary>
    ''' Export path used by lnbExport: returns early with VIE00345 when no library is selected, and
    ''' with the exception when the query fails. Otherwise it writes the rows to a new .xls file and
    ''' records its path in PriParams.ExportFilename for the caller.
    ''' </summary>
    Private Function ExportClassificationLibraryIntoExcelFile() As SBFunctionErrorResult

        Dim rResult As New SBFunctionErrorResult

        Dim lExcelFormat As WorkbookFormat = WorkbookFormat.Excel97To2003

        Dim lLibraryID As Nullable(Of Integer) = ReturnSelectedLibraryID()
        If Not lLibraryID.HasValue Then
            rResult.SBErr.SetError(-999997, Resource.VIE00345)

            Return rResult
        End If

        Dim lLetters As List(Of ExportedLetter)
        Try
            lLetters = GetExportLetters(lLibraryID.Value)
        Catch ex As Exception
            rResult.SBErr.SetError(ex)
            Return rResult
        End Try
        ' The file name is the current tick count plus ".xls", so each export gets its own file in
        ' the server temp directory. The .xls extension matches the Excel97To2003 format.
        Dim lExportedFilename As String = proApp.PhysicalServerTempDir(Nothing) & Now.Ticks & ".xls"

        ' Copies only code, name and unit. Id is left at 0, because the workbook has no ID column.
        lLetters =
       (From e In lLetters
        Select
            New ExportedLetter With
           {.Code = e.Code,
           .Name = e.Name,
           .Unit = e.Unit}).ToList

        Dim lExportModel As New LibraryExcelExportingModel(lExcelFormat)
        lExportModel.PopulateExcelWorkbook(lLetters)

        Try
            ' ExportFilename is set only after a successful save, so a failed save never leaves a
            ' path behind.
            lExportModel.ExcelWorkbook.Save(lExportedFilename)

            PriParams.ExportFilename = lExportedFilename

        Catch ex As Exception
            proApp.ERR.AsetaVirhe(-999997, ex.Message)
            rResult.SBErr.SetError(ex)

        End Try

        Return rResult

    End Function


    Protected Sub lnbExport_Click(sender As Object, e As EventArgs) Handles lnbExport.Click

        Dim rResult = ExportClassificationLibraryIntoExcelFile()
        If Not rResult.HasError Then
            ' The path is cleared before the download starts. Otherwise the next FillInformation
            ' call would import the file just exported.
            Dim lFilename As String = PriParams.ExportFilename
            PriParams.ExportFilename = String.Empty
            clsFile.LataaTiedostoKayttajalle(Me, lFilename)

        Else
            proApp.UIS.puMainForm.VirheNayta(rResult.SBErr)

        End If


    End Sub

#End Region

    ''' <summary>
    ''' Rebinds only the grid for the new selection. The dropdown items are kept.
    ''' </summary>
    Private Sub ddlLibrary_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlLibrary.SelectedIndexChanged

        Dim lresult As SBFunctionErrorResult = FillInformation(False)

        If lresult.HasError Then
            proApp.UIS.puMainForm.VirheNayta(lresult.SBErr)
        End If


    End Sub


    ''' <summary>
    ''' Loads ID, code, name and unit of every row in the library. Query errors are rethrown to the
    ''' caller. Both the exporters and the importer's delete step use this list.
    ''' </summary>
    Private Function GetExportLetters(productionLibraryID As Integer) As List(Of ExportedLetter)

        Try

            If _letters Is Nothing Then

                Using lEntity As New selranix.common.ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                    _letters = (From l In lEntity.YleLitterarivi
                                Where (l.YleLitteranimikkeisto_ID) = productionLibraryID
                                Select New ExportedLetter With
                                       {.Id = l.ID,
                                        .Code = l.Tunnus,
                                        .Name = l.Selite,
                                        .Unit = l.Yksikko
                                        }).ToList
                End Using
            End If

            Return _letters

        Catch ex As Exception
            ' Any query failure is passed on to the caller.
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Builds and saves the same workbook as ExportClassificationLibraryIntoExcelFile, but passes
    ''' the cached rows including Id. Errors inside the Try are logged through proApp.ERR and
    ''' returned with code -999997.
    ''' </summary>
    Private Function ExportLibraryIntoExcelFile() As SBFunctionErrorResult

        ' Building and exporting the library is done here. Now, there are few problems
        ' with the exported file:
        ' -Column widths are not always correct
        ' -First row format is not correct (it is defined here)
        ' -There are some problems with the Unicode characters.

        Dim rResult As New SBFunctionErrorResult

        Dim lExcelFormat As WorkbookFormat = WorkbookFormat.Excel97To2003

        Dim lLibraryID As Nullable(Of Integer) = ReturnSelectedLibraryID()
        If Not lLibraryID.HasValue Then
            proApp.ERR.AsetaVirhe(-999997, Resource.VIE00345)
            rResult.SBErr.SetError(New InvalidOperationException(proApp.ERR.Virheteksti))
        End If

        Try

            Dim lExportModel As New LibraryExcelExportingModel(lExcelFormat)

            Dim lLetters As List(Of ExportedLetter) = GetExportLetters(lLibraryID.Value)

            lExportModel.PopulateExcelWorkbook(lLetters)


            Dim lExportedFilename As String = proApp.PhysicalServerTempDir(Nothing) & Now.Ticks & ".xls"
            lExportModel.ExcelWorkbook.Save(lExportedFilename)

            PriParams.ExportFilename = lExportedFilename

        Catch ex As Exception
            proApp.ERR.AsetaVirhe(-999997, ex.Message)
            rResult.SBErr.SetError(-999997, ex.Message)

        End Try

        Return rResult

    End Function


    ''' <summary>
    ''' Replaces the rows of PriParams.SelectedProductionLibraryID with the rows of the given
    ''' workbook. Steps: load the file (VIE00414 on failure), read rows (VIE00415 when none), delete
    ''' every existing row, then insert every new row. Exceptions thrown by the Letters property are
    ''' not caught here.
    ''' </summary>
    Private Function ImportLibraryFromExcelFile(filename As String) As SBFunctionErrorResult

        Dim rResult As New SBFunctionErrorResult

        Dim lLibraryID As Nullable(Of Integer) = PriParams.SelectedProductionLibraryID
        If Not lLibraryID.HasValue Then
            proApp.ERR.AsetaVirhe(-999997, Resource.VIE00345)
            rResult.SBErr.SetError(New InvalidOperationException(proApp.ERR.Virheteksti))
            Return rResult
        End If

        Dim lExcelModel As LibraryExcelExportingModel

        Dim lLetters As List(Of ExportedLetter)

        Try
            lExcelModel = New LibraryExcelExportingModel(filename)

        Catch ex As Exception
            proApp.ERR.AsetaVirhe(-999997, SBWebLanguage.FormatLanguageString(Resource.VIE00414, "Nimikkeistön tuonti epäonnistui. Valittu Excel-tiedosto ei kelpaa. <1>", ex.Message, "", ""))
            rResult.SBErr.SetError(New InvalidOperationException(proApp.ERR.Virheteksti))
            Return rResult

        End Try

        lLetters = lExcelModel.Letters

        ' A sheet with the right header but an empty A2 gives zero rows, and the import stops
        ' before anything is deleted.
        If lLetters.Count = 0 Then
            proApp.ERR.AsetaVirhe(-999997, SBWebLanguage.FormatLanguageString(Resource.VIE00415, "Nimikkeistön tuonti epäonnistui. Excel-tiedoston muotoilu on väärä tai siitä ei löytynyt kunnollisia litteramäärittelyjä.", "", "", ""))
            rResult.SBErr.SetError(New InvalidOperationException(proApp.ERR.Virheteksti))
            Return rResult

        End If

        Using lConnection As New SqlConnection

            Dim lError As SBErr = Nothing
            Dim lErrorText As String = ""
            Dim lErrors As Boolean

            ' lErrors starts as the result of opening the connection. The delete and insert phases
            ' below both require it to be False.
            lErrors = talnotec.db.SBDB.OpenConnection(lConnection, proApp.DB.ConnectionString).HasError(lError)

            ' Delete old letters.

            If lErrors = False Then
                Dim lExportedLetters As List(Of ExportedLetter) = GetExportLetters(lLibraryID.Value)
                For Each Letter In lExportedLetters
                    ' The loop keeps going after a failed delete, so every row is tried. lError is
                    ' reset after each failure, so only the last failure's text ends up in the
                    ' message.
                    If clsBProduction.DeleteYleLetter(Letter.Id, lConnection).HasError(lError) Then
                        If lError IsNot Nothing Then lErrorText = lError.ErrorText
                        lError = Nothing
                        lErrors = True

                    End If
                Next
                ' If any old row could not be deleted, no new rows are inserted.
                If lErrors Then
                    proApp.ERR.AsetaVirhe(-999997, SBWebLanguage.FormatLanguageString(Resource.VIE00416, "Nimikkeistön tuonti epäonnistui. Nimikkeistön kaikkia vanhoja litteroita ei voitu poistaa.<1>", lErrorText, "", ""))
                    rResult.SBErr.SetError(New InvalidOperationException(proApp.ERR.Virheteksti))
                End If

            End If


            ' Add new letters.

            If Not lErrors Then
                For Each letter As ExportedLetter In lLetters
                    ' Inserts use the library ID and the code, name and unit read from the sheet.
                    ' The Id of Excel rows is unused. As with deletes, later rows are still tried
                    ' after a failure.
                    If clsBProduction.InsertYleLetter(lLibraryID.Value, letter.Code, letter.Name, letter.Unit, lConnection).HasError(lError) Then
                        If lError IsNot Nothing Then lErrorText = lError.ErrorText
                        lError = Nothing
                        lErrors = True

                    End If
                Next
                If lErrors Then
                    proApp.ERR.AsetaVirhe(-999997, SBWebLanguage.FormatLanguageString(Resource.VIE00417, "Nimikkeistön tuonti epäonnistui. Kaikkia uusia litteroita ei voitu lisätä.<1>", lErrorText, "", ""))
                    rResult.SBErr.SetError(New InvalidOperationException(proApp.ERR.Virheteksti))

                End If

            End If

        End Using

        Return rResult

    End Function

    ''' <summary>
    ''' Wraps an Infragistics workbook for both directions. The export writes a header row of Code,
    ''' Name and Unit, and import requires those same header texts. This lets an exported file be
    ''' imported back.
    ''' </summary>
    Public Class LibraryExcelExportingModel

        Private Const CodeHeader As String = "Code"
        Private Const NameHeader As String = "Name"
        Private Const UnitHeader As String = "Unit"

        Private _ExcelWorkbook As Workbook

        Public Sub New()
            ' Default constructor
            _ExcelWorkbook = New Workbook
        End Sub

        ''' <summary>
        ''' Workbook.Load throws for an unreadable file. ImportLibraryFromExcelFile catches this and
        ''' reports VIE00414.
        ''' </summary>
        Public Sub New(excelFilename As String)
            _ExcelWorkbook = Workbook.Load(excelFilename)
        End Sub

        Public Sub New(exportFormat As WorkbookFormat)
            _ExcelWorkbook = New Workbook(exportFormat)
        End Sub

        Public ReadOnly Property ExcelWorkbook As Workbook
            Get
                Return _ExcelWorkbook
            End Get
        End Property


        ' Letters in the excel-workbook.
        Public ReadOnly Property Letters As List(Of ExportedLetter)
            Get
                Dim rList As New List(Of ExportedLetter)

                Dim lWorkSheet = ExcelWorkbook.Worksheets.FirstOrDefault()

                If Not lWorkSheet Is Nothing AndAlso
                   lWorkSheet.Rows(0).Cells(0).Value.ToString() = CodeHeader AndAlso
                   lWorkSheet.Rows(0).Cells(1).Value.ToString() = NameHeader AndAlso
                   lWorkSheet.Rows(0).Cells(2).Value.ToString() = UnitHeader Then

                    ' Data rows run from row 1 up to row 2000, stopping at the first row whose
                    ' column A is empty. For example, a header plus three rows and an empty A5
                    ' gives three letters. Rows past 2000 are not read.
                    For lRow As Integer = 1 To 2000
                        If lWorkSheet.Rows(lRow).Cells(0).Value Is Nothing Then
                            Exit For
                        End If
                        ' Code uses ToString because the check above ensures it is not Nothing.
                        ' Name and Unit use Convert.ToString, so an empty cell becomes an empty
                        ' string.
                        Dim letter As New ExportedLetter With
                        {
                         .Code = lWorkSheet.Rows(lRow).Cells(0).Value.ToString(),
                         .Name = Convert.ToString(lWorkSheet.Rows(lRow).Cells(1).Value),
                         .Unit = Convert.ToString(lWorkSheet.Rows(lRow).Cells(2).Value)
                        }
                        rList.Add(letter)

                    Next

                Else
                    Throw New InvalidOperationException(Resource.VIE00419)

                End If

                Return rList
            End Get
        End Property

        ''' <summary>
        ''' Adds a new sheet to the workbook on each call. It styles A1:C1 gray with white text,
        ''' writes the three headers, and writes one row per letter from row 1 in list order. The
        ''' header texts must stay in step with the Letters check.
        ''' </summary>
        Public Sub PopulateExcelWorkbook(data As List(Of ExportedLetter))

            Dim lWorkSheet As Worksheet = ExcelWorkbook.Worksheets.Add("WorkSheet1")

            For Each lfirstCell In lWorkSheet.GetRegion("A1:C1")
                lfirstCell.CellFormat.Fill =
                    CellFill.CreateSolidFill(Color.Gray)
                lfirstCell.CellFormat.Font.ColorInfo =
                    New WorkbookColorInfo(Color.White)

            Next

            lWorkSheet.Rows(0).Cells(0).Value = CodeHeader
            lWorkSheet.Rows(0).Cells(1).Value = NameHeader
            lWorkSheet.Rows(0).Cells(2).Value = UnitHeader

            ' Manually setting the columns
            lWorkSheet.Columns(0).Width = 3000
            lWorkSheet.Columns(1).Width = 7100
            lWorkSheet.Columns(2).Width = 3000

            Dim lRowID As Integer = 1
            For Each Letter As ExportedLetter In data

                lWorkSheet.Rows(lRowID).Cells(0).Value = Letter.Code
                lWorkSheet.Rows(lRowID).Cells(1).Value = Letter.Name
                lWorkSheet.Rows(lRowID).Cells(2).Value = Letter.Unit

                lRowID += 1

            Next

        End Sub

    End Class

    ''' <summary>
    ''' Transfer object for both Excel directions. Id is set only when the row comes from the
    ''' database.
    ''' </summary>
    Public Class ExportedLetter
        Friend Id As Integer
        Friend Code As String
        Friend Name As String
        Friend Unit As String

    End Class


End Class
