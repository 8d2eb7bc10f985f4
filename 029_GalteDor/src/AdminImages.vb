' Two administration user controls and a delegate declaration. The first lists library rows of one
' library type, chosen by the page parameters, in a DataGrid. It hands add and edit requests to
' the edit page through stored page parameters, and deletes a row in place after a browser
' confirmation and then rebinds the grid. The second checks which program activations are missing
' and repairs them in a fixed order, stopping at the first failure. Both report failures through
' an SBFunctionErrorResult that is shown on the page instead of being thrown.
Option Explicit On
Option Compare Binary

Public Class ctfProductionLibrary
       Inherits SBUserControlWithParam(Of Admin.clsUIParameters.clsUIProductionLibraryTypePage)

#Region " Web Form Designer Generated Code "

       Protected WithEvents CtlFormHeader1 As GalteDor.Admin.ctlFormHeader
       Protected WithEvents lblHeading2 As System.Web.UI.WebControls.Label
       Protected WithEvents Label1 As System.Web.UI.WebControls.Label
       Protected WithEvents lnbAddLibrary As System.Web.UI.WebControls.LinkButton
       Protected WithEvents Label2 As System.Web.UI.WebControls.Label
       Protected WithEvents lblHelp As System.Web.UI.WebControls.Label
       Protected WithEvents imgOletus As System.Web.UI.WebControls.Image
       Protected WithEvents lblHelp2 As System.Web.UI.WebControls.Label
       Protected WithEvents dgLibrary As System.Web.UI.WebControls.DataGrid

