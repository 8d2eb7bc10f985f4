' Rebuilds and clears quantity data held in database tables, and checks that assembly, location
' and child assembly references exist before they are used.
' UpdateComponentQuantityFromBuildingElementComponent sums the RaEDigitointi rows of one
' RaErittely row by location and source, writes one component quantity per group, and then derives
' a new consumption or factor for the building element from the total. ClearExistingQuantities
' first reads the rows it will need and then, inside one proDBPort transaction, clears the
' quantities that one source application brought into a calculation and runs
' RakenneSijainnitRatkaise again for each affected assembly. The check functions only read data
' and report their outcome as a Boolean. All methods share proDBPort for database access and SBErr
' for error details, and most write failures through the clsBWriteLog instance they are given.
Imports System.Web
Imports System.Xml
Imports Talnotec.Common
Imports Talnotec.DB
Imports System.Text
Imports EVLALIA.QuariRex.SBWebYle
Imports Talnotec.TCM
Imports bussqlmuodosta = Talnotec.Common.Bus.SBFormat


Namespace QuariRex
Partial Public Class clsBAssembly


#Region "UpdateComponentQuantityFromBuildingElementComponent"

    ''' <summary>
    ''' Replaces the component quantities of one RaErittely row with values computed from its
    ''' RaEDigitointi rows. It deletes the existing quantities, inserts one per run of rows with the
    ''' same Sijainti_Tunnus and SourceApplication, and then turns the grand total into a
    ''' consumption or factor. Reads and the final consumption step pass proDBPort.Connection and
    ''' proDBPort.Transaction, so it runs inside whatever transaction the caller has open. It
    ''' returns True when no digitising rows exist, because nothing is changed then.
    ''' </summary>
    Private Function UpdateComponentQuantityFromBuildingElementComponent(ByVal viSession As ciSession, _
                                                                           ByVal vRaErittely_ID As Integer, _
                                                                           ByVal vMaararivi_ID As Integer, _
                                                                           ByVal vRakenne_ID As Integer, _
                                                                           ByVal vRaEMaaralahde As Nullable(Of Int32), _
                                                                           ByVal voLogiWriter As EVLALIA.QuariRex.clsBWriteLog) As Boolean
        Dim vlSQL As New StringBuilder, vlDS As New DataSet

        ' Running sum for the current location and source group. It is reset to 0 only after that
        ' group's insert succeeds.
        Dim vlCurCompQ As Double
        ' Sum of every group total. At the end it equals the sum over all rows, and it becomes the
        ' input to the consumption calculation.
        Dim vlCurBElemQ As Double
        Dim vlCurSPos As String
        Dim vlCurSourceApp As String
        Dim vlCurCompMRSR As Integer

        ' Passed unchanged to every insert call.
        Dim vlCompQTESErrID As Integer = 0
        ' Starts as True so that a row set with no digitising rows counts as success. Each failing
        ' step below sets it to False.
        UpdateComponentQuantityFromBuildingElementComponent = True

        vlSQL.Append("SELECT Sijainti_Tunnus, SourceApplication, Maaralahde, Digitoitumaara, Kerroin1, Kerroin2, Kerroin3, " & _
                     "Kerroin1b, Kerroin2b, Kerroin3b FROM RaEDigitointi " & _
                     "WHERE RaErittely_ID = ")
        vlSQL.Append(bussqlmuodosta.BusToSQL_Int(vRaErittely_ID))
        ' The sort is required because groups are detected by comparing each row with the next
        ' one. Unsorted rows with the same location and source could be split into several groups,
        ' and each group would insert its own quantity.
        vlSQL.Append(" ORDER BY Sijainti_Tunnus, SourceApplication")
        If proDBPort.FillDataset(vlDS, vlSQL.ToString, "RaEDigitointi", proDBPort.Connection, proDBPort.Transaction) Then
            If vlDS.Tables("RaEDigitointi").Rows.Count > 0 Then
                Dim vlRaEDigitointiRowCnt As Integer = vlDS.Tables("RaEDigitointi").Rows.Count
                Dim vlWhere As String = "RaErittely_ID = " & bussqlmuodosta.BusToSQL_Int(vRaErittely_ID)
                Dim vlLoop1 As Integer

                ' Existing component quantities for this RaErittely row are removed first, so
                ' repeated runs replace values instead of adding to them. If the delete fails,
                ' nothing is inserted and the function returns False.
                If Me.DeleteComponentQuantityWithWhere(viSession, vlWhere, voLogiWriter) Then

                    vlCurBElemQ = 0
                    vlCurCompQ = 0

                    For vlLoop1 = 0 To vlRaEDigitointiRowCnt - 1
                        vlCurSPos = bussqlmuodosta.RecoToBus_S(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Sijainti_Tunnus"))
                        vlCurSourceApp = bussqlmuodosta.RecoToBus_S(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("SourceApplication"))
                        ' This value is overwritten on every row, so the insert for a group
                        ' receives the Maaralahde of the group's last row.
                        vlCurCompMRSR = bussqlmuodosta.RecoToBus_Int(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("MaaraLahde"))
                        ' Each row adds Digitoitumaara multiplied by all six factors. For example,
                        ' 10 × 2 × 1 × 1 × 1 × 1 × 0.5 adds 10 to the group sum. A factor of 0
                        ' removes that row's share entirely.
                        vlCurCompQ += bussqlmuodosta.RecoToBus_Dbl(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Digitoitumaara")) * _
                                bussqlmuodosta.RecoToBus_Dbl(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Kerroin1")) * _
                                bussqlmuodosta.RecoToBus_Dbl(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Kerroin2")) * _
                                bussqlmuodosta.RecoToBus_Dbl(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Kerroin3")) * _
                                bussqlmuodosta.RecoToBus_Dbl(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Kerroin1b")) * _
                                bussqlmuodosta.RecoToBus_Dbl(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Kerroin2b")) * _
                                bussqlmuodosta.RecoToBus_Dbl(vlDS.Tables("RaEDigitointi").Rows(vlLoop1).Item("Kerroin3b"))
                        ' A group ends when the next row differs in location or source. Example
                        ' rows (A,X), (A,X), (B,X): at index 1 the sum of the first two rows is
                        ' inserted for A, and at index 2, the last row, the B group is inserted.
                        If vlLoop1 < vlRaEDigitointiRowCnt - 1 Then
                            If vlCurSPos <> bussqlmuodosta.RecoToBus_S(vlDS.Tables("RaEDigitointi").Rows(vlLoop1 + 1).Item("Sijainti_Tunnus")) Or _
                                vlCurSourceApp <> bussqlmuodosta.RecoToBus_S(vlDS.Tables("RaEDigitointi").Rows(vlLoop1 + 1).Item("SourceApplication")) Then
                                ' The group sum is added to the total before the insert is
                                ' attempted. When the insert fails, the loop stops and the total
                                ' is no longer used.
                                vlCurBElemQ += vlCurCompQ
                                ' A return value of -1 is treated as failure. Any other return
                                ' value counts as success, and the group sum then starts again at
                                ' 0.
                                If Me.InsertComponentQuantityFromBuildingElement(viSession, vRaErittely_ID, vMaararivi_ID, vlCurSPos, vlCurCompQ, vlCurSourceApp, Nothing, Nothing, Nothing, Nothing, voLogiWriter, vlCompQTESErrID, vlCurCompMRSR) = -1 Then
                                    'error on component qte update
                                    UpdateComponentQuantityFromBuildingElementComponent = False
                                    ' Stops at the first failed insert, so later groups are not
                                    ' written. The earlier delete is left for the caller's
                                    ' transaction handling.
                                    Exit For
                                Else
                                    vlCurCompQ = 0
                                End If
                            End If
                        Else
                            ' The last row always closes the group it belongs to, so the final
                            ' group is inserted even though no next row exists to compare with.
                            vlCurBElemQ += vlCurCompQ
                            If Me.InsertComponentQuantityFromBuildingElement(viSession, vRaErittely_ID, vMaararivi_ID, vlCurSPos, vlCurCompQ, vlCurSourceApp, Nothing, Nothing, Nothing, Nothing, voLogiWriter, vlCompQTESErrID, vlCurCompMRSR) = -1 Then
                                'error on component qte update
                                UpdateComponentQuantityFromBuildingElementComponent = False
                            End If
                        End If

                    Next vlLoop1

                    ' The building element figures are recomputed only if every group insert
                    ' succeeded.
                    If UpdateComponentQuantityFromBuildingElementComponent Then
                        'recalculate possible reference quantities
                        Dim vlNewB_ElemPer100 As Double

                        ' Derives vlNewB_ElemPer100 for vRakenne_ID from the total quantity
                        ' vlCurBElemQ, using the same connection and transaction. If this fails,
                        ' the function returns False.
                        If Me.GetBuildingElementComponentConsumption(viSession, vRakenne_ID, vlCurBElemQ, vlNewB_ElemPer100, voLogiWriter, proDBPort.Connection, proDBPort.Transaction) Then
                            Dim vlBElemFWhere As String = "RaErittely_ID = " & bussqlmuodosta.BusToSQL_Int(vRaErittely_ID)
                            ' When a Maaralahde value is given, the new value is stored as
                            ' consumption with that source. Without one, the factor of the
                            ' RaErittely row is updated instead. Both writes are limited to this
                            ' RaErittely_ID.
                            If vRaEMaaralahde.HasValue Then
                                UpdateComponentQuantityFromBuildingElementComponent = Me.UpdateBuildingElementComponentConsumption(viSession, vlBElemFWhere, vRaEMaaralahde.Value, vlNewB_ElemPer100, voLogiWriter)
                            Else 'update factor
                                UpdateComponentQuantityFromBuildingElementComponent = Me.UpdateBuildingElementComponentFactorWithWhere(viSession, vlNewB_ElemPer100, vlBElemFWhere, voLogiWriter)
                            End If
                        Else
                            UpdateComponentQuantityFromBuildingElementComponent = False

                        End If

                    End If
                Else
                    ' Reached when deleting the old component quantities failed.
                    UpdateComponentQuantityFromBuildingElementComponent = False
                End If


            Else
                'no rows !!
            End If
        Else
            ' Copies the port's error into this object so callers can read it from SBErr. The
            ' error is also logged.
            Me.SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("UpdateComponentQuantityFromBuildingElementComponent", "RaEDigitointi-rows get error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
            UpdateComponentQuantityFromBuildingElementComponent = False
        End If

        ' Local cleanup. The DataSet is disposed only if YLEIsObjValid accepts it.
        vlSQL = Nothing
        If YLEIsObjValid(vlDS) Then
            vlDS.Dispose()
        End If
        vlDS = Nothing

    End Function

#End Region

    ''' <summary>
    ''' Clears the quantities that SourceName brought into calculation vCalculationID, then
    ''' recalculates the assemblies whose quantities come from formula or factor. Before any write
    ''' it reads two lists: on databases of version 400000 or newer, the RaErittely rows with
    ''' digitised quantities from this source, and in every case the assemblies to recalculate. It
    ''' then opens a transaction and runs five steps in a fixed order, stopping at the first
    ''' failure: reset RaSijainti quantities, reset RaErittely.Menekki, delete digitised component
    ''' quantities (version 400000 or newer only), reset MRSijainti quantities, and run
    ''' RakenneSijainnitRatkaise per assembly. The transaction is committed only if every step
    ''' succeeded and is rolled back otherwise.
    ''' </summary>
    Public Function ClearExistingQuantities(ByVal viSession As ciSession,
                                            ByVal vProjectID As Integer,
                                            ByVal vCalculationID As Integer,
                                            ByVal SourceName As String,
                                            ByVal voLogiWriter As EVLALIA.QuariRex.clsBWriteLog) As Boolean


        Dim vlSQL As New StringBuilder, vlSuccess As Boolean, vlDefaultQCode As String
        Dim vlBProject As New clsBProject(proDbPort)
        Dim vlAssemblyDS, vlRaEDS As New DataSet
        Dim vlAddFilter As New StringBuilder

        Try

            ' The project's default quantity code identifies the source rows on databases older
            ' than 301000. It is also passed to RakenneSijainnitRatkaise later.
            vlDefaultQCode = vlBProject.GetDefaultQuantityCodeForProject(viSession, vProjectID)
            ' Continues when a default code exists or the database is version 301000 or newer,
            ' because newer versions match on SourceApplication instead. Example: version 300500
            ' with an empty default code falls through to the error branch.
            If Len(Trim(vlDefaultQCode)) > 0 Or viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                ' On version 400000 or newer, this collects the digitised RaErittely rows of this
                ' calculation that have ILINK digitising rows from SourceName. The resulting
                ' vlRaEDS is later given to DeleteBuildingElementComponentQuantities.
                If viSession.puoDBSettings.DatabaseVersion >= 400000 Then
                    ' vlAddFilter holds the Maaralahde and SourceApplication conditions here. It
                    ' is extended with a subquery later, so the delete step reuses the same
                    ' conditions.
                    vlAddFilter.Append("RaEDigitointi.Maaralahde = " & YLEFormatSQLN(pnuQuantitySource.QS_ILINK, enuBDataType.pnuInteger))
                    vlAddFilter.Append(" AND RaEDigitointi.SourceApplication = " & YLEFormatSQLS(SourceName))
                    'First get possible RaErittely_ID's 
                    vlSQL.Append("SELECT DISTINCT RaErittely.RaErittely_ID, RaErittely.Maararivi_ID, RaErittely.Rakenne_ID FROM RaEDigitointi WITH (NOLOCK) " & _
                                    "INNER JOIN RaErittely WITH (NOLOCK) ON RaEDigitointi.RaErittely_ID = RaERittely.RaErittely_ID ")
                    vlSQL.Append("INNER JOIN Rakenne WITH (NOLOCK) ON RaErittely.Rakenne_ID = Rakenne.Rakenne_ID ")
                    vlSQL.Append("WHERE ")
                    vlSQL.Append(vlAddFilter)
                    vlSQL.Append(" AND RaErittely.Maaralahde = " & YLEFormatSQLN(pnuQuantitySource.QS_DIGITISING, enuBDataType.pnuInteger))
                    vlSQL.Append(" AND Rakenne.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger))

                    ' This read runs before the transaction starts, so no connection or
                    ' transaction is passed to it.
                    If proDBPort.FillDataset(vlRaEDS, vlSQL.ToString, "RaErittely") Then
                        vlSuccess = True
                    Else
                        vlSuccess = False
                        Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                        voLogiWriter.WriteLog("clearExistingQuantities", "RaErittely-rows get error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                    End If
                Else
                    ' Older databases skip the digitised-row lookup, and the later delete step is
                    ' skipped as well.
                    vlSuccess = True
                End If

                If vlSuccess Then
                    'handle assembly locations with quantity source = Formula or factor

                    vlSQL = Nothing
                    vlSQL = New StringBuilder
                    ' Selects the assemblies in this calculation whose RaErittely rows use the
                    ' formula or factor source and that also have an ILINK RaSijainti row from
                    ' this source. These are the assemblies recalculated at the end.
                    vlSQL.Append("SELECT DISTINCT Rakenne.Rakenne_ID FROM Rakenne WITH (NOLOCK) " & _
                                "INNER JOIN RAErittely WITH (NOLOCK) ON Rakenne.Rakenne_ID = RAErittely.Rakenne_ID  ")
                    vlSQL.Append(" WHERE Rakenne.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger))
                    vlSQL.Append(" AND RaErittely.Maaralahde IN (")
                    vlSQL.Append(YLEFormatSQLN(pnuQuantitySource.QS_FORMULA, enuBDataType.pnuInteger) & ", ")
                    vlSQL.Append(YLEFormatSQLN(pnuQuantitySource.QS_FACTOR, enuBDataType.pnuInteger) & ")")

                    vlSQL.Append(" AND Rakenne.Rakenne_ID IN (SELECT RASijainti.Rakenne_ID FROM RASijainti WITH (NOLOCK) " & _
                                    " WHERE RASijainti.Maaralahde = " & YLEFormatSQLN(pnuQuantitySource.QS_ILINK, enuBDataType.pnuInteger))
                    ' Version 301000 and newer identify the source by SourceApplication. Older
                    ' versions identify it by the default location code.
                    If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                        vlSQL.Append(" AND RaSijainti.SourceApplication = " & YLEFormatSQLS(SourceName))
                    Else
                        vlSQL.Append(" AND RaSijainti.Sijainti_Tunnus = " & YLEFormatSQLS(vlDefaultQCode))
                    End If
                    vlSQL.Append(")")

                    ' The assembly list is read before the transaction changes the RaSijainti rows
                    ' that this subquery filters on.
                    If proDBPort.FillDataset(vlAssemblyDS, vlSQL.ToString, "AssemblyList") Then
                        vlSuccess = True

                        If vlSuccess Then
                            ' Every write from here on runs in proDBPort's transaction, so all of
                            ' them are committed together or rolled back together.
                            If proDBPort.OpenConnection Then
                                If proDBPort.BeginTransaction Then
                                    'First delete RaSijainti-row
                                    vlSQL = Nothing
                                    vlSQL = New StringBuilder
                                    ' A WHERE fragment without the WHERE keyword, passed to
                                    ' UpdateBuildingElementQuantityWithWhere together with the
                                    ' quantity 0. It limits the change to ILINK RaSijainti rows of
                                    ' this calculation that match the source name or the default
                                    ' code.
                                    vlSQL.Append(" RaSijainti.Rakenne_ID IN")
                                    vlSQL.Append("(SELECT Rakenne_ID FROM Rakenne WITH (ROWLOCK) WHERE Rakenne.Rakenne_ID = RASijainti.Rakenne_ID ")
                                    vlSQL.Append(" AND Rakenne.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger) & " ) ")
                                    vlSQL.Append(" AND RASijainti.Maaralahde = " & YLEFormatSQLN(pnuQuantitySource.QS_ILINK, enuBDataType.pnuInteger))
                                    If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                                        vlSQL.Append(" AND RASijainti.SourceApplication = " & YLEFormatSQLS(SourceName))
                                    Else
                                        vlSQL.Append(" AND RASijainti.Sijainti_Tunnus = " & YLEFormatSQLS(vlDefaultQCode))
                                    End If

                                    ' A result greater than -1 counts as success.
                                    If Me.UpdateBuildingElementQuantityWithWhere(viSession, 0, vlSQL.ToString, voLogiWriter) > -1 Then
                                        ' Then RaErittely.Menekki's

                                        vlSQL = Nothing
                                        vlSQL = New StringBuilder
                                        ' Sets Menekki to 0 for every ILINK RaErittely row in the
                                        ' calculation. This statement has no source application
                                        ' filter.
                                        vlSQL.Append("UPDATE RAERittely WITH (ROWLOCK) SET Menekki = 0 WHERE ")
                                        vlSQL.Append("RAErittely.Rakenne_ID IN")
                                        vlSQL.Append("(SELECT Rakenne_ID FROM Rakenne WITH (ROWLOCK) WHERE Rakenne.Rakenne_ID = RAErittely.Rakenne_ID ")
                                        vlSQL.Append(" AND Rakenne.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger) & " ) ")
                                        vlSQL.Append(" AND RAERittely.Maaralahde = " & YLEFormatSQLN(pnuQuantitySource.QS_ILINK, enuBDataType.pnuInteger))
                                        If proDBPort.SQLExecute(vlSQL.ToString, proDBPort.Connection, proDBPort.Transaction) > -1 Then
                                            If viSession.puoDBSettings.DatabaseVersion >= 400000 Then
                                                ' Restricts the delete to digitising rows whose
                                                ' RaErittely row uses the digitising source and
                                                ' belongs to this calculation.
                                                vlAddFilter.Append(" AND RaEDigitointi.RaErittely_ID IN")
                                                vlAddFilter.Append("(SELECT RaErittely_ID FROM RaErittely INNER JOIN Rakenne ON RaErittely.Rakenne_ID = Rakenne.Rakenne_ID ")
                                                vlAddFilter.Append(" WHERE RaErittely.RaErittely_ID = RaEDigitointi.RaErittely_ID ")
                                                vlAddFilter.Append(" AND RaErittely.Maaralahde = " & YLEFormatSQLN(pnuQuantitySource.QS_DIGITISING, enuBDataType.pnuInteger))
                                                vlAddFilter.Append(" AND Rakenne.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger) & ") ")
                                                ' On older databases this step is skipped, and
                                                ' vlSuccess keeps its earlier True value.
                                                vlSuccess = Me.DeleteBuildingElementComponentQuantities(viSession, vlRaEDS, vlAddFilter.ToString, voLogiWriter)
                                            End If
                                            If vlSuccess Then

                                                'Then delete MRSijainti rows
                                                vlSQL = Nothing
                                                vlSQL = New StringBuilder
                                                ' WHERE fragment for the MRSijainti rows of
                                                ' component rows in this calculation. The source
                                                ' test uses pnuComponentQuantitySource.CQS_ILINK,
                                                ' not the building element enum.
                                                vlSQL.Append(" MRSijainti.Maararivi_ID IN")
                                                vlSQL.Append("(SELECT Maararivi.ID FROM Maararivi WITH (ROWLOCK) WHERE Maararivi.ID = MRSijainti.Maararivi_ID AND  ")
                                                vlSQL.Append(" Maararivi.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger) & " ) ")
                                                vlSQL.Append(" AND MRSijainti.Maaralahde = " & YLEFormatSQLN(pnuComponentQuantitySource.CQS_ILINK, enuBDataType.pnuInteger))
                                                If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                                                    vlSQL.Append(" AND MRSijainti.SourceApplication = " & YLEFormatSQLS(SourceName))
                                                Else
                                                    vlSQL.Append(" AND MRSijainti.Sijainti_Tunnus = " & YLEFormatSQLS(vlDefaultQCode))
                                                End If

                                                ' Unlike the RaSijainti call, this update returns a
                                                ' Boolean.
                                                If Me.UpdateComponentQuantityWithWhere(viSession, 0, vlSQL.ToString, voLogiWriter) Then
                                                    'start recalculating 
                                                    Dim vlLoop1, vlRaktau_ID As Integer

                                                    'now start recalculation for each assembly

                                                    If vlAssemblyDS.Tables("AssemblyList").Rows.Count > 0 Then
                                                        ' Each assembly runs through
                                                        ' RakenneSijainnitRatkaise with the default code.
                                                        ' The first failure ends the loop, and the
                                                        ' transaction is then rolled back.
                                                        For vlLoop1 = 0 To vlAssemblyDS.Tables("AssemblyList").Rows.Count - 1
                                                            ' YLEFormatN is called with 0 as its default value.
                                                            vlRaktau_ID = YLEFormatN(vlAssemblyDS.Tables("AssemblyList").Rows(vlLoop1).Item("Rakenne_ID"), enuBDataType.pnuInteger, 0)

                                                            If RakenneSijainnitRatkaise(viSession, vlRaktau_ID, "", vlDefaultQCode, voLogiWriter) Then
                                                                vlSuccess = True
                                                            Else
                                                                vlSuccess = False
                                                                Exit For
                                                            End If
                                                        Next vlLoop1
                                                    Else
                                                        ' An empty assembly list is logged but is not an
                                                        ' error, so the transaction is still committed.
                                                        voLogiWriter.WriteLog("ClearExistingQuantities", "RakenneSijainnitRatkaise", "Ei päivitettäviä sijainteja", viSession.UserName)
                                                        vlSuccess = True
                                                    End If
                                                Else
                                                    voLogiWriter.WriteLog("ClearExistingQuantities", "MRSijainti-rows delete error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                                                    vlSuccess = False
                                                End If
                                            End If
                                        Else
                                            Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                                            voLogiWriter.WriteLog("ClearExistingQuantities", "RaErittely-rows update error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                                            vlSuccess = False
                                        End If
                                    Else
                                        voLogiWriter.WriteLog("ClearExistingQuantities", "RaSijainti-rows delete error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                                        vlSuccess = False
                                    End If

                                    ' This single success flag decides between commit and rollback
                                    ' for all the steps above.
                                    If vlSuccess Then
                                        proDBPort.CommitTransaction()
                                    Else
                                        proDBPort.RollbackTransaction()
                                    End If

                                Else
                                    Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                                    voLogiWriter.WriteLog("clsBAssembly_ClearExistingQuantities", "proDBPort.BeginTransaction", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti)
                                    vlSuccess = False
                                End If

                                ' The connection is closed after commit or rollback, and also when
                                ' BeginTransaction fails.
                                proDBPort.Connection.Close()
                            Else
                                'management object database error
                                Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                                vlSuccess = False
                                voLogiWriter.WriteLog("ClearExistingQuantities", "DatabaseOpen_Error", "", "")
                            End If
                        End If

                    Else
                        Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                        voLogiWriter.WriteLog("ClearExistingQuantities", "Rakenne-rows get error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                        vlSuccess = False
                    End If
                End If

            Else
                Me.SBErr.AsetaVirheO(vlBProject.SBErr)
                voLogiWriter.WriteLog("ClearExistingQuantities", "Default quantitycode get error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                vlSuccess = False
            End If
        Catch ex As Exception
            ' Any exception is logged, produces a generic server error with fault code
            ' Client.Unexpected, and makes the function return False.
            voLogiWriter.WriteLog("ClearExistingQuantities   Exception ", ex.Message.ToString, ex.GetBaseException, "")
            vlSuccess = False
            Dim vlFaultCode As New XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message.ToString, vlFaultCode, "An unexpected exception occured on the server")
        Finally
            vlSQL = Nothing
            vlAddFilter = Nothing
            vlBProject = Nothing
            vlAssemblyDS = Nothing
            vlRaEDS = Nothing
        End Try

        ' The result is assigned after the Finally block, so it reflects the success, failure or
        ' exception path.
        ClearExistingQuantities = vlSuccess

    End Function

    ''' <param name="vAssemblyType">Component or calculation</param>
    ''' <returns>True is location is valid, else false on error</returns>
    ''' <remarks>Code could be to Bproject object as there is now function for handling location checks and defaultcodes.
    ''' Still, will not do that now</remarks>
    Public Function CheckAssemblyLocation(ByVal viSession As ciSession, _
                                            ByVal vLocationID As String, _
                                            ByVal vAssemblyID As Integer, _
                                            ByVal vAssemblyType As EVLALIA.TCMXMLResponse.ChildItemAssemblyTemplateTypeEnum, _
                                            ByVal vProjectID As Integer, _
                                            ByVal vAllowDefaultLocationCode As Boolean) As Boolean
        ' Accepts an empty or null location without querying. Otherwise it looks the code up in
        ' RASijainti for a building element or in MRSijainti for a component, and a match makes
        ' the result True. When no match is found, a building element still passes if
        ' vAllowDefaultLocationCode is set and the code equals the project's default quantity
        ' code. Every other miss sets an invalid-location error. A failed query copies the port
        ' error and returns False.
        Dim vlSQL As String = "", vlDs As New DataSet

        Dim vlBProject As New clsBProject(proDBPort)

        If YLEOnkoArvoTyhjaTaiNull(vLocationID) Then
            CheckAssemblyLocation = True
        Else
            Select Case vAssemblyType
                Case TCMXMLResponse.ChildItemAssemblyTemplateTypeEnum.BUILDINGELEMENT
                    vlSQL = "SELECT RASijainti.Sijainti_Tunnus FROM RASijainti WHERE RASijainti.Sijainti_Tunnus = " & YLEFormatSQLS(vLocationID)
                    vlSQL &= " AND RASijainti.Rakenne_ID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger)
                Case TCMXMLResponse.ChildItemAssemblyTemplateTypeEnum.COMPONENT
                    vlSQL = "SELECT MRSijainti.Sijainti_Tunnus FROM MRSijainti WHERE MRSijainti.Sijainti_Tunnus = " & YLEFormatSQLS(vLocationID)
                    vlSQL &= " AND MRSijainti.Maararivi_ID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger)
            End Select

            If proDBPort.FillDataset(vlDs, vlSQL, "Location") Then
                If vlDs.Tables("Location").Rows.Count > 0 Then
                    CheckAssemblyLocation = True
                Else
                    'oonggelma; rakennuselementin osa rivillä ja sijaintitunnukseksi annettu oletussijaintitunnus
                    If vAssemblyType = TCMXMLResponse.ChildItemAssemblyTemplateTypeEnum.BUILDINGELEMENT And vAllowDefaultLocationCode Then
                        Dim vlQKoodi As String = vlBProject.GetDefaultQuantityCodeForProject(viSession, vProjectID)

                        ' String.Equals is an ordinal, case-sensitive comparison, so "a1" does not
                        ' match a default code of "A1".
                        If vlQKoodi.Equals(vLocationID) Then
                            CheckAssemblyLocation = True
                        Else
                            CheckAssemblyLocation = False
                            ' On a mismatch only the project object's error is copied here. The
                            ' invalid-location error below is not set on this path.
                            Me.SBErr.AsetaVirheO(vlBProject.SBErr)
                        End If

                    Else
                        CheckAssemblyLocation = False
                        Dim vlFaultCode As New XmlQualifiedName("Client.RequestParameter")
                        SBErr.AsetaVirhe(MY_DETAILERR_INVALIDLOCATION, "Invalid location", vlFaultCode, "One or more request parameters are missing or have invalid values")
                    End If
                End If
                ' The DataSet is disposed only when the query succeeded. In both cases it is
                ' released after this block.
                If YLEIsObjValid(vlDs) Then
                    vlDs.Dispose()
                End If
            Else
                CheckAssemblyLocation = False
                Me.SBErr.AsetaVirheO(proDBPort.SBErr)
            End If

        End If
        vlBProject = Nothing
        vlDs = Nothing
    End Function


    ''' <summary>
    ''' Checks every location's AssemblyInstanceList against the RaErittely rows of building element
    ''' vRakenne_ID. Each instance TemplateID must be found in Maararivi_ID, and the value
    ''' CheckValueFromDataset returns in vlTempID must be 1. Any other value is logged as multiple
    ''' instances. A null or empty location array, and locations without instances, pass.
    ''' </summary>
    Private Function CheckChildAssembliesForBuildingElementByLocation(ByVal viSession As ciSession, _
                                                               ByVal vRakenne_ID As Integer, _
                                                               ByVal voLocations() As EVLALIA.TCMXMLResponse.Location, _
                                                               ByVal voLogiWriter As EVLALIA.QuariRex.clsBWriteLog) As Boolean
        Dim vlSQL As New StringBuilder
        Dim vlDs As DataSet
        Dim vlCompTempID, vlAssemblyLKM, vlLoop1, vlLoop2, vlTempID, vlRowCnt As Integer


        ' Starts as True, so the function succeeds when nothing is checked. Any failure sets it to
        ' False for good.
        CheckChildAssembliesForBuildingElementByLocation = True
        If YLEIsObjValid(voLocations) Then
            vlRowCnt = voLocations.GetLength(0)
            If vlRowCnt > 0 Then

                For vlLoop2 = 0 To vlRowCnt - 1
                    ' Tested at the top of the outer loop because Exit For in the inner loop
                    ' leaves only that loop. A failure at one location therefore stops the
                    ' locations that follow.
                    If Not CheckChildAssembliesForBuildingElementByLocation Then
                        Exit For
                    End If
                    If YLEIsObjValid(voLocations(vlLoop2).AssemblyInstanceList) Then

                        vlAssemblyLKM = voLocations(vlLoop2).AssemblyInstanceList.GetLength(0)
                        If vlAssemblyLKM > 0 Then
                            vlDs = New DataSet
                            vlSQL = Nothing
                            vlSQL = New StringBuilder
                            ' The same RaErittely query is run again for every location that has
                            ' instances, because its result does not depend on the location.
                            vlSQL.Append("SELECT Maararivi_ID FROM RaErittely WHERE Rakenne_ID = " & YLEFormatSQLN(vRakenne_ID, enuBDataType.pnuInteger))
                            If proDBPort.FillDataset(vlDs, vlSQL.ToString, "RaErittely") Then

                                For vlLoop1 = 0 To vlAssemblyLKM - 1
                                    ' A missing or unconvertible TemplateID becomes 0 and is
                                    ' looked up as 0.
                                    vlCompTempID = YLEFormatN(voLocations(vlLoop2).AssemblyInstanceList(vlLoop1).TemplateID, enuBDataType.pnuInteger, 0)

                                    If proYle.CheckValueFromDataset(vlDs, vlCompTempID, "Maararivi_ID", "RaErittely", vlTempID) Then
                                        If vlTempID = 1 Then
                                            ' OK
                                        Else
                                            CheckChildAssembliesForBuildingElementByLocation = False
                                            voLogiWriter.WriteLog("CheckChildAssembliesForBuildingElementByLocation", "Multiple instances for child assembly", "", "")
                                            Exit For
                                        End If

                                    Else
                                        voLogiWriter.WriteLog("CheckChildAssembliesForBuildingElement", "Child assembly not found on building element", "", "")
                                        CheckChildAssembliesForBuildingElementByLocation = False
                                        Exit For
                                    End If
                                Next vlLoop1

                            Else
                                CheckChildAssembliesForBuildingElementByLocation = False
                                Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                                voLogiWriter.WriteLog("CheckChildAssembliesForBuildingElement", "Error in checking child assemblies", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                            End If
                            ' A new DataSet is created for each location, so each one is disposed
                            ' inside the loop.
                            If YLEIsObjValid(vlDs) Then
                                vlDs.Dispose()
                            End If
                        End If
                    End If
                Next vlLoop2


            End If
        End If

        vlSQL = Nothing
        vlDs = Nothing

    End Function

    ''' <summary>
    ''' Checks a single list of assembly instances against the RaErittely rows of vRakenne_ID. The
    ''' rules are the same as in the location variant: each TemplateID must be found, and vlTempID
    ''' must be 1. A null or empty list returns True.
    ''' </summary>
    Private Function CheckChildAssembliesForBuildingElement(ByVal viSession As ciSession, _
                                                            ByVal vRakenne_ID As Integer, _
                                                            ByVal voAssemblyInstanceList() As EVLALIA.TCMXMLResponse.AssemblyInstance, _
                                                            ByVal voLogiWriter As EVLALIA.QuariRex.clsBWriteLog) As Boolean

        Dim vlSQL As New StringBuilder
        Dim vlDs As DataSet
        Dim vlCompTempID, vlAssemblyLKM, vlLoop1, vlTempID As Integer

        If YLEIsObjValid(voAssemblyInstanceList) Then

            vlAssemblyLKM = voAssemblyInstanceList.GetLength(0)
            If vlAssemblyLKM > 0 Then
                vlDs = New DataSet
                ' This lookup uses a ROWLOCK hint, while the location variant uses no hint.
                vlSQL.Append("SELECT Maararivi_ID FROM RaErittely WITH (ROWLOCK) WHERE Rakenne_ID = " & YLEFormatSQLN(vRakenne_ID, enuBDataType.pnuInteger))
                If proDBPort.FillDataset(vlDs, vlSQL.ToString, "RaErittely") Then

                    For vlLoop1 = 0 To vlAssemblyLKM - 1
                        vlCompTempID = YLEFormatN(voAssemblyInstanceList(vlLoop1).TemplateID, enuBDataType.pnuInteger, 0)

                        If proYle.CheckValueFromDataset(vlDs, vlCompTempID, "Maararivi_ID", "RaErittely", vlTempID) Then
                            If vlTempID = 1 Then
                                ' Set on every passing item, so the result is True only if the
                                ' loop completes. The first failing item leaves it False and
                                ' exits.
                                CheckChildAssembliesForBuildingElement = True
                            Else
                                CheckChildAssembliesForBuildingElement = False
                                voLogiWriter.WriteLog("CheckChildAssembliesForBuildingElement", "Multiple instances for child assembly", "", "")
                                Exit For
                            End If

                        Else
                            voLogiWriter.WriteLog("CheckChildAssembliesForBuildingElement", "Child assembly not found on building element", "", "")
                            CheckChildAssembliesForBuildingElement = False
                            Exit For
                        End If

                    Next vlLoop1

                Else
                    ' A failed read copies the port error to SBErr and logs it.
                    CheckChildAssembliesForBuildingElement = False
                    Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                    voLogiWriter.WriteLog("CheckChildAssembliesForBuildingElement", "Error in checking child assemblies", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                End If
                If YLEIsObjValid(vlDs) Then
                    vlDs.Dispose()
                End If
            Else
                'no child assemblies
                CheckChildAssembliesForBuildingElement = True
            End If

        Else
            ' Nothing to check, so the list counts as valid.
            CheckChildAssembliesForBuildingElement = True
        End If

        vlSQL = Nothing
        vlDs = Nothing

    End Function

    ''' <summary>
    ''' Checks is the assembly temlplate id is valid
    ''' </summary>
    ''' <param name="vAssemblyID">ID of assembly</param>
    ''' <param name="vAssemblyType">Component, Calculation</param>
    ''' <param name="vParentAssembly">TRUE if we are checking parent assembly id</param>
    Public Function IsValidAssembly(ByVal viSession As ciSession, _
                                    ByVal vAssemblyID As Integer, _
                                    ByVal vAssemblyType As TCMXMLResponse.AssemblyTypeEnum, _
                                    ByVal vParentAssembly As Boolean, _
                                    ByVal vAdditionalWhere As String, _
                                    Optional ByVal vSetError As Boolean = True) As Boolean
        'Check if this Assembly template id is valid.
        Dim vlSQL As String = Nothing
        ' Checks that vAssemblyID exists in Rakenne for a building element or in Maararivi for a
        ' component. Extra conditions in vAdditionalWhere are joined with AND through
        ' YLEYhdistaMJ. A found row returns True. A missing row returns False with either the
        ' invalid-parent error or the invalid-template error, chosen by vParentAssembly. A failed
        ' query returns False with the port error. Errors are recorded only when vSetError is
        ' True, so callers can test silently.
        Dim vlDs As New DataSet
        Select Case vAssemblyType
            Case TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT
                vlSQL = "SELECT Rakenne_ID FROM Rakenne WITH (NOLOCK) WHERE Rakenne_ID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger)
                vlSQL = YLEYhdistaMJ(vlSQL, vAdditionalWhere, " AND ")
            Case TCMXMLResponse.AssemblyTypeEnum.COMPONENT
                vlSQL = "SELECT ID FROM Maararivi WITH (NOLOCK) WHERE ID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger)
                vlSQL = YLEYhdistaMJ(vlSQL, vAdditionalWhere, " AND ")
        End Select

        ' The query runs without reading past a NOLOCK hint's limits, and the result table is
        ' named "Assembly" for the row check below.
        If proDBPort.FillDataset(vlDs, vlSQL, "Assembly") Then
            If vlDs.Tables("Assembly").Rows.Count > 0 Then
                IsValidAssembly = True
            Else
                IsValidAssembly = False
                Dim vlFaultCode As New XmlQualifiedName("Client.RequestParameter")
                ' vParentAssembly decides only which error code and text are recorded. The return
                ' value is the same in both cases.
                If vParentAssembly Then
                    If vSetError Then
                        SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPARENTASSEMBLYTEMPLATE, "Invalid parent assembly template ID", vlFaultCode, "One or more request parameters are missing or have invalid values")
                    End If

                Else
                    If vSetError Then
                        SBErr.AsetaVirhe(MY_DETAILERR_INVALIDASSEMBLYTEMPLATE, "Invalid assembly template", vlFaultCode, "One or more request parameters are missing or have invalid values")
                    End If
                End If
            End If
        Else
            IsValidAssembly = False
            If vSetError Then
                Me.SBErr.AsetaVirheO(proDBPort.SBErr)
            End If
            ' Jumps to the cleanup label, which is also where the success path arrives, so both
            ' paths dispose the DataSet.
            GoTo Lopetus
        End If

Lopetus:
        If YLEIsObjValid(vlDs) Then
            vlDs.Dispose()
        End If
        vlDs = Nothing

    End Function


End Class
End Namespace
