' Provides an editor for the rows of one production rule and keeps the working rows in a
' session-held typed DataTable between postbacks. Page_Load loads the parameters, then
' FillInformation builds the heading, the letter dropdown and the grid. The add, insert, up and
' down handlers change only that session table and rebind the grid after each change. Row order
' comes from the fractional JarjestysNro value, so new and moved rows take the midpoint between
' their neighbours. Save sends the pending Added, Modified and Deleted rows to the database in one
' transaction and then accepts them in the session table.
Imports Infragistics.WebUI.UltraWebGrid
Imports talnotec.Common.Bus
Imports selranix.common.Bus
Imports talnotec.Common.tui
Imports talnotec.Common.Util
Imports talnotec.db
Imports selranix.common

Public Class ctfRuleRows
    Inherits SBUserControlWithParam(Of Admin.clsUIParameters.clsUIProductionRuleRows)

    ''' <summary>
    ''' Grid column keys. Each value must equal the Key of a WebDataGrid1 column, because
    ''' LocalizeGrid, FillInformation and the row selection look columns up by these strings.
    ''' </summary>
    Private Class ColumnKeyConst
        Friend Const STR_RakenneLuokka = "RakenneLuokka"
        Friend Const STR_RakenneKoodi = "RakenneKoodi"
        Friend Const STR_Luokka = "Luokka"
        Friend Const STR_Koodi = "Koodi"
        Friend Const STR_Erittelykoodi = "Erittelykoodi"
        Friend Const STR_Panoslaji = "Panoslaji"
        Friend Const STR_Panosalaryhma = "Panosalaryhma"
        Friend Const STR_Panos = "Panos"
        Friend Const STR_Littera = "Littera"
        Friend Const STR_Summaus = "Summaus"
    End Class

    ''' <summary>
    ''' LoadParameters must run first, because FillInformation reads priParams.RuleID and
    ''' priParams.ProductionLibraryType. A load error is shown, but the rest of the page setup still
    ''' runs.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleRows)

        Dim voFillError As SBFunctionErrorResult = FillInformation(False)

        If voFillError.HasError Then
            UIS.puMainForm.VirheNayta(voFillError.SBErr)
        End If

        If Not IsPostBack Then
            LocalizeGrid()
        End If

        ' Runs on every request, so the confirm function is registered on postbacks as well as on
        ' the first load.
        CreateExitConfirmJavaScript()

    End Sub

    ''' <summary>
    ''' Registers a client function AdminConfirmExit that shows a localized confirm dialog and
    ''' returns the user's choice. The resource text is placed inside a single-quoted JavaScript
    ''' literal without escaping, so that text must not contain a single quote.
    ''' </summary>
    Private Sub CreateExitConfirmJavaScript()

        Dim voSB As New Text.StringBuilder

        voSB.Append("<script>")
        voSB.AppendLine("function AdminConfirmExit()")
        voSB.AppendLine("{")
        voSB.AppendLine("return confirm('" & Me.GetLocalResourceObject("VIE00002").ToString & "');")
        voSB.AppendLine("} ")
        voSB.Append("</script>")

        ' RegisterClientScriptBlock emits a block only once per type and key, so repeated calls in
        ' one request do not duplicate the function.
        Page.ClientScript.RegisterClientScriptBlock(Me.GetType, "CanSetEnabledTrue", voSB.ToString)

        voSB = Nothing

    End Sub

    ''' <summary>
    ''' Replaces the header text of each bound column with a local resource string. It runs only on
    ''' the first request, and postbacks keep the headers the grid already has.
    ''' </summary>
    Private Sub LocalizeGrid()

        Dim voHDR As Infragistics.Web.UI.GridControls.GridField = Nothing

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_RakenneLuokka)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGBeClass").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_RakenneKoodi)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGBeCode").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Luokka)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGCoClass").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Koodi)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGCoCode").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Erittelykoodi)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGGroup").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Panoslaji)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGRC").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Panosalaryhma)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGResourceGroup").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Panos)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGResourceNumber").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Littera)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGLetter").ToString

        voHDR = Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, ColumnKeyConst.STR_Summaus)
        voHDR.Header.Text = Me.GetLocalResourceObject("DBGSum").ToString

    End Sub

    'FillInformation does following things:
    ' 1. Creates DropDownProvider contents, only first time
    ' 2. Changes Page texts based on parameters
    ' 3. Creates DataGrid FROM DB data, only first time
    ' 4. Stores Datatable into session to support deletings etc. on it
    Private Function FillInformation(ByVal vForceUpdate As Boolean) As SBFunctionErrorResult

        ' Every failure is collected into this result rather than thrown. Page_Load decides how to
        ' show it.
        Dim voERR As New SBFunctionErrorResult

        Dim voStrHeading As String

        ' Stays False unless the Panosluettelo library type matches. In that case the three input
        ' columns (Panos, Panosalaryhma, Panoslaji) are hidden.
        Dim vbProductionRuleAndLetterRowSameLibrary As Boolean

        If Not IsPostBack Then

            Try

                Using voEntities As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                    ' Joins the rule to its letter library to get the library id and both
                    ' descriptions. FirstOrDefault yields Nothing when no rule has
                    ' priParams.RuleID.
                    Dim voQueryRule = (From rule In voEntities.YleSaannosto _
                                         Join yl In voEntities.YleLitteranimikkeisto _
                                         On _
                                         rule.YleLitteranimikkeisto_ID _
                                         Equals _
                                         yl.ID _
                                         Where _
                                         rule.ID = priParams.RuleID _
                                         Select _
                                         YleNimikkeisto_ID = yl.YleNimikkeisto_ID _
                                         , YleLitteraNimikkeisto_ID = yl.ID _
                                         , LetterLibraryDefinition = yl.Selite _
                                         , RuleDefinition = rule.Selite _
                                         ).FirstOrDefault

                    If Not IsNothing(voQueryRule) Then
                        ' Builds a breadcrumb heading "library id > letter library text > rule
                        ' text", which the library-type resource string below then wraps.
                        voStrHeading = String.Format("{0} > {1} > {2}", voQueryRule.YleNimikkeisto_ID, voQueryRule.LetterLibraryDefinition, voQueryRule.RuleDefinition)
                    Else
                        ' When no rule matches, saving is disabled and an error is written, but
                        ' the grid below is still loaded for the same RuleID.
                        voStrHeading = "?"
                        cmdSave.Enabled = False
                        UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00005").ToString)
                    End If

                    ' A library type that matches none of these cases leaves lblHeading2 unchanged
                    ' and the columns visible.
                    Select Case priParams.ProductionLibraryType

                        Case selranix.common.Bus.clsTuoset.PRODUCTIONLibrary.eniPanosluettelo
                            lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00009").ToString, voStrHeading)
                            vbProductionRuleAndLetterRowSameLibrary = True

                        Case selranix.common.Bus.clsTuoset.PRODUCTIONLibrary.eniPanossaannos
                            lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00010").ToString, voStrHeading)
                            vbProductionRuleAndLetterRowSameLibrary = False

                        Case selranix.common.Bus.clsTuoset.PRODUCTIONLibrary.eniPanoskirjasto
                            lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00011").ToString, voStrHeading)
                            vbProductionRuleAndLetterRowSameLibrary = False

                    End Select

                    'Set if pano - info is enabled or not
                    WebDataGrid1.Columns.FromKey(ColumnKeyConst.STR_Panos).Hidden = vbProductionRuleAndLetterRowSameLibrary
                    WebDataGrid1.Columns.FromKey(ColumnKeyConst.STR_Panosalaryhma).Hidden = vbProductionRuleAndLetterRowSameLibrary
                    WebDataGrid1.Columns.FromKey(ColumnKeyConst.STR_Panoslaji).Hidden = vbProductionRuleAndLetterRowSameLibrary

                    ' The dropdown can only be filled when the rule was found, because its rows
                    ' are filtered by the rule's letter library id.
                    If Not IsNothing(voQueryRule) Then
                    ' Letter rows are sorted by code, and each item shows the code followed by its
                    ' description (for example a code "A1" with text "Walls" shows "A1 Walls").
                    ' The stored value is the code alone.
                    Dim voqueryLetterRow = (From l In voEntities.YleLitterarivi Where _
                                                                  l.YleLitteranimikkeisto_ID _
                                                                  =  _
                                                                  voQueryRule.YleLitteraNimikkeisto_ID _
                                                                  Order By _
                                                                  l.Tunnus) _
                                                                  .Select(Function(l) New With {.Code = l.Tunnus, .DisplayText = l.Tunnus + " " + l.Selite}).ToList

                    ' The dropdown is the editor provider for the Littera column, so the grid's
                    ' Littera cells hold a Tunnus code.
                    CType(editLitteraDropdown.EditorControl, Infragistics.Web.UI.ListControls.WebDropDown).ValueField = "Code"
                    CType(editLitteraDropdown.EditorControl, Infragistics.Web.UI.ListControls.WebDropDown).TextField = "DisplayText"
                    CType(editLitteraDropdown.EditorControl, Infragistics.Web.UI.ListControls.WebDropDown).DataSource = voqueryLetterRow
                    CType(editLitteraDropdown.EditorControl, Infragistics.Web.UI.ListControls.WebDropDown).DataBind()
                    End If

                End Using

            Catch ex As Exception
                ' Any exception from the entity query or the dropdown binding is recorded here.
                ' Grid loading below still runs.
                voERR.SBErr.SetError(ex)
            End Try

        End If

        ' Reloads from the database on the first request, when forced, or when the session holds
        ' no table. Otherwise the session table is rebound, so unsaved adds, edits and deletes
        ' survive the postback.
        If Not IsPostBack OrElse vForceUpdate OrElse IsNothing(Session("ruledata")) Then

            Using voDBC As New SqlClient.SqlConnection

                ' HasError copies an open failure into voERR. When that happens the grid is left
                ' unbound for this request.
                SBDB.OpenConnection(voDBC, proApp.DB.ConnectionString).HasError(voERR.SBErr)

                If Not voERR.HasError Then

                    Dim voFUNoof As SBFunctionResult(Of selranix.common.dsYle.YleSaannostoriviDataTable) = clsBYle.ReturnYleSaannostoRiviDT(priParams.RuleID, voDBC)

                    If Not voFUNoof.HasError(voERR.SBErr) Then

                        Dim voDT As dsYle.YleSaannostoriviDataTable = voFUNoof.ReturnValue

                        ' The grid binds to the table's default view, so this sort makes the grid
                        ' row order follow JarjestysNro. AddRow and ReturnMoveRowNewOrder rely on
                        ' that, because they read neighbouring grid rows as neighbouring order
                        ' values.
                        voDT.DefaultView.Sort = "JarjestysNro"

                        'Set in session so deletings etc. handled
                        SetDT(voDT)

                        'Databind
                        WebDataGrid1.DataKeyFields = "ID"
                        WebDataGrid1.DataSource = voDT
                        WebDataGrid1.DataBind()

                    End If

                End If

            End Using

        Else

            ' Rebinding on every postback gives the grid rows whose DataItem is a DataRowView of
            ' the session table. AddRow and MoveRow edit those rows directly.
            Dim voDT As dsYle.YleSaannostoriviDataTable = GetDT()

            WebDataGrid1.DataKeyFields = "ID"
            WebDataGrid1.DataSource = voDT
            WebDataGrid1.DataBind()

        End If

        Return voERR

    End Function

    ''' <summary>
    ''' Maps a button type name, compared without regard to case, to the configured image path. Any
    ''' other name returns an empty string.
    ''' </summary>
    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String

        Dim voREt As String = ""

        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                voREt = UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                voREt = UIS.puImagePath.ImageButtonEdit
        End Select

        Return voREt

    End Function

    Private Sub lnbAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAdd.Click
        AddRow(False)
    End Sub

    ''' <summary>
    ''' Adds a blank rule row to the session table. With vInsert True and a row selected, the new
    ''' row goes just above the selected row. Otherwise it goes after the last row. The grid is then
    ''' rebound and the new row is selected.
    ''' </summary>
    Private Sub AddRow(ByVal vInsert As Boolean)

        Dim voDT As dsYle.YleSaannostoriviDataTable = GetDT()

        ' Gives the new row an ID one above the largest ID in the session table, so grid lookups
        ' by key (DataKeyFields "ID") find exactly this row.
        Dim vnID As Integer = SBFormat.RecoToBus_Int(voDT.Compute("MAX(ID)", "")) + 1

        Dim vdJnro As Double

        If vInsert AndAlso WebDataGrid1.Behaviors.Selection.SelectedRows.Count > 0 AndAlso Not IsNothing(WebDataGrid1.Behaviors.Selection.SelectedRows(0)) Then

            Dim voGRow As Infragistics.Web.UI.GridControls.GridRecord = WebDataGrid1.Behaviors.Selection.SelectedRows(0)

            Dim vdOLD_Order As Double = SBFormat.RecoToBus_Dbl(CType(CType(voGRow, Infragistics.Web.UI.GridControls.ControlDataRecord).DataItem, DataRowView).Item("JarjestysNro"))

            Dim vdOLDPrev_Order As Double

            'Calculate previous rows order no -1 if first
            If CType(voGRow, Infragistics.Web.UI.GridControls.ControlDataRecord).Index <> 0 Then

                ' The DataItem of the grid row just above gives the lower bound for the new order
                ' value.
                vdOLDPrev_Order = SBFormat.RecoToBus_Dbl(CType(CType(WebDataGrid1.Rows(CType(voGRow, Infragistics.Web.UI.GridControls.ControlDataRecord).Index - 1), Infragistics.Web.UI.GridControls.ControlDataRecord).DataItem, DataRowView).Item("JarjestysNro"))

            Else

                'in first row always zero
                vdOLDPrev_Order = 0

            End If

            ' Midpoint between the two neighbours. For example, if the selected row has 200 and
            ' the row above has 100, the new row gets 150. If the selected first row has 100, it
            ' gets 50.
            vdJnro = (vdOLDPrev_Order + vdOLD_Order) / 2

        Else

            ' Appends after the current maximum with a gap of 100, for example 300 becomes 400.
            ' That gap leaves room for later midpoint inserts.
            vdJnro = SBFormat.RecoToBus_Dbl(voDT.Compute("MAX(JarjestysNro)", "")) + 100

        End If

        ' The new row is in the Added state with empty text fields and False for the flag. Save
        ' will insert it, but CheckData rejects it unless at least one of the eight checked fields
        ' is filled.
        Dim voRow As dsYle.YleSaannostoriviRow = voDT.AddYleSaannostoriviRow(vnID, priParams.RuleID, "", "", "", "", "", "", "", False, vdJnro, "", "", "")

        'Clear data source so set will be rebind
        WebDataGrid1.ClearDataSource()

        WebDataGrid1.DataKeyFields = "ID"
        WebDataGrid1.DataSource = voDT
        WebDataGrid1.DataBind()

        ' FromKey works because DataKeyFields is ID and the table now holds the new row. The row
        ' is then selected and its first column cell is activated for editing.
        Dim voRecord As Infragistics.Web.UI.GridControls.GridRecord = WebDataGrid1.Rows.FromKey(voRow.ID)

        If Not IsNothing(voRecord) Then

            WebDataGrid1.Behaviors.Selection.SelectedRows.Add(voRecord)
            WebDataGrid1.Behaviors.Activation.ActiveCell = voRecord.Items.FindItemByKey(voDT.RakenneLuokkaColumn.ColumnName)

        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' Returns False at the first Added or Modified row whose eight structure, code and input
    ''' fields are all empty. It then shows one localized error, and Littera and Summaus are not
    ''' checked. Deleted rows are skipped, because their current values cannot be read.
    ''' </summary>
    Private Function CheckData(ByVal voChangesDT As selranix.common.dsYle.YleSaannostoriviDataTable) As Boolean

        Dim vbAllOK As Boolean = True

        For Each voRow As selranix.common.dsYle.YleSaannostoriviRow In voChangesDT

            If voRow.RowState = DataRowState.Added OrElse voRow.RowState = DataRowState.Modified Then

                If SBFormat.RecoToBus_S(voRow.Item("RakenneLuokka")) = "" AndAlso _
                   SBFormat.RecoToBus_S(voRow.Item("RakenneKoodi")) = "" AndAlso _
                   SBFormat.RecoToBus_S(voRow.Item("Luokka")) = "" AndAlso _
                   SBFormat.RecoToBus_S(voRow.Item("Koodi")) = "" AndAlso _
                   SBFormat.RecoToBus_S(voRow.Item("Erittelykoodi")) = "" AndAlso _
                   SBFormat.RecoToBus_S(voRow.Item("Panos")) = "" AndAlso _
                   SBFormat.RecoToBus_S(voRow.Item("Panosalaryhma")) = "" AndAlso _
                   SBFormat.RecoToBus_S(voRow.Item("Panoslaji")) = "" Then

                    vbAllOK = False
                    CtlSBErr1.Visible = True
                    CtlSBErr1.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00006").ToString)
                    Exit For

                End If

            End If

        Next

        Return vbAllOK

    End Function

    ''' <summary>
    ''' Writes the session table's pending changes in one transaction. If any write fails,
    ''' everything is rolled back and the session changes are kept for another try. After a
    ''' successful commit the session table accepts them.
    ''' </summary>
    Private Function Save() As SBFunctionErrorResult

        Dim voERR As New SBFunctionErrorResult

        Dim vbAllOK As Boolean = True

        Dim voDT As dsYle.YleSaannostoriviDataTable = GetDT()

        'Get changed datatable
        Dim voChangesDT As dsYle.YleSaannostoriviDataTable = voDT.GetChanges()

        'Only if something changed
        If Not IsNothing(voChangesDT) Then

            If CheckData(voChangesDT) Then

                Using voDBC As New SqlClient.SqlConnection

                    SBDB.OpenConnection(voDBC, proApp.DB.ConnectionString).HasError(voERR.SBErr)

                    If Not voERR.HasError Then

                        Dim voDBTrans As SqlClient.SqlTransaction = voDBC.BeginTransaction()

                        ' The loop stops at the first failing row, and the error left in voERR
                        ' then causes the rollback below.
                        For Each voRow As selranix.common.dsYle.YleSaannostoriviRow In voChangesDT

                            Select Case voRow.RowState

                                Case DataRowState.Added

                                    If clsBYle.InsertYleSaannostoRivi(voRow, voDBC, voDBTrans).HasError(voERR.SBErr) Then
                                        Exit For
                                    End If

                                Case DataRowState.Modified

                                    If clsBYle.UpdateYleSaannostoRivi(voRow, voDBC, voDBTrans).HasError(voERR.SBErr) Then
                                        Exit For
                                    End If

                                Case DataRowState.Deleted

                                    ' A deleted row only exposes its values through the Original
                                    ' version, so the database ID is read from there.
                                    If clsBYle.DeleteYleSaannostoRivi(SBFormat.RecoToBus_Int(voRow.Item("ID", DataRowVersion.Original)), voDBC, voDBTrans).HasError(voERR.SBErr) Then
                                        Exit For
                                    End If

                            End Select

                        Next

                        If Not voERR.HasError Then
                            voDBTrans.Commit()
                        Else
                            voDBTrans.Rollback()
                            vbAllOK = False
                            CtlSBErr1.Visible = True
                            CtlSBErr1.VirheNayta(voERR.SBErr)
                        End If

                    End If

                End Using

                If Not voERR.HasError Then
                    ' Clears the row states and removes the deleted rows from the session table,
                    ' so the next GetChanges does not send the same work again.
                    voDT.AcceptChanges()
                End If

            Else

                vbAllOK = False

            End If

        End If

        If vbAllOK AndAlso Not voERR.HasError Then
            CtlSBErr1.Visible = True
            ' Code -999996 is used with the success text, which includes the current time.
            CtlSBErr1.VirheKirjoita(-999996, String.Format(Me.GetLocalResourceObject("VIE00007").ToString, Now.ToString))
        End If

        Return voERR

    End Function

    ''' <summary>
    ''' The table lives in session under one fixed key, so every handler in this control shares the
    ''' same copy across postbacks.
    ''' </summary>
    Private Function GetDT() As selranix.common.dsYle.YleSaannostoriviDataTable
        Return Session("ruledata")
    End Function

    Private Sub SetDT(voDT As selranix.common.dsYle.YleSaannostoriviDataTable)
        Session("ruledata") = voDT
    End Sub

    Private Sub lnbInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbInsert.Click
        AddRow(True)
    End Sub

    Protected Sub lnbUp_Click(sender As Object, e As EventArgs) Handles lnbUp.Click
        MoveRow(True)
    End Sub

    Private Sub lnbDown_Click(sender As Object, e As EventArgs) Handles lnbDown.Click
        MoveRow(False)
    End Sub

    ''' <summary>
    ''' Computes the JarjestysNro that moves the selected grid row one place up or down by taking
    ''' the midpoint of the two order values it must land between. Returns -1 when the row is
    ''' already at that end.
    ''' </summary>
    Private Function ReturnMoveRowNewOrder(ByVal vUp As Boolean, ByVal vSelectedRowIndex As Integer) As Double

        Dim vdReturn As Double = -1

        Dim vbOK As Boolean = True

        Dim vdPrevPREV_Order As Double = 0
        Dim vdNEXT_Order As Double = 0

        'Up
        If vUp Then

            'If first row nothing to do
            If vSelectedRowIndex = 0 Then
                vbOK = False
            Else

                ' For up, the upper bound is the row directly above and the lower bound is the row
                ' two above, or 0 when the row above is the first. For example, with 100, 200, 300
                ' and index 2 selected, the result is (100+200)/2 = 150. With index 1 selected, it
                ' is (0+100)/2 = 50.
                vdNEXT_Order = SBFormat.RecoToBus_Dbl( _
                    CType( _
                    CType(WebDataGrid1.Rows(vSelectedRowIndex - 1), Infragistics.Web.UI.GridControls.ControlDataRecord).DataItem _
                    , DataRowView).Item("JarjestysNro"))

                If vSelectedRowIndex - 1 <> 0 Then

                    vdPrevPREV_Order = SBFormat.RecoToBus_Dbl( _
                    CType( _
                    CType(WebDataGrid1.Rows(vSelectedRowIndex - 2), Infragistics.Web.UI.GridControls.ControlDataRecord).DataItem _
                    , DataRowView).Item("JarjestysNro"))

                End If

            End If

        Else
            'DOWN

            'If last row nothing to do
            If vSelectedRowIndex = WebDataGrid1.Rows.Count - 1 Then

                vbOK = False

            Else

                ' For down, the lower bound is the row directly below and the upper bound is the
                ' row two below. For example, with 100, 200, 300 and index 0 selected, the result
                ' is (200+300)/2 = 250.
                vdPrevPREV_Order = SBFormat.RecoToBus_Dbl( _
                    CType( _
                    CType(WebDataGrid1.Rows(vSelectedRowIndex + 1), Infragistics.Web.UI.GridControls.ControlDataRecord).DataItem _
                    , DataRowView).Item("JarjestysNro"))

                If vSelectedRowIndex + 1 <> WebDataGrid1.Rows.Count - 1 Then

                    vdNEXT_Order = SBFormat.RecoToBus_Dbl( _
                    CType( _
                    CType(WebDataGrid1.Rows(vSelectedRowIndex + 2), Infragistics.Web.UI.GridControls.ControlDataRecord).DataItem _
                    , DataRowView).Item("JarjestysNro"))

                Else

                    ' When the row below is the last one, there is no upper neighbour, so a gap of
                    ' 100 is assumed. With index 1 selected above, the result is (300+400)/2 =
                    ' 350.
                    vdNEXT_Order = vdPrevPREV_Order + 100

                End If

            End If

        End If

        If vbOK Then
            vdReturn = (vdPrevPREV_Order + vdNEXT_Order) / 2
        End If

        Return vdReturn

    End Function

    ''' <summary>
    ''' Changes only the selected row's order value in the session table. The sorted rebind then
    ''' moves it, and the same row is selected again by its ID.
    ''' </summary>
    Private Sub MoveRow(ByVal vUp As Boolean)

        If WebDataGrid1.Behaviors.Selection.SelectedRows.Count > 0 AndAlso Not IsNothing(WebDataGrid1.Behaviors.Selection.SelectedRows(0)) Then

            Dim voDT As dsYle.YleSaannostoriviDataTable = GetDT()

            Dim voGRow As Infragistics.Web.UI.GridControls.GridRecord = WebDataGrid1.Behaviors.Selection.SelectedRows(0)

            Dim vdNewOrder As Double = 0

            ' The index is taken from the grid, which follows the sorted view, so the neighbours
            ' read in ReturnMoveRowNewOrder are the adjacent order values.
            Dim voGRowIndex As Integer = WebDataGrid1.Rows.IndexOf(voGRow)

            vdNewOrder = ReturnMoveRowNewOrder(vUp, voGRowIndex)

            ' -1 is the no-move signal for the first row going up or the last row going down.
            ' Nothing is changed or rebound then.
            If vdNewOrder <> -1 Then

                Dim voCDViewR As DataRowView = CType(CType(voGRow, Infragistics.Web.UI.GridControls.ControlDataRecord).DataItem, DataRowView)

                ' The value is written through the underlying DataRow, so a row loaded from the
                ' database becomes Modified and the new order is saved by Save.
                voCDViewR.Row.Item("JarjestysNro") = vdNewOrder

                'Clear data source so set will be rebind
                WebDataGrid1.ClearDataSource()

                WebDataGrid1.DataKeyFields = "ID"
                WebDataGrid1.DataSource = voDT
                WebDataGrid1.DataBind()

                'Pick current row
                Dim voRecord As Infragistics.Web.UI.GridControls.GridRecord = WebDataGrid1.Rows.FromKey(voCDViewR.Row.Item("ID"))

                If Not IsNothing(voRecord) Then

                    WebDataGrid1.Behaviors.Selection.SelectedRows.Add(voRecord)
                    WebDataGrid1.Behaviors.Activation.ActiveCell = voRecord.Items.FindItemByKey(voDT.RakenneLuokkaColumn.ColumnName)

                End If

            End If

        End If

    End Sub


    Protected Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        GoBack()
    End Sub

    ''' <summary>
    ''' Goes back to the rule library page with the same library type. The unsaved session table is
    ''' not cleared here.
    ''' </summary>
    Private Sub GoBack()

        Dim voParams As New Admin.clsUIParameters.clsUIProductionRuleLibrary
        voParams.ProductionLibraryType = priParams.ProductionLibraryType

        UIS.puCTFParameters.ParametriSivuAseta(clsUICTFParameters.enuControlType.eniProductionRuleLibrary, voParams, 0)
        UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary)

    End Sub

End Class