#End Region

	Private Enum pniSarake As Integer
		eniLibrary = 0
		eniProductionLibrary = 1
           eniDefault = 2
           eniButtons = 3
       End Enum

       ''' <summary>
       ''' Row shape the query projects into; dgLibrary_ItemCreated casts DataItem back to this
       ''' type, so the query and that handler must agree on it.
       ''' </summary>
       Public Class GridDataItem
           Public Property ID() As Int32
           Public Property YleNimikkeisto_ID() As String
           Public Property NimikkeistoTyyppi() As Int16
           Public Property Selite() As String
           Public Property Oletus() As Int16
       End Class

	''' <summary>
	''' LoadParameters runs on every request, so priParams is filled before BindGrid, Edit, Add or a
	''' grid command read ProductionLibraryType; the texts and the binding below run only on the
	''' first load.
	''' </summary>
	Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
           LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary)

           If Not IsPostBack Then


               imgOletus.ImageUrl = proApp.UIS.puImagePath.ImageCheckOn
               ' A type of 2, for example, takes VIE00005, VIE00006 and VIE00010 and the
               ' DBGLetterLibrary2 header for column 1; a type outside 1 to 3 leaves the labels
               ' and header as they are.
               Select Case priParams.ProductionLibraryType
                   Case 1
                       lblHeading2.Text = GetLocalResourceObject("VIE00001").ToString
                       lblHelp.Text = GetLocalResourceObject("VIE00002").ToString
                       lnbAddLibrary.Text = GetLocalResourceObject("VIE00009").ToString
                       dgLibrary.Columns(1).HeaderText = GetLocalResourceObject("DBGLetterLibrary1").ToString
                   Case 2
                       lblHeading2.Text = GetLocalResourceObject("VIE00005").ToString
                       lblHelp.Text = GetLocalResourceObject("VIE00006").ToString
                       lnbAddLibrary.Text = GetLocalResourceObject("VIE00010").ToString
                       dgLibrary.Columns(1).HeaderText = GetLocalResourceObject("DBGLetterLibrary2").ToString
                   Case 3
                       lblHeading2.Text = GetLocalResourceObject("VIE00007").ToString
                       lblHelp.Text = GetLocalResourceObject("VIE00008").ToString
                       lnbAddLibrary.Text = GetLocalResourceObject("VIE00011").ToString
                       dgLibrary.Columns(1).HeaderText = GetLocalResourceObject("DBGLetterLibrary3").ToString
               End Select

               Dim Tulos As talnotec.Common.Bus.SBFunctionErrorResult
               ' A binding failure is shown through the main form, so the page still renders with
               ' the grid left empty.
               Tulos = BindGrid()
               If Tulos.HasError Then proApp.UIS.puMainForm.VirheNayta(Tulos.SBErr)

           End If

	End Sub

	''' <summary>
	''' Reads the rows of the current library type, sorted by YleNimikkeisto_ID, Oletus and Selite
	''' (the type is fixed by the filter), and binds them; any exception is caught and stored in the
	''' returned result.
	''' </summary>
	Private Function BindGrid() As talnotec.Common.Bus.SBFunctionErrorResult
		Dim Tulos As New talnotec.Common.Bus.SBFunctionErrorResult
		Try
               Using varProductionDB As New selranix.common.ProductionEntities(selranix.common.ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                   With varProductionDB
                       Dim productionLibrary = (From l In .YleLitteranimikkeisto
                                           Where l.NimikkeistoTyyppi = priParams.ProductionLibraryType
                                           Order By l.YleNimikkeisto_ID, l.NimikkeistoTyyppi, l.Oletus, l.Selite
                                          Select New GridDataItem() With {.ID = l.ID, .YleNimikkeisto_ID = l.YleNimikkeisto_ID, .Selite = l.Selite,
                                                                          .NimikkeistoTyyppi = l.NimikkeistoTyyppi, .Oletus = l.Oletus
                                                                          })
                       ' The query is deferred and runs during DataBind, so binding has to happen
                       ' inside the Using while the context is still open.
                       dgLibrary.DataSource = productionLibrary
                       dgLibrary.DataBind()

                   End With

               End Using

           Catch Ex As Exception
               Tulos.SBErr.SetError(Ex)
           End Try
           Return Tulos

       End Function

       ''' <summary>
       ''' Matching ignores case through ToUpper, so "DataGridEdit" and "datagridedit" both give
       ''' ImageButtonEdit; an unknown type returns an empty string.
       ''' </summary>
       Public Function GridGetImageURL(ByVal vImageButtonType As String) As String
           ' Mahdolliset napit:
           ' DataGridDelete        Poista
           ' DataGridEdit          Muokkaa
           Dim ImageURL As String = ""

           Select Case vImageButtonType.ToUpper
               Case "DATAGRIDDELETE"
                   ImageURL = proApp.UIS.puImagePath.ImageButtonDelete
               Case "DATAGRIDEDIT"
                   ImageURL = proApp.UIS.puImagePath.ImageButtonEdit
               Case "DEFAULT"
                   ImageURL = proApp.UIS.puImagePath.ImageCheckOn
           End Select

           Return ImageURL

       End Function

       ''' <summary>
       ''' The integer flag is turned into a Boolean by RecoToBus_TF.
       ''' </summary>
       Public Function GridShowPicture(ByVal vValue As Int32) As Boolean
           Return talnotec.Common.Bus.SBFormat.RecoToBus_TF(vValue)
       End Function

       ''' <summary>
       ''' Header and footer rows have ItemIndex -1 and are skipped. DataItem is set only while rows
       ''' are created by DataBind, so on a postback the attribute added here comes back from view
       ''' state instead.
       ''' </summary>
       Private Sub dgLibrary_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgLibrary.ItemCreated
           Dim btnDelete As System.Web.UI.WebControls.ImageButton
           Dim strLibraryName As String
           Dim strConfirm As String

           ' Asetetaan DataGridin vahvistusviestit
           If e.Item.ItemIndex > -1 Then
               If Not IsNothing(e.Item.DataItem) Then

                   btnDelete = e.Item.FindControl("imgDelete")
                   Dim item As GridDataItem = e.Item.DataItem
                   ' A row with YleNimikkeisto_ID "A1" and Selite "Door" gives "A1/Door" for the
                   ' confirmation text.
                   strLibraryName = item.YleNimikkeisto_ID & "/" & item.Selite

                   ' Viedään strLibraryName varmistusta varten
                   strLibraryName = Admin.SBWebYle.YleRemoveForbiddenScriptMarks(strLibraryName)
                   strConfirm = String.Format(GetLocalResourceObject("VIE00004").ToString, strLibraryName)
                   ' When the user cancels the confirm dialog the handler returns false, so the
                   ' Delete command never posts back.
                   btnDelete.Attributes.Add("onclick", "return confirm('" & strConfirm & "');")

               End If
           End If
       End Sub

       ''' <summary>
       ''' Ignores header rows, reads the clicked row's key from DataKeys by its row position, and
       ''' dispatches on the command name; other command names do nothing.
       ''' </summary>
       Private Sub dgLibrary_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgLibrary.ItemCommand
           Dim ID As Int32
           Dim Tulos As talnotec.Common.Bus.SBFunctionErrorResult

           ' Ei tehdä mitään otsikkoriveille
           If e.Item.ItemIndex = -1 Then Exit Sub
           ID = talnotec.Common.Bus.SBFormat.RecoToBus_Int(dgLibrary.DataKeys(e.Item.ItemIndex))

           Select Case e.CommandName
               Case "Edit"
                   Edit(ID)
               Case "Delete"

                   Tulos = Delete(ID)
                   If Tulos.HasError Then proApp.UIS.puMainForm.VirheNayta(Tulos.SBErr)
           End Select

       End Sub

       ''' <summary>
       ''' The parameters are stored under the edit page type before PageLataa loads that same type,
       ''' so the edit page can read the update state, the row ID and the library type.
       ''' </summary>
       Private Sub Edit(ByVal vID As Int32)
           Dim EditParams As New Admin.clsUIParameters.clsUIEditProductionLibrary

           EditParams.EditState = Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
           EditParams.EditNumericID = vID
           EditParams.ProductionLibraryType = priParams.ProductionLibraryType
           proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLibrary, EditParams, 0)

           proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLibrary)


       End Sub

	''' <summary>
	''' Same hand-off as Edit, but with the insert state and no ID, so the edit page starts a new
	''' row of the current library type.
	''' </summary>
	Private Sub Add()
           Dim EditParams As New Admin.clsUIParameters.clsUIEditProductionLibrary

           EditParams.EditState = Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
           EditParams.ProductionLibraryType = priParams.ProductionLibraryType


           proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLibrary, EditParams, 0)

           proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLibrary)

       End Sub

       ''' <summary>
       ''' Opens a connection, returning at once if that fails, then deletes the row and rebinds so
       ''' it disappears from the grid; the rebind result replaces Tulos.
       ''' </summary>
       Private Function Delete(ByVal vID As Int32) As talnotec.Common.Bus.SBFunctionErrorResult
           Dim Tulos As New talnotec.Common.Bus.SBFunctionErrorResult

           Using LibraryDB As New SqlClient.SqlConnection
               If talnotec.db.SBDB.OpenConnection(LibraryDB, proApp.DB.ConnectionString).HasError(Tulos.SBErr) Then Return Tulos

               ' HasError(Tulos.SBErr) copies any error from the delete into Tulos, which blocks
               ' the rebind on the next line.
               If Not Tulos.HasError Then selranix.common.clsBProduction.DeleteYleLetterLibrary(vID, LibraryDB).HasError(Tulos.SBErr)
               If Not Tulos.HasError Then Tulos = BindGrid()

           End Using

           Return Tulos

       End Function

       Private Sub lnbAddLibrary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddLibrary.Click
           Add()

       End Sub
   End Class

   Public Class ctfRepairExpressActivation
       Inherits SBUserControl

