' Lets the user tick groups of a classification in a tree and saves the ticks, in one of two
' modes. In percent-or-VAT mode a tick sets or clears a per-group flag. In edit mode the ticks are
' the calculation rules of one group. Page_Load restores the parameters into priParametrisivu. On
' the first request it builds the tree through FillInformation, FillPercentOrVATTree and
' CreateEnabledJavaScript. Save runs SaveInformation on the checked nodes and then Takaisin;
' Cancel calls only Takaisin.
Imports talnotec.common.bus.sbformat
Imports System.Text


Namespace Admin
Public Class ctfSelectECEBatch
  Inherits SBUserControl

  ''' <summary>
  ''' Holds the classification ID, the mode flag and the edited group ID (-1 when not editing).
  ''' Every method below reads it, so it must be restored in Page_Load before anything else runs.
  ''' </summary>
  Private priParametrisivu As New clsUIParameters.clsUISelectECEBatch


  ' Private Variables
  'TUOTEPERHEEN SISÄINEN SUBROUTINES, EI ULOS

  Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' The ViewState marker shows whether the parameters have already been stored for this control,
    ' so they are fetched from the application only once.
    If (IsNothing(ViewState("VMY_VS_PARAM_ASETETTU"))) Then
      priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectECEBatch, 0), clsUIParameters.clsUISelectECEBatch)
      priParametrisivu.AsetaViewStateen(ViewState)
      ViewState("VMY_VS_PARAM_ASETETTU") = -1
    Else
      ' On a postback the field is a new, empty instance, so it must be refilled here or the save
      ' would run with default IDs.
      priParametrisivu.LueViewStatesta(ViewState)
    End If

    ' The tree is built only on the first request, so on a postback the save reads the checked
    ' nodes as the control kept them.
    If IsPostBack = False Then

      CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)

      FillInformation()
    End If

  End Sub

  Private Sub FillInformation()
    FillPercentOrVATTree(priParametrisivu.CalculatedWithPercent, priParametrisivu.YleNimikkeisto_ID, priParametrisivu.Edit_Editoitavan_ID)

    ' With -1 no single group is being edited, so the heading names the classification. In edit
    ' mode FillPercentOrVATTree sets the heading to the edited group instead.
    If priParametrisivu.Edit_Editoitavan_ID = -1 Then
      Dim strHeading2 As String
      If priParametrisivu.CalculatedWithPercent = True Then
        strHeading2 = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("VIE00001").ToString, "", priParametrisivu.YleNimikkeisto_ID, "", "")
      Else
        strHeading2 = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("VIE00002").ToString, "", priParametrisivu.YleNimikkeisto_ID, "", "")
      End If
      lblHeading2.Text = strHeading2
    End If
  End Sub


  Private Sub FillPercentOrVATTree(ByVal vCalculateWithPercent As Boolean, ByVal vYleNimikkeisto_ID As String, ByVal vYleNimikkeistoRyhma_ID As Integer)
    Dim leFun As talnotec.Common.Bus.SBFunctionResult(Of dsECE)
    Dim yleDataTable As dsECE.YleNimikkeistoRyhmaDataTable
    Dim ruleDataTable As dsECE.YleNimikkeistoRyhmaCalculationRuleDataTable
    Dim purRivi As dsECE.YleNimikkeistoRyhmaRow
    Dim rowArray() As DataRow
    Dim lpd5Pituus, lpdViimeinenTunnuksenPituus As Integer
    Dim lCalculateWithPercent As Boolean
    Dim lOK As Boolean
    Dim lCurrentTunnus As String = ""
    Dim lasTn As Infragistics.WebUI.UltraWebNavigator.Node

    ' The tree is emptied first so rebuilding never duplicates nodes.
    uwtBatch.ClearAll()

    ' The boolean asks for edit-mode data only when a group ID is given.
    leFun = clsBLibraryType.ReturnECEBatchDataset(vYleNimikkeisto_ID, (vYleNimikkeistoRyhma_ID <> -1), vYleNimikkeistoRyhma_ID, proApp.DB.ReturnConnectionString)

    If leFun.HasError = False Then

      yleDataTable = leFun.ReturnValue.YleNimikkeistoRyhma
      ruleDataTable = leFun.ReturnValue.YleNimikkeistoRyhmaCalculationRule

      If priParametrisivu.Edit_Editoitavan_ID <> -1 Then
        ' The edited row's Tunnus is kept so its ancestors can be locked in the tree and in the
        ' client script.
        purRivi = yleDataTable.FindByID(priParametrisivu.Edit_Editoitavan_ID)
        If IsNothing(purRivi) = False Then
          lblHeading2.Text = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("VIE00003").ToString, "", SBWebYle.YLEYhdistaMJ(purRivi.Tunnus, purRivi.Selite, ", "), "", "")
          lCurrentTunnus = purRivi.Tunnus
        End If
      End If

      For Each purRivi In yleDataTable.Rows
        lOK = True
        ' A Tunnus is hierarchical by length. A one-character code is a root, and the parent of a
        ' longer code is the code minus its last character, e.g. "123" has parent "12".
        lpd5Pituus = Len(purRivi.Tunnus)
        If lpd5Pituus = 1 Then
          lpdViimeinenTunnuksenPituus = -1
          lasTn = Nothing
        Else
          lasTn = Nothing
          rowArray = yleDataTable.Select("Tunnus = " & BusToSQL_S_DataTable(Left(purRivi.Tunnus, (Len(purRivi.Tunnus) - 1))))
          If rowArray.Length > 0 Then
            ' The parent node is looked up by the parent row's ID, so a parent is found only if
            ' its row was already added in an earlier pass of this loop.
            lasTn = uwtBatch.Find(CType(rowArray(0), dsECE.YleNimikkeistoRyhmaRow).ID)
          End If
          rowArray = Nothing
        End If
        If vYleNimikkeistoRyhma_ID = -1 Then
          ' Outside edit mode the check mark shows CalculateWithPercent in percent mode. In VAT
          ' mode it is checked when IncludeVAT is 0, so a tick means VAT is excluded.
          If vCalculateWithPercent = True Then
            lCalculateWithPercent = If((purRivi.CalculateWithPercent <> 0), True, False)
          Else
            lCalculateWithPercent = If((purRivi.IncludeVAT <> 0), False, True)
          End If
        Else
          ' In edit mode a group is checked when a calculation rule names it as its rule group.
          rowArray = ruleDataTable.Select("YleNimikkeistoRyhma_Rule_ID = " & RecoToBus_Int(purRivi.ID))
          lCalculateWithPercent = If((rowArray.Length > 0), True, False)
          rowArray = Nothing
          ' The edited group is never listed, so it cannot become a rule of itself.
          If purRivi.ID = priParametrisivu.Edit_Editoitavan_ID Then
            lOK = False
          ElseIf (lpdViimeinenTunnuksenPituus <> -1) And IsNothing(lasTn) Then
            lOK = False
          End If
        End If
        If lOK = True Then
          Dim lLeaf As New Infragistics.WebUI.UltraWebNavigator.Node

          lLeaf.Tag = purRivi.ID
          lLeaf.Text = SBWebYle.YLEYhdistaMJ(purRivi.Tunnus, RecoToBus_S(purRivi("Selite")), ", ")

          lLeaf.Checked = lCalculateWithPercent
          ' Nodes whose Tunnus is a prefix of the edited Tunnus are its ancestors. They are locked
          ' and opened, e.g. for "123" the nodes "1" and "12".
          If (Len(Trim(lCurrentTunnus)) <> 0) AndAlso (Left(lCurrentTunnus, Len(purRivi.Tunnus)) = purRivi.Tunnus) Then
            lLeaf.Enabled = False
            lLeaf.Expanded = True
          End If
          ' A non-root row whose parent node was not found is built but never attached.
          If IsNothing(lasTn) Then
            If lpd5Pituus = 1 Then
              uwtBatch.Nodes.Add(lLeaf)
            End If
          Else
            lasTn.Nodes.Add(lLeaf)
          End If
          ' Every ancestor of a checked node is opened and disabled, so a checked descendant is
          ' always visible and its ancestors cannot be changed.
          If lCalculateWithPercent Then
            lasTn = lLeaf.Parent
            While IsNothing(lasTn) = False
              lasTn.Expanded = True
              lasTn.Enabled = False
              lasTn = lasTn.Parent
            End While
          End If
          lLeaf = Nothing
        End If
      Next

      CreateEnabledJavaScript(lCurrentTunnus)

      yleDataTable = Nothing
      ' The dataset is disposed once the tree no longer needs its rows.
      leFun.ReturnValue.Dispose()
      leFun.ReturnValue = Nothing

    Else
      CType(Page, SBPage).VirheNayta(leFun.SBErr)
    End If
    leFun = Nothing
  End Sub

  ''' <summary>
  ''' Emits CanSetEnabledTrue, which returns false when the node text starts with any proper prefix
  ''' of the edited Tunnus. For "123" it tests the first 2 characters against "12" and the first 1
  ''' against "1". With an empty Tunnus it always returns true. This works because node text begins
  ''' with the Tunnus.
  ''' </summary>
  Private Sub CreateEnabledJavaScript(ByVal vTunnus As String)
    Dim lRivit As System.Text.StringBuilder
    Dim lII As Integer

    lRivit = New System.Text.StringBuilder
    lRivit.Append("<script>")
    lRivit.AppendLine("function CanSetEnabledTrue(vText)")
    lRivit.AppendLine("{")
    lRivit.AppendLine("var valiV = true;")
    If (Len(Trim(vTunnus)) <> 0) Then
      For lII = Len(vTunnus) - 1 To 1 Step -1
        lRivit.AppendLine("if (Left(vText, " & lII & ") == '" & Left(vTunnus, lII) & "')")
        lRivit.AppendLine("  valiV = false;")
      Next
    End If
    lRivit.AppendLine("return valiV;")
    lRivit.AppendLine("} ")
    lRivit.Append("</script>")

    ' The script is registered under a fixed key, so it is added once per page.
    Page.ClientScript.RegisterClientScriptBlock(Me.GetType(), "CanSetEnabledTrue", lRivit.ToString)

    lRivit = Nothing
  End Sub
  Private Function SaveInformation() As talnotec.Common.Bus.SBFunctionErrorResult
    Dim leFun As New talnotec.Common.Bus.SBFunctionErrorResult
    Dim lSqlConn As New SqlClient.SqlConnection
    Dim leFun2 As talnotec.Common.Bus.SBFunctionErrorResult
    Dim lSearchString As StringBuilder
    Dim lSearchString2 As StringBuilder
    Dim lFunc As talnotec.Common.Bus.SBFunctionResult(Of Boolean)

    ' All later steps share this one connection, and it is closed at the end whether or not a step
    ' failed.
    lFunc = talnotec.db.SBDB.OpenConnection(lSqlConn, proApp.DB.ReturnConnectionString)
    If lFunc.HasError = True Then
      leFun.SBErr.SetError(lFunc.SBErr)
    End If
    lFunc = Nothing
    If leFun.HasError = False Then
      ' Outside edit mode all groups of the classification are first reset to the unticked value,
      ' then each checked node is set, so the database ends up matching the ticks exactly.
      If priParametrisivu.Edit_Editoitavan_ID = -1 Then
        lSearchString = New StringBuilder
        lSearchString.Append("YleNimikkeisto_ID = " & BusToSQL_S_DB(priParametrisivu.YleNimikkeisto_ID))
        If priParametrisivu.CalculatedWithPercent Then
          lSearchString.Append(" AND CalculateWithPercent = " & BusToSQL_TF(True))
          leFun2 = clsBLibraryType.UpdateYleNimikkeistoRyhmaCalculateWithPercent(lSearchString.ToString, False, lSqlConn)
        Else
          lSearchString.Append(" AND IncludeVAT = " & BusToSQL_TF(False))
          leFun2 = clsBLibraryType.UpdateYleNimikkeistoRyhmaIncludeVAT(lSearchString.ToString, True, lSqlConn)
        End If
        If leFun2.HasError Then
          leFun.SBErr.SetError(leFun2.SBErr)
        End If
        If leFun.HasError = False Then
          ' Node tags carry the group IDs stored when the tree was built.
          For Each lChnode As Infragistics.WebUI.UltraWebNavigator.Node In uwtBatch.CheckedNodes
            If priParametrisivu.CalculatedWithPercent Then
              leFun2 = clsBLibraryType.UpdateYleNimikkeistoRyhmaCalculateWithPercent("ID = " & RecoToSQL_Int(lChnode.Tag), True, lSqlConn)
            Else
              leFun2 = clsBLibraryType.UpdateYleNimikkeistoRyhmaIncludeVAT("ID = " & RecoToSQL_Int(lChnode.Tag), False, lSqlConn)
            End If
            If leFun2.HasError = True Then
              leFun.SBErr.SetError(leFun2.SBErr)
              ' The first failed update stops the loop, and later steps are skipped because the
              ' error is set.
              Exit For
            End If
            leFun2 = Nothing
          Next
        End If
        If leFun.HasError = False Then
          ' In percent mode, groups that are now unticked lose all of their calculation rules.
          If priParametrisivu.CalculatedWithPercent Then
            lSearchString = New StringBuilder
            lSearchString.Append("YleNimikkeistoRyhma_ID IN(SELECT Y.ID FROM YleNimikkeistoRyhma Y ")
            lSearchString.Append("WHERE Y.YleNimikkeisto_ID = " & BusToSQL_S_DB(priParametrisivu.YleNimikkeisto_ID))
            lSearchString.Append(" AND Y.CalculateWithPercent = 0 )")

            leFun2 = clsBLibraryType.DeleteYleNimikkeistoRyhmaCalculationRule(lSearchString.ToString, lSqlConn)
            If leFun2.HasError Then
              leFun.SBErr.SetError(leFun2.SBErr)
            End If
            lSearchString = Nothing
          End If
        End If
      Else

        lSearchString = New StringBuilder
        Dim lRyhma_ID As Integer
        ' In edit mode each checked group becomes a rule of the edited group, inserted only if
        ' absent, and its ID is gathered into a comma list for the delete below.
        For Each lChnode As Infragistics.WebUI.UltraWebNavigator.Node In uwtBatch.CheckedNodes
          lRyhma_ID = RecoToBus_Int(lChnode.Tag)
          If lSearchString.Length > 0 Then
            lSearchString.Append(",")
          End If
          lSearchString.Append(BusToSQL_Int(lRyhma_ID))

          lFunc = clsBLibraryType.DoesYleNimikkeistoRyhmaCalculationRuleExist(priParametrisivu.Edit_Editoitavan_ID, lRyhma_ID, lSqlConn)
          If lFunc.HasError Then
            leFun.SBErr.SetError(lFunc.SBErr)
            Exit For
          ElseIf lFunc.ReturnValue Then

          Else
            leFun2 = clsBLibraryType.InsertYleNimikkeistoRyhmaCalculationRule(priParametrisivu.Edit_Editoitavan_ID, lRyhma_ID, lSqlConn)
            If leFun2.HasError Then
              leFun.SBErr.SetError(leFun2.SBErr)
              Exit For
            End If
          End If
          lFunc = Nothing
        Next
        lSearchString2 = New StringBuilder
        lSearchString2.Append("YleNimikkeistoRyhma_ID = " & BusToSQL_Int(priParametrisivu.Edit_Editoitavan_ID))
        ' Rules whose group is no longer checked are deleted. With IDs 5 and 7 checked the filter
        ' ends in "NOT IN(5,7)"; with nothing checked every rule of the edited group is removed.
        If (Len(Trim(lSearchString.ToString)) <> 0) Then
          lSearchString2.Append(" AND YleNimikkeistoRyhma_Rule_ID NOT IN(" & lSearchString.ToString & ")")
        End If
        If leFun.HasError = False Then
          leFun2 = clsBLibraryType.DeleteYleNimikkeistoRyhmaCalculationRule(lSearchString2.ToString, lSqlConn)
          If leFun2.HasError Then
            leFun.SBErr.SetError(leFun2.SBErr)
          End If
        End If
        leFun2 = Nothing
      End If
    End If

    talnotec.db.SBDB.CloseConnection(lSqlConn)

    lSearchString = Nothing
    lSearchString2 = Nothing
    lSqlConn = Nothing
    leFun2 = Nothing

    Return leFun
  End Function

  ''' <summary>
  ''' Returns to the batch page with the same classification and mode, so that page opens where the
  ''' user left it.
  ''' </summary>
  Private Sub Takaisin()
    Dim leUi As New clsUIParameters.clsUIECEBatch

    leUi.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
    leUi.CalculatedWithPercent = priParametrisivu.CalculatedWithPercent
    proApp.UIS.puLoadPage.ECEBatchPageLoad(Me, leUi)

  End Sub


  Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
    Dim lRSave As talnotec.Common.Bus.SBFunctionErrorResult

    lRSave = SaveInformation()
    ' On failure the error is shown and the user stays here with their ticks intact.
    If (lRSave.HasError = False) Then
      Takaisin()
    Else
      CType(Page, SBPage).VirheNayta(lRSave.SBErr)
    End If
    lRSave = Nothing
  End Sub


  ''' <summary>
  ''' Leaves without saving.
  ''' </summary>
  Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
    Takaisin()
  End Sub
End Class
End Namespace
