' Shows the production rules of one library type in a grid, joined to their library entries, and
' lets the user open a rule's rows, add or edit a rule, or delete it. Page_Load loads the
' parameters on every request, and on the first load it sets the heading and column header for the
' type and binds the grid through FillInformation. Grid commands find the clicked row's rule ID
' through DataKeys and dispatch on the command name. Navigation stores a parameter object before
' loading the target page. A delete rebinds the grid, and errors are collected in
' SBFunctionErrorResult and shown through VirheNayta.
Imports System.Linq
Imports talnotec.Common.Bus
Imports GalteDor.Admin
Imports selranix.common
Partial Class ctfRule
    Inherits SBUserControlWithParam(Of clsUIParameters.clsUIProductionRuleLibrary)

    ''' <summary>
    ''' Members take the implicit values 0, 1 and 2 and are cast to column indexes, so
    ''' LetterLibraryDefinition addresses dgRule's second column; reordering the members shifts
    ''' which header gets relabelled.
    ''' </summary>
    Private Enum pniSarake
        YleNimikkeisto_ID
        LetterLibraryDefinition
        RuleDefinition
    End Enum

    ''' <summary>
    ''' Row shape built by the query in FillInformation and read back from DataItem in
    ''' dgRule_ItemCreated.
    ''' </summary>
    Public Class GridDataItem
        Public Property RuleID As Integer
        Public Property YleNimikkeisto_ID As String
        Public Property LetterLibraryDefinition As String
        Public Property RuleDefinition As String
    End Class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, ahead of every read of priParams here and in the command
        ' handlers.
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary)
        If Not IsPostBack Then
            ' A type matching none of the three cases leaves the heading and the column header at
            ' their markup values.
            Select Case priParams.ProductionLibraryType
                Case GalteDor.Admin.clsBtyypit.enuYleNimikkeistoIDTyypit.intLetterLibraryType_ProductionRuleLibrary
                    lblHeading2.Text = GetLocalResourceObject("VIE00009").ToString()
                    dgRule.Columns(CInt(pniSarake.LetterLibraryDefinition)).HeaderText = GetLocalResourceObject("VIE00012").ToString()
                Case GalteDor.Admin.clsBtyypit.enuYleNimikkeistoIDTyypit.intLetterItemsType_ProductionRuleLibrary
                    lblHeading2.Text = GetLocalResourceObject("VIE00010").ToString()
                    dgRule.Columns(CInt(pniSarake.LetterLibraryDefinition)).HeaderText = GetLocalResourceObject("VIE00013").ToString()
                Case GalteDor.Admin.clsBtyypit.enuYleNimikkeistoIDTyypit.intExceptionsType_ProductionRuleLibrary
                    lblHeading2.Text = GetLocalResourceObject("VIE00011").ToString()
                    dgRule.Columns(CInt(pniSarake.LetterLibraryDefinition)).HeaderText = GetLocalResourceObject("VIE00014").ToString()
            End Select
            ' The grid is bound only on the first load; postbacks rebind it only after a
            ' successful delete.
            Dim resT As SBFunctionErrorResult = FillInformation()
            If resT.HasError Then
                proApp.UIS.puMainForm.VirheNayta(resT.SBErr)
            End If
        End If
    End Sub

    Private Function FillInformation() As SBFunctionErrorResult

        Dim resT As New SBFunctionErrorResult

        Try
            Using dc As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                ' The inner join drops library entries that have no rules, and the query is
                ' deferred until DataBind enumerates it.
                Dim gridData = (From yl In dc.YleLitteranimikkeisto Join rule In dc.YleSaannosto On yl.ID Equals rule.YleLitteranimikkeisto_ID Where yl.NimikkeistoTyyppi = priParams.ProductionLibraryType Order By yl.YleNimikkeisto_ID, yl.Selite, rule.Selite Select New GridDataItem() With {.YleNimikkeisto_ID = yl.YleNimikkeisto_ID, .LetterLibraryDefinition = yl.Selite, .RuleID = rule.ID, .RuleDefinition = rule.Selite})
                ' Binding stays inside the Using because enumeration needs the context, which is
                ' disposed at End Using.
                dgRule.DataSource = gridData
                dgRule.DataBind()
            End Using

        Catch ex As Exception
            ' The exception is returned in the result rather than rethrown, so the grid keeps
            ' whatever it last showed.
            resT.SBErr.SetError(ex)
        End Try

        FillInformation = resT

    End Function

    Private Sub dgRule_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgRule.ItemCreated
        ' ItemIndex is -1 for header and footer items, and DataItem is set only while the grid is
        ' being bound, so the prompt is attached only during binding.
        If e.Item.ItemIndex > -1 AndAlso Not IsNothing(e.Item.DataItem) Then
            Dim ib As System.Web.UI.WebControls.ImageButton = CType(e.Item.FindControl("imgDelete"), System.Web.UI.WebControls.ImageButton)
            Dim itm As GridDataItem = CType(e.Item.DataItem, GridDataItem)
            Dim javaConfirmationMsg As String
            Dim visibleConfirmationMsg As String
            ' For example, 12, Letters and RuleA give 12/Letters/RuleA, which becomes {0} in the
            ' localized VIE00008 text.
            visibleConfirmationMsg = itm.YleNimikkeisto_ID & "/" & itm.LetterLibraryDefinition & "/" & itm.RuleDefinition
            ' The text is embedded in a single-quoted JavaScript string below, so marks that could
            ' break that script are removed first.
            visibleConfirmationMsg = SBWebYle.YleRemoveForbiddenScriptMarks(visibleConfirmationMsg)
            javaConfirmationMsg = String.Format(GetLocalResourceObject("VIE00008").ToString(), visibleConfirmationMsg)
            ' When the user cancels, confirm returns false and the click posts nothing back, so
            ' the Delete command never reaches dgRule_ItemCommand.
            ib.Attributes.Add("onclick", "return confirm('" & javaConfirmationMsg & "');")
        End If
    End Sub

    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String
        GridGetImageURL = ""
        ' Matching is case-insensitive, and any other value returns an empty string.
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                GridGetImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                GridGetImageURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select
    End Function

    Private Sub dgRule_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgRule.ItemCommand
        Dim resT As SBFunctionErrorResult
        Dim ID As Integer

        ' Header and footer commands are skipped, and a row command's key is the DataKeys entry at
        ' the row's index.
        If e.Item.ItemIndex <> -1 Then
            Dim tmpID As Object = dgRule.DataKeys.Item(e.Item.ItemIndex)
            ID = SBFormat.RecoToBus_Int(tmpID)

            Select Case e.CommandName
                Case "ShowRows"
                    ShowRows(ID)
                Case "Edit"
                    AddOrEditRule(True, ID)
                Case "Delete"
                    ' Only Delete returns a result; ShowRows and AddOrEditRule report nothing
                    ' back.
                    resT = DeleteRule(ID)
                    If resT.HasError Then proApp.UIS.puMainForm.VirheNayta(resT.SBErr)
            End Select
        End If
    End Sub

    Private Sub lnbAddRule_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnbAddRule.Click
        AddOrEditRule(False)
    End Sub

    ''' <summary>
    ''' vID defaults to 0 and is read only when vEdit is True.
    ''' </summary>
    Private Sub AddOrEditRule(ByVal vEdit As Boolean, Optional ByVal vID As Integer = Nothing)
        Dim lEntityType As Integer = 1
        Dim objUnitParam As New clsUIParameters.clsUIEditProductionRule

        objUnitParam.ProductionLibraryType = priParams.ProductionLibraryType
        If vEdit Then
            objUnitParam.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            objUnitParam.EditNumericID = vID
        Else
            objUnitParam.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        End If

        If lEntityType <> 0 Then
            ' The parameters are stored before the page is loaded, so the edit page can read the
            ' library type, the mode and the ID.
            proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuCTyyppi.enCEditProductionRuleLibrary, objUnitParam, 0)
            proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionRuleLibrary)
        End If
    End Sub

    ''' <summary>
    ''' Same hand-off pattern as AddOrEditRule, carrying the rule ID to the rows page.
    ''' </summary>
    Private Sub ShowRows(ByVal vRuleID As Integer)
        Dim objUnitParam As New clsUIParameters.clsUIProductionRuleRows

        objUnitParam.ProductionLibraryType = priParams.ProductionLibraryType
        objUnitParam.RuleID = vRuleID
        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuCTyyppi.enCProductionRuleRows, objUnitParam, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleRows)
    End Sub

    Private Function DeleteRule(ByVal vID As Integer) As SBFunctionErrorResult
        Dim resT As New SBFunctionErrorResult

        Using dbconn As New SqlClient.SqlConnection
            talnotec.db.SBDB.OpenConnection(dbconn, proApp.DB.ConnectionString).HasError(resT.SBErr)
            ' Nothing is deleted if the connection fails to open. The list is refreshed only after
            ' a successful delete, and any error from the refresh is returned.
            If Not resT.HasError AndAlso Not clsBYle.DeleteYleSaannosto(vID, dbconn, Nothing).HasError(resT.SBErr) Then
                FillInformation().HasError(resT.SBErr)  ' to read in the changed information
            End If
        End Using

        ' The result holds an error from opening the connection, from the delete or from the
        ' refresh, and it is empty if none occurred.
        Return resT
    End Function

End Class