#Region " Web Form Designer Generated Code "

       Protected WithEvents CtlFormHeader1 As GalteDor.Admin.ctlFormHeader
       Protected WithEvents tblHeader As System.Web.UI.HtmlControls.HtmlTable
       Protected WithEvents lblHeading2 As System.Web.UI.WebControls.Label
       Protected WithEvents imgErr As System.Web.UI.WebControls.Image
       Protected WithEvents lblHelp As System.Web.UI.WebControls.Label
       Protected WithEvents cmdRepair As System.Web.UI.WebControls.Button
       Protected WithEvents cmdCancel As System.Web.UI.WebControls.Button

#End Region


       ''' <summary>
       ''' The form header is refreshed only on the first load.
       ''' </summary>
       Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

           If Not IsPostBack Then
               Me.CtlFormHeader1.Paivita(Admin.clsBtyypit.pnuMainHeading.eniSystemAdministration)

           End If



       End Sub


       ''' <summary>
       ''' On success the licenses page is loaded. Otherwise the error is shown on the hosting page,
       ''' which must be an SBPage for the cast to work.
       ''' </summary>
       Protected Sub cmdRepair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepair.Click
           Dim Tulos As talnotec.Common.Bus.SBFunctionErrorResult

           Tulos = RepairActivation()
           With Tulos
               If Not .HasError Then
                   proApp.UIS.puLoadPage.PageLataa(Me, GalteDor.Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniLicenses)
               Else
                   CType(Me.Page, SBPage).VirheNayta(.SBErr)

               End If
           End With

           Tulos = Nothing
       End Sub

       ''' <summary>
       ''' Runs its steps in order on one connection: open, read the server info, collect the
       ''' missing activations, repair each one. Every step runs only while Tulos has no error, so
       ''' the first failure skips the rest.
       ''' </summary>
       Private Function RepairActivation() As talnotec.Common.Bus.SBFunctionErrorResult
           Dim Tulos As New talnotec.Common.Bus.SBFunctionErrorResult
           Dim ServerInfo As clsBLicenses.ciServerInfo = Nothing

           Using SBDB As New SqlClient.SqlConnection
               ' A connection error is copied into Tulos, so none of the database steps below run.
               With talnotec.db.SBDB.OpenConnection(SBDB, proApp.DB.ReturnConnectionString)
                   If .HasError Then Tulos.SBErr.SetError(.SBErr)
               End With

               ' 0. Haetaan serveri-info
               If Not Tulos.HasError Then
                   ' ServerInfo stays Nothing when this read fails, but the repairs are then
                   ' skipped because Tulos carries the error.
                   Dim TuloksienTunnistepaikka = clsBLicenses.ReturnDBAndServerInfo(SBDB)
                   If Not TuloksienTunnistepaikka.HasError Then
                       ServerInfo = TuloksienTunnistepaikka.ReturnValue
                   Else
                       Tulos.SBErr.SetError(TuloksienTunnistepaikka.SBErr)

                   End If
               End If

               ' 2. Katsotaan, mikä tarvitaan
               If Not Tulos.HasError Then
                   Dim Puutokset As New List(Of clsBLicenses.pnuLicenseRowType)
                   ' The call fills Puutokset with the missing row types; repairs are attempted
                   ' only when it reports that not all activations are present.
                   If Not clsBLicenses.CheckAllProgramActivations(SBDB, True, Puutokset).ReturnValue Then
                       ' Aktivaatio puuttuu

                       If Puutokset.Contains(clsBLicenses.pnuLicenseRowType.enuiLinkProject) Then Tulos = clsBLicenses.RepairProgramActivation(clsBLicenses.pnuLicenseRowType.enuiLinkProject, SBDB, ServerInfo)
                       If Not Tulos.HasError AndAlso Puutokset.Contains(clsBLicenses.pnuLicenseRowType.enuTCMBrowser) Then Tulos = clsBLicenses.RepairProgramActivation(clsBLicenses.pnuLicenseRowType.enuTCMBrowser, SBDB, ServerInfo)
                       If Not Tulos.HasError AndAlso Puutokset.Contains(clsBLicenses.pnuLicenseRowType.enuTCMProduction) Then Tulos = clsBLicenses.RepairProgramActivation(clsBLicenses.pnuLicenseRowType.enuTCMProduction, SBDB, ServerInfo)

                   End If
               End If

               ' The connection is closed here before the Using block disposes it.
               talnotec.db.SBDB.CloseConnection(SBDB)

           End Using

           Return Tulos

       End Function

       ''' <summary>
       ''' Cancel leaves without any changes and loads the start page.
       ''' </summary>
       Protected Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
           proApp.UIS.puLoadPage.StartPageLataa(Me.Page)

       End Sub
   End Class

Namespace Admin

    ''' <summary>
    ''' Delegate type for a function that takes a number of seconds and returns a Date.
    ''' </summary>
    Public Delegate Function GoDelegate(ByVal Seconds As Integer) As Date

End Namespace
