' Adds RaErittely rows under a Rakenne row for child templates, and rewrites header fields of
' Rakenne rows from incoming AssemblyTemplate objects. AddBuildingElementComponentTemplateList
' checks each child through IsValidAssembly, reads its code and formula with
' GetBuildingElementComponentInformation and checks for a clash with
' CheckDuplicateBuildingElementComponentCode. It then inserts the row and solves its locations
' inside one transaction per child. SetBuildingElementTemplateList reads each Rakenne row's
' current values, checks and trims the new ones, and sends one UPDATE holding only the columns
' that change. Both methods build their reply arrays through
' AddAssemblyTemplateToAddAssemblyTemplateListResponse, with the running count passed back in each
' call.
Imports System.Text
Imports EVLALIA.TCMXMLResponse
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace QuariRex
Partial Public Class clsBAssembly

    ''' <summary>
    ''' ParentAssemblyTemplateID is used as a Rakenne_ID and each child ID as a Maararivi ID, as the
    ''' queries below show. Only children that failed are returned, each with the reason in
    ''' Description. Children that were added are not listed, so AssemblyTemplates stays unset when
    ''' every child succeeds.
    ''' </summary>
    Private Function AddBuildingElementComponentTemplateList(ByVal viSession As ciSession, ByVal ParentAssemblyTemplateID As Integer, ByVal ChildAssemblyTemplateList() As AssemblyTemplate, ByVal vCalculationID As Integer, ByVal vProjectID As Integer, ByVal voLogiWriter As clsBWriteLog) As AddChildAssemblyTemplateListResponse

        Dim laResponse As New AddChildAssemblyTemplateListResponse

        Dim laAssemblyTemplateList() As AssemblyTemplate = Nothing
        Dim loAssemblyTemplate As AssemblyTemplate
        Dim lnIndex, lnAssemblyTemplateID As Integer
        Dim lnResultCount As Integer = 0
        ' These holders are declared outside the loop and refilled by
        ' GetBuildingElementComponentInformation for each child. The quantity and its source are
        ' always replaced after that call, whatever the database held.
        Dim lcCode As String = ""
        Dim lnQuantity As Double = Nothing
        Dim lcFormula As String = ""
        Dim lnQuantitySource As Integer = Nothing
        Dim lnInsertID As Integer
        Dim lcQuantityCode As String
        Dim lcWhere As String
        For lnIndex = 0 To ChildAssemblyTemplateList.GetLength(0) - 1

            loAssemblyTemplate = ChildAssemblyTemplateList(lnIndex)
            lnAssemblyTemplateID = YLEFormatN(loAssemblyTemplate.ID, enuBDataType.pnuInteger, 0, 0)
            ' The type is compared with both the enum name and the enum value, so either form in
            ' the request counts as COMPONENT. Or does not short-circuit, so both comparisons
            ' always run.
            If loAssemblyTemplate.AssemblyType = AssemblyTypeEnum.COMPONENT.ToString Or loAssemblyTemplate.AssemblyType = AssemblyTypeEnum.COMPONENT Then

                If lnAssemblyTemplateID > 0 Then

                    ' The Alakohde_ID filter limits the check to the given calculation, so a
                    ' component ID from another calculation takes the "does not exist" branch.
                    If IsValidAssembly(viSession, lnAssemblyTemplateID, AssemblyTypeEnum.COMPONENT, False, "Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False), False) Then

                        ' This supplies lcCode for the duplicate check and lcFormula for the
                        ' insert. The quantity and source it returns are discarded by the block
                        ' below.
                        If GetBuildingElementComponentInformation(lnAssemblyTemplateID, vCalculationID, False, lcCode, lnQuantity, lcFormula, lnQuantitySource) Then

                            ' Example: Factor 2.5 stores quantity 2.5 with source 3. Factor 0 or a
                            ' negative factor stores 0 with source 3. With no QuantityTemplate, 0
                            ' is stored with source 4.
                            If YLEIsObjValid(loAssemblyTemplate.QuantityTemplate) Then
                                If YLEFormatN(loAssemblyTemplate.QuantityTemplate.Factor, enuBDataType.pnuDouble, 0, 0) > 0 Then
                                    'quantity is set SPECIFIED in the template and given value is positive
                                    lnQuantity = loAssemblyTemplate.QuantityTemplate.Factor
                                    lnQuantitySource = 3
                                Else
                                    'given value is 0 => do not set a quantity
                                    lnQuantity = 0.0#
                                    lnQuantitySource = 3
                                End If
                            Else
                                'QuantityTemplate is not defined => do not set a quantity
                                lnQuantity = 0.0#
                                lnQuantitySource = 4
                            End If

                            ' True means the code is free under the parent. A failed query also
                            ' returns False, so it is reported as a duplicate code.
                            If CheckDuplicateBuildingElementComponentCode(ParentAssemblyTemplateID, lcCode, False) Then

                                ' The insert and the location solving share one transaction. If
                                ' locations cannot be solved, the inserted row is rolled back too,
                                ' and nothing half-added remains.
                                If proDBPort.OpenConnection() Then
                                    If proDBPort.BeginTransaction() Then

                                        ' lnInsertID is read afterwards as the RaErittely_ID of
                                        ' the new row, so that location solving targets only that
                                        ' row.
                                        If InsertBuildingElementComponent(lnInsertID, ParentAssemblyTemplateID, lnAssemblyTemplateID, lcFormula, lnQuantity, lnQuantitySource, False, voLogiWriter) Then

                                            ' The project's quantity code is looked up again for
                                            ' each child, inside the open transaction.
                                            lcQuantityCode = GetQuantityCode(viSession, vProjectID)

                                            lcWhere = "RaErittely_ID = " & YLEFormatSQLN(lnInsertID, enuBDataType.pnuInteger, Nothing, False)

                                            ' Commit happens only on this path, after both the
                                            ' insert and the location solving for the new row have
                                            ' succeeded.
                                            If RakenneSijainnitRatkaise(viSession, YLEFormatN(ParentAssemblyTemplateID, enuBDataType.pnuInteger, 0, 0), lcWhere, lcQuantityCode, voLogiWriter) Then
                                                proDBPort.CommitTransaction()

                                            Else
                                                proDBPort.RollbackTransaction()
                                                loAssemblyTemplate.Description = "Error in solving locations"
                                                lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                                            End If

                                        Else
                                            ' insert failed
                                            proDBPort.RollbackTransaction()
                                            loAssemblyTemplate.Description = "Error in inserting assembly"
                                            lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                                        End If
                                    Else
                                        ' could not begin a transaction
                                        loAssemblyTemplate.Description = "Could not begin transaction"
                                        lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                                    End If
                                    ' This runs after a commit, after a rollback, or after
                                    ' BeginTransaction fails. It is skipped only when
                                    ' OpenConnection itself failed.
                                    proDBPort.CloseConnection()
                                Else
                                    'error in opening database connection
                                    loAssemblyTemplate.Description = "Error in opening database connection"
                                    lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                                End If
                            Else
                                'duplicate child assembly code
                                loAssemblyTemplate.Description = "Duplicate child assembly code"
                                lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                            End If
                        Else
                            'server error
                            loAssemblyTemplate.Description = "Server error"
                            lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                        End If
                    Else
                        'child assembly type and id do not match in the database
                        loAssemblyTemplate.Description = "Assembly with given type and ID does not exist"
                        lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                    End If
                Else
                    'missing ID
                    loAssemblyTemplate.Description = "Missing child assembly template ID"
                    lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
                End If
            Else
                'unknown assembly type
                loAssemblyTemplate.Description = "Invalid child assembly template type"
                lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)
            End If

        Next

        ' Without failures the list stays Nothing and the response carries no templates.
        If YLEIsObjValid(laAssemblyTemplateList) AndAlso laAssemblyTemplateList.GetLength(0) > 0 Then
            laResponse.AssemblyTemplates = laAssemblyTemplateList
        End If

        Return laResponse

    End Function

    ''' <summary>
    ''' Looks for the RaErittely row that links the given Maararivi and Rakenne rows. It returns
    ''' True and puts the first match's RaErittely_ID in vRaErittely_ID. It returns False when no
    ''' row matches or the query fails, and copies the database error into SBErr only when vSetError
    ''' is set.
    ''' </summary>
    Private Function CheckIfBuildingElementComponentExists(ByVal vRakenne_ID As Integer, ByVal vMaararivi_ID As Integer, ByVal vSetError As Boolean, ByRef vRaErittely_ID As Integer) As Boolean
        Dim loDataSet As New DataSet
        Dim loSQL As New StringBuilder
        ' Assigning Nothing to an Integer gives 0, so the caller sees 0 unless a row is found.
        vRaErittely_ID = Nothing
        loSQL.Append("SELECT RaErittely_ID FROM RaErittely WHERE Maararivi_ID = " & YLEFormatSQLN(vMaararivi_ID, enuBDataType.pnuInteger, Nothing, False))
        loSQL.Append(" AND Rakenne_ID = " & YLEFormatSQLN(vRakenne_ID, enuBDataType.pnuInteger, Nothing, False))
        If proDBPort.FillDataset(loDataSet, loSQL.ToString, "Assembly") Then
            If loDataSet.Tables("Assembly").Rows.Count > 0 Then
                CheckIfBuildingElementComponentExists = True
                vRaErittely_ID = YLEFormatN(loDataSet.Tables("Assembly").Rows(0)("RaErittely_ID"), enuBDataType.pnuInteger, 0, 0)
            Else
                CheckIfBuildingElementComponentExists = False
            End If
            loDataSet.Dispose()
        Else
            If vSetError Then SBErr.AsetaVirheO(proDBPort.SBErr)
            CheckIfBuildingElementComponentExists = False
        End If
        loDataSet = Nothing
        loSQL = Nothing
    End Function


    ''' <summary>
    ''' Returns True when the code is free, meaning no RaErittely row under Rakenne vRakenneID
    ''' points to a Maararivi whose Koodi equals vKoodi. Example: if Rakenne 12 already has a row
    ''' linked to a Maararivi with Koodi "A1", adding another "A1" returns False. A failed query
    ''' also returns False.
    ''' </summary>
    Private Function CheckDuplicateBuildingElementComponentCode(ByVal vRakenneID As Integer, ByVal vKoodi As String, ByVal vSetError As Boolean) As Boolean
        Dim loDataSet As New DataSet
        Dim loSQL As New StringBuilder
        loSQL.Append("SELECT RaErittely_ID FROM RaErittely WHERE Maararivi_ID IN (SELECT ID FROM Maararivi WHERE Koodi = ")
        loSQL.Append(YLEFormatSQLS(vKoodi, True))
        loSQL.Append(") AND Rakenne_ID = ")
        loSQL.Append(YLEFormatSQLN(vRakenneID, enuBDataType.pnuInteger, Nothing, False))

        If proDBPort.FillDataset(loDataSet, loSQL.ToString, "Assembly") Then
            If loDataSet.Tables("Assembly").Rows.Count > 0 Then
                CheckDuplicateBuildingElementComponentCode = False
            Else
                CheckDuplicateBuildingElementComponentCode = True
            End If
            loDataSet.Dispose()
        Else
            If vSetError Then SBErr.AsetaVirheO(proDBPort.SBErr)
            CheckDuplicateBuildingElementComponentCode = False
        End If
        loDataSet = Nothing
        loSQL = Nothing
    End Function

    ''' <summary>
    ''' Reads a Maararivi row's Koodi, plus menekki, kaava and maaralahde from RAErittely, but only
    ''' when that Maararivi belongs to AlaKohde vCalculationID. Because of the LEFT JOIN, a
    ''' Maararivi with no RAErittely row is still found, with null RAErittely columns. When several
    ''' RAErittely rows match, only the first row returned is read. Returns False when nothing
    ''' matches or the query fails.
    ''' </summary>
    Private Function GetBuildingElementComponentInformation(ByVal vMaarariviID As Integer, ByVal vCalculationID As Integer,
     ByVal vSetError As Boolean, ByRef vKoodi As String, ByRef vMenekki As Double, ByRef vKaava As String, ByRef vMaaralahde As Integer) As Boolean

        Dim loDataSet As New DataSet
        Dim loSQL As New StringBuilder
        loSQL.Append("SELECT ")
        loSQL.Append("Maararivi.koodi, ")
        loSQL.Append("RAErittely.menekki, RAErittely.kaava, RAErittely.maaralahde ")
        loSQL.Append("FROM (AlaKohde INNER JOIN MaaraRivi ON AlaKohde.ID = MaaraRivi.AlaKohde_ID) ")
        loSQL.Append("LEFT JOIN RAErittely ON MaaraRivi.ID = RAErittely.Maararivi_ID ")
        loSQL.Append("WHERE Maararivi.ID = ")
        loSQL.Append(YLEFormatSQLN(vMaarariviID, enuBDataType.pnuInteger, Nothing, False))
        loSQL.Append(" AND Alakohde.ID = ")
        loSQL.Append(YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False))

        If proDBPort.FillDataset(loDataSet, loSQL.ToString, "Assembly") Then
            If loDataSet.Tables("Assembly").Rows.Count > 0 Then
                vKoodi = CStr(loDataSet.Tables("Assembly").Rows(0)("koodi"))
                vMenekki = YLEFormatN(loDataSet.Tables("Assembly").Rows(0)("menekki"), enuBDataType.pnuDouble, 0, 0)
                ' The formula and source are copied only when maaralahde has a value. Otherwise
                ' the formula is empty and the source 0, even if kaava holds text.
                If YLEOnkoArvoTyhjaTaiNull(loDataSet.Tables("Assembly").Rows(0)("maaralahde")) Then
                    vKaava = ""
                    vMaaralahde = Nothing
                Else
                    vKaava = YLEFormatS(loDataSet.Tables("Assembly").Rows(0)("kaava"))
                    vMaaralahde = YLEFormatN(loDataSet.Tables("Assembly").Rows(0)("maaralahde"), enuBDataType.pnuInteger, 0, 0)
                End If
                GetBuildingElementComponentInformation = True
            Else
                GetBuildingElementComponentInformation = False
            End If
        Else
            If vSetError Then SBErr.AsetaVirheO(proDBPort.SBErr)
            GetBuildingElementComponentInformation = False
        End If

        loSQL = Nothing
        loDataSet = Nothing

    End Function

    ''' <summary>
    ''' Updates RTKoodi, RTSelite, Koodi and Muistio of BUILDINGELEMENT Rakenne rows inside the
    ''' calculation or project scope. A blank or rejected new value means "keep the current one".
    ''' The reply holds updated templates and unchanged ones with their database values. Templates
    ''' that are not found, whose UPDATE fails or affects no rows are left out.
    ''' </summary>
    Private Function SetBuildingElementTemplateList(ByVal viSession As ciSession, ByVal AssemblyTemplateList() As AssemblyTemplate, ByVal vCalculationID As Integer, ByVal vProjectID As Integer, ByVal voLogiWriter As clsBWriteLog) As SetAssemblyTemplateListResponse

        Dim laResponse As New SetAssemblyTemplateListResponse

        Dim laAssemblyTemplateList() As AssemblyTemplate = Nothing
        Dim loAssemblyTemplate As AssemblyTemplate
        Dim loSQL As New StringBuilder
        Dim lnResultCount, lnIndex, lnAssemblyTemplateID As Integer
        Dim lcWhere As String
        Dim lcCurrentKoodi As String = ""
        Dim lcCurrentSelite As String = ""
        Dim lcNewCode As String
        Dim lnMaxCodeLength As Integer
        Dim lnMaxDescriptionLength As Integer
        Dim lcCurrentAssemblyTemplateDescription As String = ""
        Dim lcNewDescription As String
        Dim lnReferenceID As Integer = Nothing
        Dim lcCurrentClassificationReference As String = ""
        Dim lcNewClassificationReference As String
        Dim loProject As clsBProject
        Dim lbClearDescriptionLine As Boolean
        Dim lcNewAssemblyTemplateDescription As String
        Dim lbClearCheck As Boolean
        Dim lnCount As Integer
        Dim lcValue As String
        Dim loDataSet As DataSet = Nothing

        ' loProject is used only to load the classification reference list that checks new
        ' references.
        loProject = New clsBProject(proDBPort)

        lnCount = AssemblyTemplateList.GetLength(0)

        ' The same scope filter limits both the lookup of each row and the uniqueness check for
        ' new codes.
        lcWhere = CalculationOfProjectWhere("Rakenne.Alakohde_ID", vCalculationID, vProjectID)

        Dim loResult As SBFunctionResult(Of Long)

        For lnIndex = 0 To lnCount - 1

            loAssemblyTemplate = AssemblyTemplateList(lnIndex)
            lnAssemblyTemplateID = SBFormat.RecoToBus_Int(loAssemblyTemplate.ID)

            ' This fills the current values used for comparison and for the reply. When it fails,
            ' the template is skipped and gets no entry in the reply.
            If GetAssemblyTemplateBasicInfo(viSession, lnAssemblyTemplateID, AssemblyTypeEnum.BUILDINGELEMENT, lcWhere, lcCurrentKoodi, lcCurrentSelite, lcCurrentClassificationReference, lcCurrentAssemblyTemplateDescription) Then

                If YLEIsObjValid(loAssemblyTemplate.AssemblyIdentification) Then

                    ' Column widths depend on the database version. Below 301000 they are code 10
                    ' and description 50. From 301000 the description is 255, and the code is 20
                    ' below 400100 and 40 from there on. For example, version 350000 gives 20 and
                    ' 255.
                    If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                        lnMaxCodeLength = 10
                        lnMaxDescriptionLength = 50
                    Else
                        If viSession.puoDBSettings.DatabaseVersion < 400100 Then
                            lnMaxCodeLength = 20
                        Else
                            lnMaxCodeLength = 40
                        End If
                        lnMaxDescriptionLength = 255
                    End If

                    lcNewCode = SBFormat.RecoToBus_S(loAssemblyTemplate.AssemblyIdentification.Code)

                    If lcNewCode = lcCurrentKoodi Then
                        'code given is same as current code, not needed to update it
                        lcNewCode = ""
                    Else
                        'current code is different, check if new code is valid
                        If Len(Trim(lcNewCode)) <= lnMaxCodeLength Then
                            'code is short enough but it needs to be unique as well
                            lcValue = YLEYhdistaMJ(lcWhere, "(Rakenne.Rakenne_ID <> " & SBFormat.BusToSQL_Int(lnAssemblyTemplateID) & ")", " AND ")
                            ' lcValue adds Rakenne_ID <> this row to the scope, so the row's own
                            ' code does not count as a clash. When the check fails, the code is
                            ' blanked and the current code is kept.
                            If Not proYle.ReturnCodeWithOrderNumber(viSession, lcNewCode, lcValue, "Rakenne", "RTKoodi", lnMaxCodeLength, False, voLogiWriter) Then
                                'error in code
                                lcNewCode = ""
                            End If
                        Else
                            'code is too long
                            lcNewCode = ""
                        End If
                    End If

                    ' An over-long description is cut rather than rejected. For example, 60
                    ' characters on a database below version 301000 keep the first 50.
                    lcNewDescription = Left(SBFormat.RecoToBus_S(loAssemblyTemplate.AssemblyIdentification.CodeDescription), lnMaxDescriptionLength)

                Else
                    lcNewCode = ""
                    lcNewDescription = ""
                End If

                If YLEIsObjValid(loAssemblyTemplate.ClassificationReference) Then

                    ' The reference is cut to 20 characters before it is checked, so the shortened
                    ' text is what must appear in the list.
                    lcNewClassificationReference = Left(SBFormat.RecoToBus_S(loAssemblyTemplate.ClassificationReference.ReferencedItem), 20)

                    If viSession.puoDBSettings.CheckAssemblyClassificationReference Then
                        ' The reference list is loaded at most once and reused for later
                        ' templates. If loading returns nothing, it is tried again for the next
                        ' template that needs it.
                        If Not YLEIsObjValid(loDataSet) Then loDataSet = loProject.GetClassificationReferenceList(viSession, vProjectID)

                        If YLEIsObjValid(loDataSet) Then

                            ' The reference must match a value in the Code column. An unknown
                            ' reference is blanked, so the current one stays.
                            If Not proYle.CheckValueFromDataset(loDataSet, lcNewClassificationReference, "Code", "ClassificationReference", lnReferenceID) Then

                                lcNewClassificationReference = ""

                            End If

                        Else

                            lcNewClassificationReference = ""

                        End If
                    End If

                Else

                    lcNewClassificationReference = ""

                End If

                lcNewAssemblyTemplateDescription = SBFormat.RecoToBus_S(loAssemblyTemplate.Description)

                ' "//CLEAR//" in any letter case is the only way to empty a field: it writes an
                ' empty Muistio. An empty Description on its own means "keep the current text".
                If UCase(lcNewAssemblyTemplateDescription) = "//CLEAR//" Then

                    lbClearDescriptionLine = True
                    lcNewAssemblyTemplateDescription = ""

                Else

                    lbClearDescriptionLine = False

                End If

                ' The UPDATE is built only when some column changes. Otherwise the Else branch
                ' below returns the current values without touching the database.
                If Len(Trim(lcNewCode)) > 0 Or Len(Trim(lcNewDescription)) > 0 Or Len(Trim(lcNewClassificationReference)) > 0 Or Len(Trim(lcNewAssemblyTemplateDescription)) > 0 Or lbClearDescriptionLine Then

                    loSQL = Nothing
                    loSQL = New StringBuilder
                    ' lbClearCheck records that a column is already written, so the next column
                    ' gets a leading comma.
                    lbClearCheck = False

                    loSQL.Append("UPDATE Rakenne SET ")

                    If Len(Trim(lcNewCode)) > 0 Then
                        'new code is validated, save it
                        lbClearCheck = True
                        loSQL.Append(" RTKoodi = " & SBFormat.BusToSQL_S_DB(lcNewCode))
                    End If

                    If Len(Trim(lcNewDescription)) > 0 Then
                        If lbClearCheck Then loSQL.Append(", ")
                        loSQL.Append(" RTSelite = " & SBFormat.BusToSQL_S_DB(lcNewDescription))
                        lbClearCheck = True
                    End If

                    If Len(Trim(lcNewClassificationReference)) > 0 Then
                        If lbClearCheck Then loSQL.Append(", ")
                        loSQL.Append(" Koodi = " & SBFormat.BusToSQL_S_DB(lcNewClassificationReference))
                        lbClearCheck = True
                    End If

                    If Len(Trim(lcNewAssemblyTemplateDescription)) > 0 Or lbClearDescriptionLine Then
                        If lbClearCheck Then loSQL.Append(", ")
                        loSQL.Append(" Muistio = " & SBFormat.BusToSQL_S_DB(lcNewAssemblyTemplateDescription))
                    End If

                    ' The AikaLeima clause carries its own comma. This is valid because the guard
                    ' above ensures at least one column was written first, which is also why the
                    ' Muistio branch does not set lbClearCheck. Example: only a new reference X1
                    ' on row 7 gives "UPDATE Rakenne SET  Koodi = X1, AikaLeima = now WHERE
                    ' Rakenne_ID = 7" with the values formatted for SQL.
                    loSQL.Append(", AikaLeima = " & SBFormat.BusToSQL_Date(Now, True, enuFormatDatabasetype.eniSQLServer))

                    loSQL.Append(" WHERE Rakenne_ID = " & SBFormat.BusToSQL_Int(lnAssemblyTemplateID))

                    ' Each UPDATE runs on its own connection without a transaction. Earlier
                    ' templates stay saved if a later one fails.
                    If proDBPort.OpenConnection Then

                        loResult = Nothing
                        loResult = New SBFunctionResult(Of Long)

                        loResult = SBDB.SQLExecute(loSQL.ToString, proDBPort.Connection)

                        If Not loResult.HasError Then

                            ' When no row is affected, the template is left out of the reply
                            ' without setting an error.
                            If loResult.ReturnValue > 0 Then

                                ' The reply shows what the row now holds: the new value where one
                                ' was written, otherwise the current value. Missing sub-objects
                                ' are created first so they can be filled.
                                loAssemblyTemplate.ID = lnAssemblyTemplateID

                                If Not YLEIsObjValid(loAssemblyTemplate.AssemblyIdentification) Then
                                    loAssemblyTemplate.AssemblyIdentification = New AssemblyIdentification
                                End If
                                If Len(Trim(lcNewCode)) > 0 Then
                                    loAssemblyTemplate.AssemblyIdentification.Code = lcNewCode
                                Else
                                    loAssemblyTemplate.AssemblyIdentification.Code = lcCurrentKoodi
                                End If
                                If Len(Trim(lcNewDescription)) > 0 Then
                                    loAssemblyTemplate.AssemblyIdentification.CodeDescription = lcNewDescription
                                Else
                                    loAssemblyTemplate.AssemblyIdentification.CodeDescription = lcCurrentSelite
                                End If

                                If Not YLEIsObjValid(loAssemblyTemplate.ClassificationReference) Then
                                    loAssemblyTemplate.ClassificationReference = New ClassificationReference
                                End If
                                If Len(Trim(lcNewClassificationReference)) > 0 Then
                                    loAssemblyTemplate.ClassificationReference.ReferencedItem = lcNewClassificationReference
                                Else
                                    loAssemblyTemplate.ClassificationReference.ReferencedItem = lcCurrentClassificationReference
                                End If

                                If Len(Trim(lcNewAssemblyTemplateDescription)) > 0 Or lbClearDescriptionLine Then
                                    loAssemblyTemplate.Description = lcNewAssemblyTemplateDescription
                                Else
                                    loAssemblyTemplate.Description = lcCurrentAssemblyTemplateDescription
                                End If

                                lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)

                            End If

                        Else

                            ' The error is copied to SBErr and logged, and this template is left
                            ' out. The loop continues with the next one.
                            SBErr.AsetaVirheO(proDBPort.SBErr)
                            voLogiWriter.WriteLog("SetBuildingElementTemplateList", "Error in saving building element", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)

                        End If

                        proDBPort.CloseConnection()

                    Else

                        SBErr.AsetaVirheO(proDBPort.SBErr)
                        voLogiWriter.WriteLog("SetBuildingElementTemplateList", "Could not connect to database", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)

                        'error in opening database connection
                    End If

                Else

                    ' With nothing to change, the incoming values are replaced by the current
                    ' database values. A rejected code, for example, comes back as the stored
                    ' code.
                    loAssemblyTemplate.ID = lnAssemblyTemplateID
                    If Not YLEIsObjValid(loAssemblyTemplate.AssemblyIdentification) Then
                        loAssemblyTemplate.AssemblyIdentification = New AssemblyIdentification
                    End If
                    loAssemblyTemplate.AssemblyIdentification.Code = lcCurrentKoodi
                    loAssemblyTemplate.AssemblyIdentification.CodeDescription = lcCurrentSelite
                    If Not YLEIsObjValid(loAssemblyTemplate.ClassificationReference) Then
                        loAssemblyTemplate.ClassificationReference = New ClassificationReference
                    End If
                    loAssemblyTemplate.ClassificationReference.ReferencedItem = lcCurrentClassificationReference
                    loAssemblyTemplate.Description = lcCurrentAssemblyTemplateDescription
                    lnResultCount = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laAssemblyTemplateList, loAssemblyTemplate, lnResultCount)

                End If

            End If

        Next

        ' This is assigned even when nothing was collected, so AssemblyTemplates is Nothing when
        ' no template produced an entry.
        laResponse.AssemblyTemplates = laAssemblyTemplateList

        loSQL = Nothing
        loResult = Nothing
        loDataSet = Nothing
        loProject = Nothing

        Return laResponse

    End Function

End Class
End Namespace
