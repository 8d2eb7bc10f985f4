Imports System.Data.SqlClient
Imports talnotec.Common.Bus

Namespace Admin
''' <summary>
''' The backup and restore of the admin data (the transfer file): the chosen lookup tables are written
''' to an XML data set file with a marker row holding the copy options and the chosen classification
''' systems and summary templates; with a password the file is encrypted line by line (clsCrypto). A
''' restore reads the options from the file, and replaces the rows of the chosen tables by the file's
''' rows (delete by ID, insert) in one transaction.
''' </summary>
Partial Public Class ctfMaintenanceBackUp

    ''' <summary>
    ''' This is the name of the marker table that TeeVarmuuskopio writes, and LueSiirtoTiedosto
    ''' rejects any file whose first row in this table lacks the expected identifier.
    ''' </summary>
    Private Const VMY_INFOTABLE As String = "SiirtoTiedosto"

    ''' <summary>Tables copied for each option: name, and the condition that limits the rows (Nothing = all rows).</summary>
    Private Function KopioitavatTaulut(ByVal vVaihtoehdot As Integer) As List(Of KeyValuePair(Of String, String))
        ' Tables are added in a fixed order, and the restore works through them in the same order.
        ' Example: with options 127, two chosen systems and no chosen templates, the list gets six
        ' tables; YleMalli is left out because lMallit is empty.
        Dim lTaulut As New List(Of KeyValuePair(Of String, String))
        Dim lNimikkeistot As String = InLista(priParametrisivu.ValitutNimikkeistot, "@n")
        ' The classification tables are included only when the bit is set and at least one system
        ' is chosen. Their conditions use placeholders, not values, and both tables share the same
        ' list.
        If (vVaihtoehdot And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyItemLibrary) <> 0 AndAlso lNimikkeistot.Length > 0 Then
            lTaulut.Add(New KeyValuePair(Of String, String)("YleNimikkeisto", "ID IN (" & lNimikkeistot & ")"))
            lTaulut.Add(New KeyValuePair(Of String, String)("YleNimikkeistoRyhma", "YleNimikkeisto_ID IN (" & lNimikkeistot & ")"))
        End If
        If (vVaihtoehdot And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyProjectTypes) <> 0 Then
            lTaulut.Add(New KeyValuePair(Of String, String)("YleHankeTyyppi", Nothing))
        End If
        If (vVaihtoehdot And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyGroups) <> 0 Then
            lTaulut.Add(New KeyValuePair(Of String, String)("YleProjektiRyhma", Nothing))
        End If
        If (vVaihtoehdot And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyConstructionType) <> 0 Then
            lTaulut.Add(New KeyValuePair(Of String, String)("YleRakennustyyppi", Nothing))
        End If
        Dim lMallit As String = InLista(priParametrisivu.ValitutYhteenvetoMallit, "@m")
        If (vVaihtoehdot And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyLayoutModels) <> 0 AndAlso lMallit.Length > 0 Then
            lTaulut.Add(New KeyValuePair(Of String, String)("YleMalli", "ID IN (" & lMallit & ")"))
        End If
        If (vVaihtoehdot And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyMainHeadings) <> 0 Then
            lTaulut.Add(New KeyValuePair(Of String, String)("YleMuutErat", Nothing))
        End If
        Return lTaulut
    End Function

    ''' <summary>The parameter names (vNimi0, vNimi1, ...) of the chosen values as an SQL list; LisaaParametrit gives their values.</summary>
    Private Shared Function InLista(Of T)(ByVal voArvot As List(Of T), ByVal vNimi As String) As String
        ' Only the number of values is used. The names are vNimi followed by the index 0 to
        ' Count-1, which is the scheme LisaaParametrit uses for the values. A list that is Nothing
        ' or empty gives "".
        Dim lSB As New System.Text.StringBuilder
        If voArvot IsNot Nothing Then
            For i As Integer = 0 To voArvot.Count - 1
                SBWebYle.YLEAppendToSB(lSB, vNimi & i, ", ")
            Next
        End If
        Return lSB.ToString
    End Function

    Private Shared Sub LisaaParametrit(Of T)(ByVal voKomento As SqlCommand, ByVal voArvot As List(Of T), ByVal vNimi As String)
        ' Parameters are added only when the command text names this prefix, so tables that have
        ' no condition get no unused parameters.
        If voArvot Is Nothing OrElse Not voKomento.CommandText.Contains(vNimi) Then Return
        For i As Integer = 0 To voArvot.Count - 1
            voKomento.Parameters.AddWithValue(vNimi & i, voArvot(i))
        Next
    End Sub

    ''' <summary>Runs the backup or the restore that the form was opened for.</summary>
    Private Sub SuoritaValinnat()
        ' The chosen options are stored in view state before the run, so they survive the postback
        ' even if the run throws.
        priParametrisivu.ValitutKopiointiVaihtoehdot = PalautaValitutKopiointiVaihtoehdot()
        priParametrisivu.AsetaViewStateen(Me.ViewState)
        Try
            If priParametrisivu.BackUp Then
                TeeVarmuuskopio()
            Else
                PalautaVarmuuskopio()
            End If
            ' Failures reported through proApp.ERR are shown as errors, while exceptions are
            ' caught below and shown under number -999997.
            If proApp.ERR.HasError Then
                proApp.UIS.puMainForm.VirheNayta(proApp.ERR)
            Else
                lblDone.Visible = True
                cmdBackUp.Visible = False
            End If
        Catch ex As Exception
            proApp.UIS.puMainForm.VirheKirjoita(-999997, ex.Message)
            AsetaVirheTila()
        End Try
    End Sub

    Private Sub TeeVarmuuskopio()
        Dim lDS As New DataSet("TCMSiirto")
        ' The marker row records the identifier, the option bits and the chosen lists joined by
        ' tabs. A list that is Nothing is written as "", which the restore reads back as an empty
        ' list.
        Dim lInfo As DataTable = lDS.Tables.Add(VMY_INFOTABLE)
        lInfo.Columns.Add("Tunniste", GetType(String))
        lInfo.Columns.Add("KopiointiVaihtoehdot", GetType(Integer))
        lInfo.Columns.Add("Nimikkeistot", GetType(String))
        lInfo.Columns.Add("YhteenvetoMallit", GetType(String))
        lInfo.Columns.Add("YhteenvetoMallitTeksti", GetType(String))
        lInfo.Rows.Add(VMY_SIIRTOTIEDOSTONSUOJAUSTUNNISTE, priParametrisivu.ValitutKopiointiVaihtoehdot,
                       String.Join(vbTab, If(priParametrisivu.ValitutNimikkeistot, New List(Of String))),
                       String.Join(vbTab, If(priParametrisivu.ValitutYhteenvetoMallit, New List(Of Integer))),
                       String.Join(vbTab, If(priParametrisivu.ValitutYhteenvetoMallitTeksti, New List(Of String))))

        Using lConnection As New SqlConnection(proApp.DB.ConnectionString)
            lConnection.Open()
            ' Each table is filled into a DataTable with the same name as the database table. The
            ' restore looks tables up by that name.
            For Each lTaulu In KopioitavatTaulut(priParametrisivu.ValitutKopiointiVaihtoehdot)
                Dim lSQL As String = SBWebYle.YLEYhdistaMJ("SELECT * FROM " & lTaulu.Key, lTaulu.Value)
                Using lAdapter As New SqlDataAdapter(lSQL, lConnection)
                    ' Both parameter sets are offered to every SELECT. LisaaParametrit adds only
                    ' the set whose prefix appears in that command.
                    LisaaParametrit(lAdapter.SelectCommand, priParametrisivu.ValitutNimikkeistot, "@n")
                    LisaaParametrit(lAdapter.SelectCommand, priParametrisivu.ValitutYhteenvetoMallit, "@m")
                    lAdapter.Fill(lDS, lTaulu.Key)
                End Using
            Next
        End Using

        ' When no name is given, the file is placed in the server temp folder and named after the
        ' current tick count with the extension .VKY.
        If Len(Trim(priParametrisivu.TiedostoNimi)) = 0 Then
            priParametrisivu.TiedostoNimi = proApp.PhysicalServerTempDir(Nothing) & CStr(Now.Ticks) & ".VKY"
        End If
        If Len(priParametrisivu.TiedostonSalasana) = 0 Then
            ' WriteSchema keeps the column types in the file. The restore's ReadSchema depends on
            ' them, for example to recognise Byte() timestamp columns.
            lDS.WriteXml(priParametrisivu.TiedostoNimi, XmlWriteMode.WriteSchema)
        Else
            ' The plain XML goes to a .tmp file, which is encrypted into the target and then
            ' deleted whether or not encryption succeeded. If encryption fails, the error carries
            ' the file name.
            Dim lTemp As String = priParametrisivu.TiedostoNimi & ".tmp"
            lDS.WriteXml(lTemp, XmlWriteMode.WriteSchema)
            If System.IO.File.Exists(priParametrisivu.TiedostoNimi) Then System.IO.File.Delete(priParametrisivu.TiedostoNimi)
            Dim lCrypto As New clsCrypto(priParametrisivu.TiedostonSalasana)
            Dim lOK As Boolean = lCrypto.CryptFile(lTemp, priParametrisivu.TiedostoNimi)
            System.IO.File.Delete(lTemp)
            If Not lOK Then proApp.ERR.AsetaVirhe(-999997, priParametrisivu.TiedostoNimi)
        End If
        ' View state is stored again so a generated file name is kept for later postbacks.
        priParametrisivu.AsetaViewStateen(Me.ViewState)
        ' The written file goes to the browser, as Restore takes a backup only as an upload.
        If Not proApp.ERR.HasError Then clsFile.LataaTiedostoKayttajalle(Me, priParametrisivu.TiedostoNimi)
    End Sub

    ''' <summary>Reads the transfer file, decrypting it with the password when one was given. Nothing when it is no transfer file.</summary>
    Private Function LueSiirtoTiedosto() As DataSet
        Dim lTiedosto As String = priParametrisivu.TiedostoNimi
        ' A blank or missing file name gives Nothing, and callers report that as "choose a file".
        If Len(Trim(lTiedosto)) = 0 OrElse Not System.IO.File.Exists(lTiedosto) Then Return Nothing
        Dim lDS As New DataSet
        Try
            ' Any exception while decrypting or reading the XML, such as a wrong password or a
            ' file that is not XML, leads to Nothing.
            If Len(priParametrisivu.TiedostonSalasana) = 0 Then
                lDS.ReadXml(lTiedosto, XmlReadMode.ReadSchema)
            Else
                Dim lTemp As String = lTiedosto & ".xml"
                If System.IO.File.Exists(lTemp) Then System.IO.File.Delete(lTemp)
                If Not New clsCrypto(priParametrisivu.TiedostonSalasana).DeCryptFile(lTiedosto, lTemp) Then Return Nothing
                lDS.ReadXml(lTemp, XmlReadMode.ReadSchema)
                System.IO.File.Delete(lTemp)
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Dim lInfo As DataTable = lDS.Tables(VMY_INFOTABLE)
        ' Only the first marker row is checked, and its identifier must equal the constant that
        ' TeeVarmuuskopio writes.
        If lInfo Is Nothing OrElse lInfo.Rows.Count = 0 OrElse SBFormat.RecoToBus_S(lInfo.Rows(0)("Tunniste")) <> VMY_SIIRTOTIEDOSTONSUOJAUSTUNNISTE Then Return Nothing
        Return lDS
    End Function

    ''' <summary>Shows the copy options, classification systems and templates that the chosen file holds.</summary>
    Private Sub HaeTiedostonKopiointiVaihtoehdot()
        Dim lDS As DataSet = LueSiirtoTiedosto()
        If lDS Is Nothing Then
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00323, "Valitse palautettava tiedosto.", "", "", ""))
            AsetaVirheTila()
            Return
        End If
        Dim lInfo As DataRow = lDS.Tables(VMY_INFOTABLE).Rows(0)
        ' Splitting on tabs with RemoveEmptyEntries reverses the join done by the backup. For
        ' example, "A<tab>B" gives [A, B] and "" gives an empty list. Each template ID is
        ' converted with CInt.
        Dim lNimikkeistot As New List(Of String)(SBFormat.RecoToBus_S(lInfo("Nimikkeistot")).Split(New Char() {CChar(vbTab)}, StringSplitOptions.RemoveEmptyEntries))
        Dim lMallit As New List(Of Integer)
        For Each lMalli As String In SBFormat.RecoToBus_S(lInfo("YhteenvetoMallit")).Split(New Char() {CChar(vbTab)}, StringSplitOptions.RemoveEmptyEntries)
            lMallit.Add(CInt(lMalli))
        Next
        Dim lMalliTekstit As New List(Of String)(SBFormat.RecoToBus_S(lInfo("YhteenvetoMallitTeksti")).Split(New Char() {CChar(vbTab)}, StringSplitOptions.RemoveEmptyEntries))

        ' The available and the chosen lists are both set to the file's contents, so everything
        ' the file holds starts out selected.
        priParametrisivu.Nimikkeistot = lNimikkeistot
        priParametrisivu.ValitutNimikkeistot = lNimikkeistot
        priParametrisivu.YhteenvetoMallit = lMallit
        priParametrisivu.ValitutYhteenvetoMallit = lMallit
        priParametrisivu.YhteenvetoMallitTeksti = lMalliTekstit
        priParametrisivu.ValitutYhteenvetoMallitTeksti = lMalliTekstit
        priParametrisivu.ValitutKopiointiVaihtoehdot = CShort(SBFormat.RecoToBus_Int(lInfo("KopiointiVaihtoehdot")))

        ' The option controls and selections are refreshed from the file's option bits, then saved
        ' to view state.
        AsetaValitutKopiointiVaihtoehdot(priParametrisivu.ValitutKopiointiVaihtoehdot)
        AsetaValinnat()
        priParametrisivu.AsetaViewStateen(Me.ViewState)
    End Sub

    Private Sub PalautaVarmuuskopio()
        Dim lDS As DataSet = LueSiirtoTiedosto()
        If lDS Is Nothing Then
            proApp.ERR.AsetaVirhe(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00323, "Valitse palautettava tiedosto.", "", "", ""))
            Return
        End If
        ' Only what the file holds and the user kept ticked is restored.
        Dim lVaihtoehdot As Integer = priParametrisivu.ValitutKopiointiVaihtoehdot And SBFormat.RecoToBus_Int(lDS.Tables(VMY_INFOTABLE).Rows(0)("KopiointiVaihtoehdot"))

        Using lConnection As New SqlConnection(proApp.DB.ConnectionString)
            lConnection.Open()
            ' All deletes and inserts run in one transaction. If an exception is thrown before
            ' Commit, the transaction is disposed uncommitted and rolled back, and the exception
            ' reaches the catch in SuoritaValinnat.
            Using lTransaction As SqlTransaction = lConnection.BeginTransaction
                ' The options ANDed above choose the tables. For example, 9 ticked and 5 in the
                ' file give 1, so only the classification tables are restored, and only when a
                ' system is still chosen, because KopioitavatTaulut requires one.
                For Each lTaulu In KopioitavatTaulut(lVaihtoehdot)
                    Dim lData As DataTable = lDS.Tables(lTaulu.Key)
                    ' A table chosen in the options but missing from the file is skipped.
                    If lData Is Nothing Then Continue For
                    For Each lRivi As DataRow In lData.Rows
                        ' Each row of the file replaces the database row with the same ID.
                        ' Database rows whose ID is not in the file are kept. Every restored table
                        ' must have an ID column.
                        Using lDelete As New SqlCommand("DELETE FROM " & lTaulu.Key & " WHERE ID = @ID", lConnection, lTransaction)
                            lDelete.Parameters.AddWithValue("@ID", lRivi("ID"))
                            lDelete.ExecuteNonQuery()
                        End Using
                        Dim lSarakkeet As New List(Of String)
                        Dim lParametrit As New List(Of String)
                        Using lInsert As New SqlCommand With {.Connection = lConnection, .Transaction = lTransaction}
                            ' Parameters are named by column index, so a skipped column leaves a
                            ' gap in the numbering, such as @p0 and @p2, which does no harm.
                            For i As Integer = 0 To lData.Columns.Count - 1
                                ' A timestamp column is set by the server.
                                If lData.Columns(i).DataType Is GetType(Byte()) AndAlso lData.Columns(i).ColumnName.ToLower.Contains("ts") Then Continue For
                                ' Column names are bracketed so that names which are reserved
                                ' words or contain spaces still work.
                                lSarakkeet.Add("[" & lData.Columns(i).ColumnName & "]")
                                lParametrit.Add("@p" & i)
                                lInsert.Parameters.AddWithValue("@p" & i, lRivi(i))
                            Next
                            ' The column list comes from the file's schema, so it must match the
                            ' database table's columns.
                            lInsert.CommandText = "INSERT INTO " & lTaulu.Key & " (" & String.Join(", ", lSarakkeet) & ") VALUES (" & String.Join(", ", lParametrit) & ")"
                            lInsert.ExecuteNonQuery()
                        End Using
                    Next
                Next
                ' The commit runs only after every chosen table has been processed.
                lTransaction.Commit()
            End Using
        End Using
    End Sub

End Class
End Namespace
