' Shows a checkbox grid of either library IDs or summary formats, depending on the Information
' value of a clsUIMaintenanceBackUp parameter object, and hands the ticked IDs back through
' MaintenanceBackUpPageLataa. The parameter object comes from the CTF parameter store on the first
' request and is afterwards round-tripped through view state, so a handler that changes it writes
' it back with AsetaViewStateen. When BackUp is set the rows are read from database tables;
' otherwise they are built from lists already held in the parameter object. After each bind
' AsetaValitut ticks the rows whose IDs are in the stored selection lists, and saving replaces the
' matching list with the rows ticked in the grid.
Imports talnotec.Common.Bus.SBBus
Imports talnotec.Common.Bus.SBFilterableSortableGeneric
Imports talnotec.Common.Bus.SBFormat
Imports System.Web.UI.WebControls
Imports GalteDor.clsUIParameters
Imports GalteDor.Admin

Namespace Admin
Partial Class ctfSelectMaintenanceInformation
    Inherits SBUserControl

    ''' <summary>
    ''' Re-created on each request, so Page_Load must refill it from the store or from view state
    ''' before any event handler reads it.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIMaintenanceBackUp

    ''' <summary>
    ''' Column indexes into dgSelect's Columns and each item's Cells; eniID is the cell whose text
    ''' supplies the row ID, so the order must match the grid's column layout.
    ''' </summary>
    Private Enum pniSarake
        eniValitse = 0
        eniID = 1
        eniTeksti = 2
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The view-state marker tells the first visit apart from later requests; once the marker
        ' is set, the object is only read back from view state.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBTyypit.pnuPageCTFType.eniSelectMaintenanceType, 0), clsUIParameters.clsUIMaintenanceBackUp)
            ' A missing stored object is replaced by a fresh default one, so later code does not
            ' see Nothing.
            If IsNothing(priParametrisivu) Then priParametrisivu = New clsUIParameters.clsUIMaintenanceBackUp
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' The form is filled once; on postbacks the grid rows and checkbox states come back from
        ' view state.
        If Not IsPostBack Then
            LomakeTayta()
        End If
    End Sub


    '---------------------------------------------------------------------------------------
    ' Proceduuri    : LomakeTayta
    '---------------------------------------------------------------------------------------
    Private Sub LomakeTayta()

        ' Only the two known Information values change the heading and the text column header; any
        ' other value leaves them as they were.
        Select Case priParametrisivu.Information

            Case clsBTyypit.pnuSelectMaintenanceType.pniNimikkeisto
                lblHeading2.Text = SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00098, "Valitse kopioitavat nimikkeistöt", "", "", "")
                Me.dgSelect.Columns(pniSarake.eniTeksti).HeaderText = SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00100, "Library type", "", "", "")

            Case clsBTyypit.pnuSelectMaintenanceType.pniYhteenvetoMalli
                lblHeading2.Text = SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00099, "Valitse kopioitavat yhteenvetomallit", "", "", "")
                Me.dgSelect.Columns(pniSarake.eniTeksti).HeaderText = SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00101, "Summary format", "", "", "")

        End Select

        Me.CtlFormHeader1.Paivita(clsBTyypit.pnuMainHeading.eniSystemAdministration)

        Dim ePriBackup As Boolean = priParametrisivu.BackUp


        BindGrid()

    End Sub

    '---------------------------------------------------------------------------------------
    ' Proceduuri    : BindGrid
    ' Kuvaus        : Sidotaan data-grid
    '---------------------------------------------------------------------------------------
    Private Sub BindGrid()
        Dim dataReader As SqlClient.SqlDataReader
        Dim sqlString As String = ""
        Dim tbl As New data.DataTable
        Dim rivi As System.Data.DataRow
        Dim num As Long

        ' With BackUp the rows are read from the database; otherwise they are built from lists
        ' carried in the parameter object.
        If priParametrisivu.BackUp Then
            proApp.DB.OpenConnection()      ' Avataan tietokantayhteys
            ' Hae lista tietokannasta
            Select Case priParametrisivu.Information
                Case clsBTyypit.pnuSelectMaintenanceType.pniNimikkeisto
                    ' Libraries have no separate name, so the ID is selected twice to fill both
                    ' the ID and Teksti columns; summary formats are sorted by name, not by ID.
                    sqlString = "SELECT ID, ID AS Teksti FROM YleNimikkeisto ORDER BY ID"

                Case clsBTyypit.pnuSelectMaintenanceType.pniYhteenvetoMalli
                    sqlString = "SELECT ID, Nimi AS Teksti FROM YleMalli ORDER BY Nimi"

            End Select
            dataReader = proApp.DB.FillDataReader(sqlString)
            If Not IsNothing(dataReader) Then
                dgSelect.DataSource = dataReader
                dgSelect.DataBind()
                ' Runs after DataBind because it reads the grid items that binding created.
                AsetaValitut()
                dataReader.Close()
            Else
                ' A Nothing reader is reported through the DB object's error, and the connection
                ' is still closed afterwards.
                proApp.UIS.puMainForm.VirheNayta(proApp.DB.SBErr)
            End If
            proApp.DB.CloseConnection()

        Else
            'Ei taustakopioida vaan viedään
            tbl.Columns.Add("ID")
            tbl.Columns.Add("Teksti")
            Select Case priParametrisivu.Information
                Case clsBTyypit.pnuSelectMaintenanceType.pniNimikkeisto
                    If Not IsNothing(priParametrisivu.Nimikkeistot) Then
                        ' Each library string serves as both the ID and the display text.
                        For Each nimi As String In priParametrisivu.Nimikkeistot
                            rivi = tbl.NewRow
                            rivi(0) = CType(nimi, String)
                            rivi(1) = CType(nimi, String)
                            tbl.Rows.Add(rivi)
                            rivi = Nothing
                        Next
                    End If

                Case clsBTyypit.pnuSelectMaintenanceType.pniYhteenvetoMalli
                    If Not IsNothing(priParametrisivu.YhteenvetoMallit) Then
                        ' YhteenvetoMallit and YhteenvetoMallitTeksti are parallel lists read by
                        ' the same index, so the ID at index 2 pairs with the text at index 2 and
                        ' the text list must be at least as long as the ID list.
                        For num = 0 To priParametrisivu.YhteenvetoMallit.Count - 1
                            rivi = tbl.NewRow
                            rivi(0) = CType(priParametrisivu.YhteenvetoMallit(num), Integer)
                            rivi(1) = CType(priParametrisivu.YhteenvetoMallitTeksti(num), String)
                            tbl.Rows.Add(rivi)
                            rivi = Nothing
                        Next
                    End If

            End Select

            dgSelect.DataSource = tbl
            dgSelect.DataBind()
            AsetaValitut()              ' Merkataan aikaisemmin valitut
        End If

        dataReader = Nothing
        tbl = Nothing
        rivi = Nothing

    End Sub

    '---------------------------------------------------------------------------------------
    ' Proceduuri    : AsetaValitut
    '---------------------------------------------------------------------------------------
    Private Sub AsetaValitut()
        Dim prvCheckBox As CheckBox
        Dim prvItem As DataGridItem
        Dim prvID As Object

        ' Rows without chkValittu are skipped; for the rest the checkbox is rebuilt from the
        ' stored selection, so a row stays unticked unless its ID is listed.
        For Each prvItem In dgSelect.Items
            prvCheckBox = CType(prvItem.FindControl("chkValittu"), System.Web.UI.WebControls.CheckBox)
            If Not IsNothing(prvCheckBox) Then
                prvID = prvItem.Cells(pniSarake.eniID).Text
                Select Case priParametrisivu.Information
                    Case clsBTyypit.pnuSelectMaintenanceType.pniNimikkeisto
                        If priParametrisivu.ValitutNimikkeistot.Contains(CStr(prvID)) Then
                            prvCheckBox.Checked = True
                        Else
                            prvCheckBox.Checked = False
                        End If

                    Case clsBTyypit.pnuSelectMaintenanceType.pniYhteenvetoMalli
                        ' Library IDs are compared as strings and summary-format IDs as integers;
                        ' for example cell text "12" becomes 12 and the row is ticked if
                        ' ValitutYhteenvetoMallit contains 12.
                        If priParametrisivu.ValitutYhteenvetoMallit.Contains(CInt(prvID)) Then
                            prvCheckBox.Checked = True
                        Else
                            prvCheckBox.Checked = False
                        End If

                End Select
            End If
        Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Funktio       : OnkoValittu
    '---------------------------------------------------------------------------------------
    Private Function OnkoValittu(ByVal vID As Object, ByVal voValitut As Object) As Boolean
        Dim num As Long
        Dim prlApu As Boolean

        ' Linear search over an array-like object through late binding on Length and the indexer;
        ' it returns True at the first element equal to vID, and False when nothing matches or the
        ' array is empty.
        For num = 0 To voValitut.Length - 1
            If vID = voValitut(num) Then
                prlApu = True
                Exit For
            End If
        Next
        Return prlApu
    End Function

    '---------------------------------------------------------------------------------------
    ' Funktio       : HaeValitutString
    ' Kuvaus        : Palautetaan valitut string-arrayssa
    '---------------------------------------------------------------------------------------
    Private Function HaeValitutString() As System.Collections.Generic.List(Of String)
        Dim prvItem As DataGridItem
        Dim prvCheckBox As CheckBox
        Dim prvString As String
        Dim prlValitut As New System.Collections.Generic.List(Of String)

        ' Collects the ID cell text of ticked rows in grid order; an empty list means nothing was
        ' ticked.
        For Each prvItem In dgSelect.Items
            prvCheckBox = CType(prvItem.FindControl("chkValittu"), System.Web.UI.WebControls.CheckBox)
            If prvCheckBox.Checked Then
                prvString = prvItem.Cells(pniSarake.eniID).Text
                prlValitut.Add(prvString)
            End If
        Next
        Return prlValitut
    End Function

    '---------------------------------------------------------------------------------------
    ' Funktio       : HaeValitutInteger
    ' Kuvaus        : Palautetaan valitut integer-arrayssa
    '---------------------------------------------------------------------------------------
    Private Function HaeValitutInteger() As System.Collections.Generic.List(Of Integer)
        Dim prvItem As DataGridItem
        Dim prvCheckBox As CheckBox
        Dim prvString As String
        Dim prlValitut As New System.Collections.Generic.List(Of Integer)

        For Each prvItem In dgSelect.Items
            prvCheckBox = CType(prvItem.FindControl("chkValittu"), System.Web.UI.WebControls.CheckBox)
            If prvCheckBox.Checked Then
                prvString = prvItem.Cells(pniSarake.eniID).Text
                ' Same walk as HaeValitutString, but each ID is converted with UiToBus_Int to
                ' match the integer list ValitutYhteenvetoMallit.
                prlValitut.Add(UiToBus_Int(prvString))
            End If
        Next
        Return prlValitut
    End Function


    ' -__________________________________________________________________________
    ' Tapahtuma   : dgSelect_ItemCommand
    ' Kuvaus      : DataGridin painikkeiden toiminta
    ' -__________________________________________________________________________
    Private Sub dgSelect_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgSelect.ItemCommand
        Dim prvImp As ImageButton

        ' The select-all button sits in the header item, whose ItemIndex is -1; commands from data
        ' rows are not handled here.
        If e.Item.ItemIndex = -1 Then
            Select Case e.CommandName
                Case "KAIKKI"
                    prvImp = CType(e.Item.FindControl("imbKaikki"), System.Web.UI.WebControls.ImageButton)
                    ' Flips the flag and writes the object back to view state at once, so that the
                    ' stored flag matches the header image on the next request; every row's
                    ' checkbox then follows the new state.
                    If Not priParametrisivu.KaikkiValittu Then
                        priParametrisivu.KaikkiValittu = True
                        priParametrisivu.AsetaViewStateen(Me.ViewState)
                        SelectAll(True)
                        prvImp.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOn
                    Else
                        priParametrisivu.KaikkiValittu = False
                        priParametrisivu.AsetaViewStateen(Me.ViewState)
                        SelectAll(False)
                        prvImp.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOff
                    End If
                    prvImp = Nothing

            End Select
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Proceduuri    : SelectAll
    '---------------------------------------------------------------------------------------
    Private Sub SelectAll(ByVal vChecked As Boolean)
        Dim prvItem As DataGridItem
        Dim prvCheckBox As CheckBox

        For Each prvItem In dgSelect.Items
            prvCheckBox = CType(prvItem.FindControl("chkValittu"), System.Web.UI.WebControls.CheckBox)
            ' Only the visible ticks change here; the stored selection lists are updated when the
            ' user saves.
            prvCheckBox.Checked = vChecked
        Next
    End Sub

    ' -__________________________________________________________________________
    ' Tapahtuma   : dgSelect_SelectedIndexChanged
    ' Kuvaus      : DataGridin tapahtuma
    ' -__________________________________________________________________________
    Private Sub dgSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgSelect.SelectedIndexChanged
        ' Tullaan tänne klikattaessa kuvaketta, Item.CommandName = Select
        ' !!!!!!!!!!!!! CommandName ei saa olla ''Select'', koska tämä tapahtuma tapahtuu sisäänkin
    End Sub

    ' -______________________________________________________________________________
    ' Tapahtuma   : dgSelect_ItemCreated
    ' Kuvaus      : Kun datagrid yläotsikko eli Headeri luodaan
    ' -______________________________________________________________________________
    Private Sub dgSelect_ItemCreated(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgSelect.ItemCreated
        Dim prvImp As ImageButton

        ' For the header item this sets the select-all image from KaikkiValittu; the Nothing check
        ' covers a header without imbKaikki.
        If e.Item.ItemIndex = -1 Then
            prvImp = CType(e.Item.FindControl("imbKaikki"), System.Web.UI.WebControls.ImageButton)
            If Not IsNothing(prvImp) Then
                If priParametrisivu.KaikkiValittu Then
                    prvImp.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOn
                Else
                    prvImp.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOff
                End If
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Proceduuri    : cmdSave_Click
    ' Kuvaus        : Tallennus
    '---------------------------------------------------------------------------------------
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' The ticked rows replace the selection list for the current Information value, and the
        ' other list is left as it was.
        Select Case priParametrisivu.Information

            Case clsBTyypit.pnuSelectMaintenanceType.pniNimikkeisto
                priParametrisivu.ValitutNimikkeistot = HaeValitutString()

            Case clsBTyypit.pnuSelectMaintenanceType.pniYhteenvetoMalli
                priParametrisivu.ValitutYhteenvetoMallit = HaeValitutInteger()

        End Select

        ' Kutsutaan back up
        proApp.UIS.puLoadPage.MaintenanceBackUpPageLataa(Me, priParametrisivu)
    End Sub

    ''' <summary>
    ''' Returns with the parameter object as loaded, without reading the checkboxes, so the
    ''' selection lists go back unchanged and ticks made here are discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Poistu
        proApp.UIS.puLoadPage.MaintenanceBackUpPageLataa(Me, priParametrisivu)
    End Sub



End Class
End Namespace
