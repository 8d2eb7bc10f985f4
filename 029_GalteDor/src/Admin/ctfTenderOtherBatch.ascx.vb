' Lists batch rows in a DataGrid bound directly to a SqlDataReader and routes row actions to edit
' or delete. On the first request, Page_Load sets the header and calls BindGrid, which opens the
' connection, binds the reader and closes both. While rows are built, ItemCreated reads the
' reader's current row to put a confirm prompt on each delete button. ItemCommand sends Edit to
' Update, which loads the edit page in update mode with the row key. It sends Delete to Delete and
' rebinds only on success; the add link loads the same edit page in insert mode.
Imports System.Web.UI.WebControls
Imports selranix.common
Namespace Admin
Public Class ctfTenderOtherBatch
    Inherits SBUserControl

    Private Enum pniSarake As Integer
        eniNimi = 0
        eniKaava = 1
        eniTypeA = 2
        eniTypeB = 3
        eniTypeC = 4
        eniButtons = 5
    End Enum
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Postbacks skip rebinding and rebuild the grid from its view state, so the database is
        ' read only on the first request and after a delete.
        If Not IsPostBack Then

            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

            Call BindGrid()

        End If
    End Sub

    '***********************************************************
    'procedure: BindGrid
    'args:      
    'desc:      Sitomismetodi
    '***********************************************************
    Private Sub BindGrid()

        Dim ysqlRS As System.Data.SqlClient.SqlDataReader
        Dim yBSys As clsBOther
        Dim vKannaSortOrderField As String
        Dim vKannaFirstSortOrderField As String

        yBSys = New clsBOther()


        ' The sort field stays empty and "Nimi" is passed as the first sort field.
        vKannaSortOrderField = ""
        vKannaFirstSortOrderField = "Nimi"

        ' The reader needs an open connection, so DataBind must run between this open and the
        ' close below.
        proApp.DB.OpenConnection()

        ysqlRS = yBSys.ReturnYleMuutEratDataReader(vKannaSortOrderField, vKannaFirstSortOrderField)

        ' A Nothing reader means the query failed; the error is then taken from SBErr.
        If Not IsNothing(ysqlRS) Then


            dgBatch.DataSource = ysqlRS
            dgBatch.DataBind()

            ' The reader is closed before its connection.
            ysqlRS.Close()

        Else

            proApp.UIS.puMainForm.VirheNayta(yBSys.SBErr)

        End If

        proApp.DB.CloseConnection()


        yBSys = Nothing

    End Sub

    Public Function GridHaeImageURL(vImageButtonType As String) As String

        Dim vURL As String


        vURL = ""

        ' The match ignores case, so "DataGridEdit" gives the edit image path; any other text
        ' gives an empty string.
        Select Case vImageButtonType.ToUpper

            Case "DATAGRIDDELETE" : vURL = proApp.UIS.puImagePath.ImageButtonDelete

            Case "DATAGRIDEDIT" : vURL = proApp.UIS.puImagePath.ImageButtonEdit

        End Select

        Return vURL

    End Function
    Private Sub Update(ByVal vNimi As String)

        Dim yUIEdit As New clsUIParameters.clsUIEditTenderOtherBatch



        yUIEdit.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        yUIEdit.Edit_Editoitavan_ID = vNimi

        Call proApp.UIS.puLoadPage.EditTenderOtherPatchPageLataa(Me, yUIEdit)


    End Sub
    Private Function Delete(ByVal vNimi As String) As Boolean

        Dim yBSys As New clsBOther


        ' Returns True only when the row was deleted; on failure the error is shown and False
        ' stops the caller from rebinding.
        If yBSys.DeleteYleMuutErat(vNimi) Then

            Delete = True

        Else

            Delete = False
            proApp.UIS.puMainForm.VirheNayta(yBSys.SBErr)

        End If

        yBSys = Nothing

    End Function

    Private Sub lnbAddBatch_Click(sender As Object, e As EventArgs) Handles lnbAddBatch.Click

        Dim yUIEdit As New clsUIParameters.clsUIEditTenderOtherBatch

        yUIEdit.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert


        Call proApp.UIS.puLoadPage.EditTenderOtherPatchPageLataa(Me, yUIEdit)


    End Sub

    Private Sub dgBatch_ItemCreated(sender As Object, e As DataGridItemEventArgs) Handles dgBatch.ItemCreated

        Dim ysqlRS As System.Data.SqlClient.SqlDataReader
        Dim yImgDel As ImageButton
        Dim vDELClientScriptEnable As String
        Dim vNimi As String

        ' Header and footer items have index -1 and get no delete prompt.
        If e.Item.ItemIndex > -1 Then


            ' DataSource is the reader only during BindGrid's DataBind; when items are recreated
            ' from view state it is Nothing, and the check below skips them.
            ysqlRS = DirectCast(dgBatch.DataSource, System.Data.SqlClient.SqlDataReader)

            If Not ysqlRS Is Nothing Then


                yImgDel = DirectCast(e.Item.FindControl("imgDelete"), ImageButton)

                ' The item is created while the reader is on its row, so this reads that row's
                ' name.
                vNimi = SBWebYle.YLEFormatS(ysqlRS("Nimi"))
                If Len(Trim(vNimi)) Then


                    vNimi = SBWebYle.YleRemoveForbiddenScriptMarks(vNimi)

                    ' The name fills the <1> placeholder, and forbidden script marks were removed
                    ' first because it sits inside a quoted script string.
                    vDELClientScriptEnable = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00319, "Delete batch row <1>?", vNimi, "", "")
                    ' If the user cancels the confirm, it returns false and no Delete postback is
                    ' sent.
                    yImgDel.Attributes.Add("onclick", "return confirm('" & vDELClientScriptEnable & "');")

                End If

            End If

        End If

    End Sub

    Private Sub dgBatch_ItemCommand(source As Object, e As DataGridCommandEventArgs) Handles dgBatch.ItemCommand
        If e.Item.ItemIndex <> -1 Then

            Dim key As String

            ' DataKeys uses the same index as the grid item, so the key belongs to the clicked
            ' row.
            key = SBWebYle.YLEFormatS(dgBatch.DataKeys(e.Item.ItemIndex))

            Select Case e.CommandName

                Case "Edit"
                    Call Update(key)

                Case "Delete"

                    If Delete(key) Then


                        Call BindGrid()

                    End If

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Turns a stored type number into its localized label; unknown numbers give an empty string.
    ''' </summary>
    Public Function PalautaTyyppiTekstina(vType As Integer) As String

        Select Case vType
            Case clsBtyypit.pnuMuutErat.eniEiKayteta
                Return (SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00320, "Ei käytetä", "", "", ""))
            Case clsBtyypit.pnuMuutErat.eniLuku
                Return (SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00321, "Luku", "", "", ""))
            Case clsBtyypit.pnuMuutErat.eniProsenttiluku
                Return (SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00322, "Prosenttiluku", "", "", ""))
            Case Else
                Return ""
        End Select
    End Function
End Class
End Namespace
