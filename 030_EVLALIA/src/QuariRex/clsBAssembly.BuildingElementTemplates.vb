' Applies incoming TCMXMLResponse assembly templates to the database and echoes the stored result
' back to the caller. SetComponentTemplateList updates existing Maararivi rows: it first reads
' each row's current values through GetAssemblyTemplateBasicInfo, then writes only the fields the
' template actually supplies. AddBuildingElementTemplateList inserts new Rakenne rows and can
' store up to ten tags per row through AddUpdateBuildingElementTag, which tries an insert and
' falls back to an update. Both list methods collect their results through
' AddAssemblyTemplateToAddAssemblyTemplateListResponse, load the project's classification
' reference list only when first needed, and size code and description limits from
' viSession.puoDBSettings.DatabaseVersion.
Imports System.Data.SqlTypes
Imports System.Data
Imports System.Text
Imports talnotec.Common.Bus
Imports talnotec.db
Imports EVLALIA.TCMXMLResponse

Namespace QuariRex
Partial Public Class clsBAssembly

#Region "Set assembly"
    ''' <summary>
    ''' Updates existing component rows in Maararivi from the incoming templates and returns only
    ''' the templates that were found in scope. A found template is returned either after its UPDATE
    ''' affected at least one row, or unchanged when it supplied nothing to write. A template whose
    ''' row is missing, or whose lookup fails, is skipped without logging. A template whose UPDATE
    ''' or connection fails is logged and left out. Processing continues with the next template in
    ''' every case.
    ''' </summary>
    Private Function SetComponentTemplateList(ByVal viSession As ciSession, _
                                              ByVal AssemblyTemplateList() As TCMXMLResponse.AssemblyTemplate, _
                                              ByVal vCalculationID As Integer, _
                                              ByVal vProjectID As Integer, _
                                              ByVal voLogiWriter As clsBWriteLog) As SetAssemblyTemplateListResponse
        Dim loResponse As New SetAssemblyTemplateListResponse
        Dim laResponse() As TCMXMLResponse.AssemblyTemplate = Nothing
        Dim loAssemblyTemplate As TCMXMLResponse.AssemblyTemplate
        Dim minProject As New clsBProject(proDBPort)
        Dim lsSQL As New StringBuilder
        Dim llResult As SBFunctionResult(Of Long)
        Dim lnRetID As Integer
        Dim lnRet As Integer
        Dim lnAssemblyTemplate As Integer
        Dim lsWhere As String
        Dim lsWhereCode As String
        Dim lsXMLRetCode As String
        Dim lsXMLRetText As String
        Dim lsTalnotecCode As String = ""
        Dim lsTalnotecCodeDescription As String = ""
        Dim lsTalnotecReferencedItem As String = ""
        Dim lsTalnotecDescription As String = ""
        Dim lsTalnotecSelite2 As String
        Dim lsTalnotecSelite3 As String
        Dim lsTalnotecSelite4 As String
        Dim lsTalnotecSelite5 As String
        Dim lsXMLRetClassificationReference As String = ""
        Dim lsXMLRetDescription As String = ""
        Dim lnAssemblyTemplateCount As Integer
        Dim lbClearDescription As Boolean
        Dim loCodeCount As DataSet = Nothing
        Dim lnCheckCount As Integer
        Dim lnMaxLen As Integer

        ' AssemblyTemplateList must not be Nothing. An empty array skips the loop, and the
        ' response then carries AssemblyTemplates = Nothing.
        lnAssemblyTemplateCount = AssemblyTemplateList.GetLength(0)
        ' The scope filter on Maararivi.Alakohde_ID is built once from the calculation and
        ' project. It is reused both for the existence lookup and for the code uniqueness check,
        ' so only rows inside this scope can be updated.
        lsWhere = CalculationOfProjectWhere("Maararivi.Alakohde_ID", vCalculationID, vProjectID)

        For lnAssemblyTemplate = 0 To lnAssemblyTemplateCount - 1
            loAssemblyTemplate = AssemblyTemplateList(lnAssemblyTemplate)
            lnRetID = SBFormat.RecoToBus_Int(loAssemblyTemplate.ID)
            ' GetAssemblyTemplateBasicInfo fills the four lsTalnotec variables with the stored
            ' values of this row. These values are later used as the fallback for every field the
            ' template leaves blank.
            If Me.GetAssemblyTemplateBasicInfo(viSession, lnRetID, TCMXMLResponse.AssemblyTypeEnum.COMPONENT, lsWhere, lsTalnotecCode, lsTalnotecCodeDescription, lsTalnotecReferencedItem, lsTalnotecDescription) = True Then
                If YLEIsObjValid(loAssemblyTemplate.AssemblyIdentification) = True Then
                    lsXMLRetCode = SBFormat.RecoToBus_S(loAssemblyTemplate.AssemblyIdentification.Code)
                    ' An incoming code equal to the stored one is blanked, so it is neither
                    ' rewritten nor checked for uniqueness against its own row.
                    If lsXMLRetCode = lsTalnotecCode Then
                        lsXMLRetCode = ""
                    Else
                        ' Code length limit: 20 characters below database version 400100,
                        ' otherwise 40.
                        If viSession.puoDBSettings.DatabaseVersion < 400100 Then
                            lnMaxLen = 20
                        Else
                            lnMaxLen = 40
                        End If
                        ' A code longer than the limit is dropped, not truncated, so the stored
                        ' code stays. With the limit at 20, a 25-character code leaves Koodi
                        ' untouched, while the other fields can still be updated.
                        If Len(Trim(lsXMLRetCode)) <= lnMaxLen Then
                            ' The row's own ID is excluded from the uniqueness filter, so the row
                            ' does not count as a conflict with itself.
                            lsWhereCode = YLEYhdistaMJ(lsWhere, "(Maararivi.ID <> " & SBFormat.BusToSQL_Int(lnRetID) & ")", " AND ")
                            ' When ReturnCodeWithOrderNumber reports False, only the code change
                            ' is abandoned. Text, classification reference and description are
                            ' still processed.
                            If proYle.ReturnCodeWithOrderNumber(viSession, lsXMLRetCode, lsWhereCode, "Maararivi", "Koodi", lnMaxLen, False, voLogiWriter) = False Then
                                lsXMLRetCode = ""
                            End If
                        Else
                            lsXMLRetCode = ""
                        End If
                    End If
                    ' The description is taken in full here. It is cut to the schema's column
                    ' sizes only when the UPDATE is built.
                    lsXMLRetText = SBFormat.RecoToBus_S(loAssemblyTemplate.AssemblyIdentification.CodeDescription)
                Else
                    lsXMLRetCode = ""
                    lsXMLRetText = ""
                End If

                If YLEIsObjValid(loAssemblyTemplate.ClassificationReference) = True Then
                    ' The classification reference is cut to 20 characters before it is validated,
                    ' so validation checks the truncated value.
                    lsXMLRetClassificationReference = Left(SBFormat.RecoToBus_S(loAssemblyTemplate.ClassificationReference.ReferencedItem), 20)
                    ' With CheckAssemblyClassificationReference on, the reference must appear in
                    ' the Code column of the project's ClassificationReference list. Otherwise it
                    ' is blanked, which keeps the stored OsaKoodi.
                    If viSession.puoDBSettings.CheckAssemblyClassificationReference Then
                        ' The empty branch means the list is already loaded. If loading yields no
                        ' valid DataSet, the reference is blanked and the load is retried for the
                        ' next template.
                        If YLEIsObjValid(loCodeCount) Then
                        Else
                            loCodeCount = minProject.GetClassificationReferenceList(viSession, vProjectID)
                        End If
                        If YLEIsObjValid(loCodeCount) Then
                            If proYle.CheckValueFromDataset(loCodeCount, lsXMLRetClassificationReference, "Code", "ClassificationReference", lnCheckCount) = False Then
                                lsXMLRetClassificationReference = ""
                            End If
                        Else
                            lsXMLRetClassificationReference = ""
                        End If
                    End If
                Else
                    lsXMLRetClassificationReference = ""
                End If
                lsXMLRetDescription = SBFormat.RecoToBus_S(loAssemblyTemplate.Description)
                ' "//CLEAR//", in any letter case, is the only way to empty Muistio. Without it, a
                ' blank description means "keep the stored one". The flag lets the empty string
                ' still be written.
                If UCase(lsXMLRetDescription) = "//CLEAR//" Then
                    lbClearDescription = True
                    lsXMLRetDescription = ""
                Else
                    lbClearDescription = False
                End If
                ' An UPDATE is issued only when at least one field has non-whitespace content or
                ' the description is being cleared. Otherwise the else branch returns the stored
                ' values without touching the database.
                If Len(Trim(lsXMLRetCode)) > 0 Or Len(Trim(lsXMLRetText)) > 0 Or Len(Trim(lsXMLRetClassificationReference)) > 0 Or Len(Trim(lsXMLRetDescription)) > 0 Or (lbClearDescription = True) Then
                    ' A fresh builder per template keeps earlier statements out of this one.
                    lsSQL = Nothing
                    lsSQL = New StringBuilder

                    ' Tracks whether an assignment has already been appended, so that each later
                    ' column gets a leading comma.
                    Dim lbSomethingBefore As Boolean = False
                    lsSQL.Append("UPDATE Maararivi SET ")
                    If Len(Trim(lsXMLRetCode)) > 0 Then
                        lbSomethingBefore = True
                        lsSQL.Append(" Koodi = " & SBFormat.BusToSQL_S_DB(lsXMLRetCode))
                    End If

                    If Len(Trim(lsXMLRetText)) > 0 Then
                        If lbSomethingBefore = True Then
                            lsSQL.Append(", ")
                        End If
                        ' Below version 301000 the description is split across Selite to Selite5,
                        ' 50 characters each. For example, 120 characters go to Selite (1–50),
                        ' Selite2 (51–100) and Selite3 (101–120), while Selite4 and Selite5 get
                        ' empty strings. Anything past 250 characters is dropped.
                        If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                            lsXMLRetText = Left(SBFormat.RecoToBus_S(loAssemblyTemplate.AssemblyIdentification.CodeDescription), 50)
                            lsTalnotecSelite2 = Mid(loAssemblyTemplate.AssemblyIdentification.CodeDescription, 51, 50)
                            lsTalnotecSelite3 = Mid(loAssemblyTemplate.AssemblyIdentification.CodeDescription, 101, 50)
                            lsTalnotecSelite4 = Mid(loAssemblyTemplate.AssemblyIdentification.CodeDescription, 151, 50)
                            lsTalnotecSelite5 = Mid(loAssemblyTemplate.AssemblyIdentification.CodeDescription, 201, 50)
                            lsSQL.Append(" Selite = " & SBFormat.BusToSQL_S_DB(lsXMLRetText))
                            lsSQL.Append(", Selite2 = " & SBFormat.BusToSQL_S_DB(lsTalnotecSelite2))
                            lsSQL.Append(", Selite3 = " & SBFormat.BusToSQL_S_DB(lsTalnotecSelite3))
                            lsSQL.Append(", Selite4 = " & SBFormat.BusToSQL_S_DB(lsTalnotecSelite4))
                            lsSQL.Append(", Selite5 = " & SBFormat.BusToSQL_S_DB(lsTalnotecSelite5))
                            ' The five parts are rejoined so that the response shows exactly the
                            ' text that was stored, at most 250 characters.
                            lsXMLRetText = lsXMLRetText & lsTalnotecSelite2 & lsTalnotecSelite3 & lsTalnotecSelite4 & lsTalnotecSelite5
                        Else
                            ' From version 301000 the description is stored in Selite alone, cut
                            ' to 255 characters.
                            lsXMLRetText = Left(SBFormat.RecoToBus_S(loAssemblyTemplate.AssemblyIdentification.CodeDescription), 255)
                            lsSQL.Append(" Selite = " & SBFormat.BusToSQL_S_DB(lsXMLRetText))
                        End If
                        lbSomethingBefore = True
                    End If

                    If Len(Trim(lsXMLRetClassificationReference)) > 0 Then
                        If lbSomethingBefore = True Then
                            lsSQL.Append(", ")
                        End If
                        lsSQL.Append(" OsaKoodi = " & SBFormat.BusToSQL_S_DB(lsXMLRetClassificationReference))
                        lbSomethingBefore = True
                    End If
                    ' Muistio is written when it has content or when clearing. Clearing writes an
                    ' empty string.
                    If Len(Trim(lsXMLRetDescription)) > 0 Or (lbClearDescription = True) Then
                        If lbSomethingBefore = True Then
                            lsSQL.Append(", ")
                        End If
                        lsSQL.Append(" Muistio = " & SBFormat.BusToSQL_S_DB(lsXMLRetDescription))
                    End If
                    ' The leading comma is always valid here. The conditions above mirror the
                    ' check at the top, so at least one assignment precedes AikaLeima.
                    lsSQL.Append(", AikaLeima = " & SBFormat.BusToSQL_Date(Now, True, enuFormatDatabasetype.eniSQLServer))
                    ' The UPDATE matches by ID alone. The scope filter was already enforced by the
                    ' lookup that made this branch reachable.
                    lsSQL.Append(" WHERE ID = " & SBFormat.BusToSQL_Int(lnRetID))

                    ' A connection is opened and closed for every template, not once for the whole
                    ' list.
                    If Me.proDBPort.OpenConnection = True Then
                        llResult = Nothing
                        llResult = New SBFunctionResult(Of Long)
                        llResult = talnotec.db.SBDB.SQLExecute(lsSQL.ToString, Me.proDBPort.Connection)

                        If llResult.HasError = False Then
                            ' Only a positive ReturnValue adds the template to the response. A
                            ' zero result leaves it out without a log entry.
                            If llResult.ReturnValue > 0 Then
                                ' The response merges values: the incoming value where one was
                                ' written, otherwise the stored one. For example, a code blanked
                                ' because it equalled the stored code is returned as
                                ' lsTalnotecCode. Missing sub-objects are created so that every
                                ' field can be filled.
                                loAssemblyTemplate.ID = lnRetID
                                If YLEIsObjValid(loAssemblyTemplate.AssemblyIdentification) = False Then
                                    loAssemblyTemplate.AssemblyIdentification = New EVLALIA.TCMXMLResponse.AssemblyIdentification
                                End If
                                If Len(Trim(lsXMLRetCode)) > 0 Then
                                    loAssemblyTemplate.AssemblyIdentification.Code = lsXMLRetCode
                                Else
                                    loAssemblyTemplate.AssemblyIdentification.Code = lsTalnotecCode
                                End If
                                If Len(Trim(lsXMLRetText)) > 0 Then
                                    loAssemblyTemplate.AssemblyIdentification.CodeDescription = lsXMLRetText
                                Else
                                    loAssemblyTemplate.AssemblyIdentification.CodeDescription = lsTalnotecCodeDescription
                                End If
                                If YLEIsObjValid(loAssemblyTemplate.ClassificationReference) = False Then
                                    loAssemblyTemplate.ClassificationReference = New EVLALIA.TCMXMLResponse.ClassificationReference
                                End If
                                If Len(Trim(lsXMLRetClassificationReference)) > 0 Then
                                    loAssemblyTemplate.ClassificationReference.ReferencedItem = lsXMLRetClassificationReference
                                Else
                                    loAssemblyTemplate.ClassificationReference.ReferencedItem = lsTalnotecReferencedItem
                                End If
                                If Len(Trim(lsXMLRetDescription)) > 0 Or (lbClearDescription = True) Then
                                    loAssemblyTemplate.Description = lsXMLRetDescription
                                Else
                                    loAssemblyTemplate.Description = lsTalnotecDescription
                                End If

                                ' lnRet carries the running count of collected templates between
                                ' calls, so each call can place its template after the previous
                                ' ones.
                                lnRet = Me.AddAssemblyTemplateToAddAssemblyTemplateListResponse(laResponse, loAssemblyTemplate, lnRet)
                            End If
                        Else
                            ' The error is copied into this object's SBErr and logged. The loop
                            ' then continues, so a later template can still succeed.
                            Me.SBErr.AsetaVirheO(Me.proDBPort.SBErr)
                            voLogiWriter.WriteLog("SetComponentTemplateList", "Error in saving component", Me.proDBPort.SBErr.VirheNro.ToString, Me.proDBPort.SBErr.Virheteksti.ToString)
                        End If
                        Me.proDBPort.CloseConnection()
                    Else
                        Me.SBErr.AsetaVirheO(Me.proDBPort.SBErr)
                        voLogiWriter.WriteLog("SetComponentTemplateList", "Could not connect to database", Me.proDBPort.SBErr.VirheNro.ToString, Me.proDBPort.SBErr.Virheteksti.ToString)
                    End If
                Else
                    ' Nothing was supplied to write, so the template is returned filled entirely
                    ' with the stored values.
                    loAssemblyTemplate.ID = lnRetID
                    If YLEIsObjValid(loAssemblyTemplate.AssemblyIdentification) = False Then
                        loAssemblyTemplate.AssemblyIdentification = New EVLALIA.TCMXMLResponse.AssemblyIdentification
                    End If
                    loAssemblyTemplate.AssemblyIdentification.Code = lsTalnotecCode
                    loAssemblyTemplate.AssemblyIdentification.CodeDescription = lsTalnotecCodeDescription
                    If YLEIsObjValid(loAssemblyTemplate.ClassificationReference) = False Then
                        loAssemblyTemplate.ClassificationReference = New EVLALIA.TCMXMLResponse.ClassificationReference
                    End If
                    loAssemblyTemplate.ClassificationReference.ReferencedItem = lsTalnotecReferencedItem
                    loAssemblyTemplate.Description = lsTalnotecDescription
                    lnRet = Me.AddAssemblyTemplateToAddAssemblyTemplateListResponse(laResponse, loAssemblyTemplate, lnRet)
                End If
            End If
        Next
        ' laResponse is still Nothing if no template was collected.
        loResponse.AssemblyTemplates = laResponse
        lsSQL = Nothing
        llResult = Nothing
        loCodeCount = Nothing
        minProject = Nothing
        Return loResponse
    End Function

    ''' <summary>
    ''' Reads one assembly row by ID into the four ByRef outputs and returns True only when a row is
    ''' found. Both branches alias their columns to Code, CodeDescription, ReferencedItem and
    ''' Description, so the reading code below is shared. Only BUILDINGELEMENT and COMPONENT build a
    ''' query. When False is returned, the outputs keep whatever the caller passed in.
    ''' </summary>
    Private Function GetAssemblyTemplateBasicInfo(ByVal viSession As ciSession, _
                                                  ByVal vAssemblyID As Integer, _
                                                  ByVal vAssemblyType As TCMXMLResponse.AssemblyTypeEnum, _
                                                  ByVal vAdditionalWhere As String, _
                                                  ByRef vCode As String, ByRef vCodeDescription As String, _
                                                  ByRef vReferencedItem As String, ByRef vDescription As String) As Boolean
        Dim lbRet As Boolean
        Dim lsSQL As New StringBuilder
        Dim loAssembly As New DataSet

        Select Case vAssemblyType
            Case TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT
                ' For Rakenne, RTKoodi becomes Code and Koodi becomes ReferencedItem. In
                ' Maararivi, by contrast, Koodi is the Code.
                lsSQL.Append("SELECT RTKoodi As Code, RTSelite As CodeDescription, Koodi As ReferencedItem, Muistio As Description FROM Rakenne WITH (NOLOCK) WHERE Rakenne_ID = ")
                lsSQL.Append(SBFormat.BusToSQL_Int(vAssemblyID))
                ' The caller's scope filter is appended with AND, so a row outside the scope reads
                ' as "not found".
                If Len(Trim(vAdditionalWhere)) > 0 Then
                    lsSQL.Append(" AND ")
                    lsSQL.Append(vAdditionalWhere)
                End If
            Case TCMXMLResponse.AssemblyTypeEnum.COMPONENT
                lsSQL.Append("SELECT Koodi As Code, ")
                ' A NULL Selite is mapped to '' because, with SQL Server's default null handling,
                ' adding NULL with + would make the whole CodeDescription NULL.
                lsSQL.Append("CASE WHEN Maararivi.Selite Is Null Then '' ELSE Maararivi.Selite END ")
                ' Below version 301000 the five Selite columns are concatenated. This mirrors the
                ' 50-character split that SetComponentTemplateList writes.
                If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                    lsSQL.Append(" + CASE WHEN Maararivi.Selite2 Is Null Then '' ELSE Maararivi.Selite2 END + ")
                    lsSQL.Append("CASE WHEN Maararivi.Selite3 Is Null Then '' ELSE Maararivi.Selite3 END + ")
                    lsSQL.Append("CASE WHEN Maararivi.Selite4 Is Null Then '' ELSE Maararivi.Selite4 END + ")
                    lsSQL.Append("CASE WHEN Maararivi.Selite5 Is Null Then '' ELSE Maararivi.Selite5 END ")
                End If
                lsSQL.Append("As CodeDescription, ")
                lsSQL.Append("Osakoodi As ReferencedItem, Muistio As Description ")
                lsSQL.Append("FROM Maararivi WITH (NOLOCK) WHERE ID = ")
                lsSQL.Append(SBFormat.BusToSQL_Int(vAssemblyID))
                If Len(Trim(vAdditionalWhere)) > 0 Then
                    lsSQL.Append(" AND ")
                    lsSQL.Append(vAdditionalWhere)
                End If
        End Select

        ' A failed query copies the port's error into SBErr and returns False, just as a missing
        ' row does, so callers cannot tell the two apart.
        If Me.proDBPort.FillDataset(loAssembly, lsSQL.ToString, "Assembly") = True Then
            If loAssembly.Tables("Assembly").Rows.Count > 0 Then
                ' Only the first row is read. The ID filter is expected to match at most one row.
                vCode = SBFormat.RecoToBus_S(loAssembly.Tables("Assembly").Rows(0).Item("Code"))
                vCodeDescription = SBFormat.RecoToBus_S(loAssembly.Tables("Assembly").Rows(0).Item("CodeDescription"))
                vDescription = SBFormat.RecoToBus_S(loAssembly.Tables("Assembly").Rows(0).Item("Description"))
                vReferencedItem = SBFormat.RecoToBus_S(loAssembly.Tables("Assembly").Rows(0).Item("ReferencedItem"))
                lbRet = True
            Else
                lbRet = False
            End If
        Else
            SBErr.AsetaVirheO(Me.proDBPort.SBErr)
            lbRet = False
        End If

        If IsNothing(loAssembly) = False Then
            loAssembly.Dispose()
        End If
        loAssembly = Nothing
        Return lbRet
    End Function
#End Region
#Region "Add assembly"
    ''' <summary>
    ''' Inserts new Rakenne rows for the incoming templates and returns the inserted ones with their
    ''' new IDs and stored values. A template is skipped silently when it has no
    ''' AssemblyIdentification, a blank or overlong code, or a blank TemporaryID. Code conflicts and
    ''' insert errors are logged and skipped, and the loop continues.
    ''' </summary>
    Private Function AddBuildingElementTemplateList(ByVal viSession As ciSession, _
                                                    ByVal AssemblyTemplateList() As TCMXMLResponse.AssemblyTemplate, _
                                                    ByVal vCalculationID As Integer, _
                                                    ByVal vProjectID As Integer, _
                                                    ByVal vSaveTags As Boolean, _
                                                    ByVal voLogiWriter As clsBWriteLog) As AddAssemblyTemplateListResponse
        Dim loResponse As New AddAssemblyTemplateListResponse
        Dim laResponse() As TCMXMLResponse.AssemblyTemplate = Nothing
        Dim loAssemblyTemplate As TCMXMLResponse.AssemblyTemplate
        Dim minProject As New clsBProject(proDBPort)
        Dim lsSQL As New StringBuilder
        Dim lnRet As Integer
        Dim lnAssemblyTemplateCount As Integer
        Dim lnAssemblyTemplate As Integer
        Dim lsWhere As String
        Dim lsXMLRetCode As String
        Dim lnXMLRetCodeMaxLen As Integer
        Dim lsTalnotecCodeDescription As String
        Dim lnTalnotecCodeDescriptionMaxLen As Integer
        Dim lsXMLRetClassificationReference As String
        Dim lsXMLRetUnitCode As String
        Dim lsXMLRetDescription As String
        Dim loCodeCount As DataSet = Nothing
        Dim lnRetID As Integer
        Dim lnRetClassificationCount As Integer

        lnAssemblyTemplateCount = AssemblyTemplateList.GetLength(0)
        ' The scope here is the calculation ID alone, applied to Rakenne. The project ID is used
        ' only to load the classification reference list.
        lsWhere = "Rakenne.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False)

        For lnAssemblyTemplate = 0 To lnAssemblyTemplateCount - 1
            loAssemblyTemplate = AssemblyTemplateList(lnAssemblyTemplate)
            If YLEIsObjValid(loAssemblyTemplate.AssemblyIdentification) = True Then
                lsXMLRetCode = YLEFormatS(loAssemblyTemplate.AssemblyIdentification.Code)
                ' Limits by version: below 301000, code 10 and description 50; below 400100, code
                ' 20 and description 255; otherwise code 40 and description 255.
                If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                    lnXMLRetCodeMaxLen = 10
                    lnTalnotecCodeDescriptionMaxLen = 50
                Else
                    If viSession.puoDBSettings.DatabaseVersion < 400100 Then
                        lnXMLRetCodeMaxLen = 20
                    Else
                        lnXMLRetCodeMaxLen = 40
                    End If
                    lnTalnotecCodeDescriptionMaxLen = 255
                End If

                ' A code must have between 1 and the maximum number of characters after trimming,
                ' and TemporaryID must be non-blank. For example, at version 400000 the
                ' 7-character code "ABC-123" passes, while a 25-character code is skipped rather
                ' than truncated.
                If Len(Trim(lsXMLRetCode)) <= lnXMLRetCodeMaxLen And Len(Trim(lsXMLRetCode)) > 0 And Len(Trim(YLEFormatS(loAssemblyTemplate.TemporaryID))) > 0 Then

                    ' The code is checked for uniqueness against RTKoodi within the calculation.
                    ' When ReturnCodeWithOrderNumber reports False, the template is logged and not
                    ' inserted.
                    If Me.proYle.ReturnCodeWithOrderNumber(viSession, lsXMLRetCode, lsWhere, "Rakenne", "RTKoodi", lnXMLRetCodeMaxLen, False, voLogiWriter) = True Then

                        ' The description is cut to the version's limit. The response later
                        ' reports this truncated text.
                        lsTalnotecCodeDescription = Left(YLEFormatS(loAssemblyTemplate.AssemblyIdentification.CodeDescription), lnTalnotecCodeDescriptionMaxLen)

                        If YLEIsObjValid(loAssemblyTemplate.ClassificationReference) = True Then
                            lsXMLRetClassificationReference = Left(YLEFormatS(loAssemblyTemplate.ClassificationReference.ReferencedItem), 20)
                        Else
                            lsXMLRetClassificationReference = ""
                        End If

                        If YLEIsObjValid(loAssemblyTemplate.QuantityTemplate) = True Then
                            ' The unit code comes from QuantityTemplate and is cut to 10
                            ' characters. It is empty when no QuantityTemplate is given.
                            lsXMLRetUnitCode = Left(YLEFormatS(loAssemblyTemplate.QuantityTemplate.UnitCode), 10)
                        Else
                            lsXMLRetUnitCode = ""
                        End If

                        ' The description is passed through uncut. "//CLEAR//" has no special
                        ' meaning on insert.
                        lsXMLRetDescription = YLEFormatS(loAssemblyTemplate.Description)

                        ' The same lazy validation as in SetComponentTemplateList. Here an unknown
                        ' reference is stored as an empty Koodi instead of keeping a previous
                        ' value.
                        If viSession.puoDBSettings.CheckAssemblyClassificationReference Then
                            If YLEIsObjValid(loCodeCount) Then
                            Else
                                loCodeCount = minProject.GetClassificationReferenceList(viSession, vProjectID)
                            End If
                            If YLEIsObjValid(loCodeCount) Then
                                If proYle.CheckValueFromDataset(loCodeCount, lsXMLRetClassificationReference, "Code", "ClassificationReference", lnRetClassificationCount) = False Then
                                    lsXMLRetClassificationReference = ""
                                End If
                            Else
                                lsXMLRetClassificationReference = ""
                            End If
                        End If

                        lsSQL = Nothing
                        lsSQL = New StringBuilder
                        ' INSERT ... SELECT carries no column list, so the SELECT items must
                        ' follow Rakenne's column order. The As aliases do not map values to
                        ' columns.
                        lsSQL.Append("INSERT INTO Rakenne SELECT ")
                        ' The <INSERTID> placeholder, together with the Rakenne and Rakenne_ID
                        ' arguments, is handed to SQLExecuteInsertID. lnRetID is then read as the
                        ' new row's ID.
                        lsSQL.Append("<INSERTID> As Rakenne_ID, ")
                        lsSQL.Append(YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False) & " As Alakohde_ID, ")
                        lsSQL.Append(YLEFormatSQLS(lsXMLRetCode, True) & " As RTKoodi, ")
                        lsSQL.Append(YLEFormatSQLS(lsTalnotecCodeDescription, True) & " As RTSelite, ")
                        lsSQL.Append(YLEFormatSQLS(lsXMLRetClassificationReference, True) & " As Koodi, ")
                        lsSQL.Append(YLEFormatSQLS(lsXMLRetUnitCode, True) & " As Yks, ")
                        lsSQL.Append(YLEFormatSQLS(lsXMLRetDescription, True) & " As Muistio, ")
                        lsSQL.Append(YLEFormatSQLD(Now, False) & " As AikaLeima ")

                        ' A result above -1 counts as success. Tags are written only after the row
                        ' exists, because each tag refers to lnRetID.
                        If Me.proDBPort.SQLExecuteInsertID(lsSQL.ToString, "Rakenne", "Rakenne_ID", lnRetID) > -1 Then
                            ' Tags 1 to 10 are saved with their number as OrderNumber. Each tag
                            ' field is replaced by the value actually stored: cut to 40
                            ' characters, or empty if saving failed.
                            If vSaveTags = True Then
                                loAssemblyTemplate.AssemblyIdentification.Tag1 = Me.AddUpdateBuildingElementTag(lnRetID, 1, loAssemblyTemplate.AssemblyIdentification.Tag1, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag2 = Me.AddUpdateBuildingElementTag(lnRetID, 2, loAssemblyTemplate.AssemblyIdentification.Tag2, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag3 = Me.AddUpdateBuildingElementTag(lnRetID, 3, loAssemblyTemplate.AssemblyIdentification.Tag3, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag4 = Me.AddUpdateBuildingElementTag(lnRetID, 4, loAssemblyTemplate.AssemblyIdentification.Tag4, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag5 = Me.AddUpdateBuildingElementTag(lnRetID, 5, loAssemblyTemplate.AssemblyIdentification.Tag5, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag6 = Me.AddUpdateBuildingElementTag(lnRetID, 6, loAssemblyTemplate.AssemblyIdentification.Tag6, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag7 = Me.AddUpdateBuildingElementTag(lnRetID, 7, loAssemblyTemplate.AssemblyIdentification.Tag7, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag8 = Me.AddUpdateBuildingElementTag(lnRetID, 8, loAssemblyTemplate.AssemblyIdentification.Tag8, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag9 = Me.AddUpdateBuildingElementTag(lnRetID, 9, loAssemblyTemplate.AssemblyIdentification.Tag9, voLogiWriter)
                                loAssemblyTemplate.AssemblyIdentification.Tag10 = Me.AddUpdateBuildingElementTag(lnRetID, 10, loAssemblyTemplate.AssemblyIdentification.Tag10, voLogiWriter)
                            End If

                            ' The response shows the stored values. ClassificationReference and
                            ' QuantityTemplate are updated only when the caller supplied them;
                            ' unlike the update path, they are not created.
                            loAssemblyTemplate.ID = lnRetID
                            loAssemblyTemplate.AssemblyIdentification.Code = lsXMLRetCode
                            loAssemblyTemplate.AssemblyIdentification.CodeDescription = lsTalnotecCodeDescription
                            If YLEIsObjValid(loAssemblyTemplate.ClassificationReference) = True Then
                                loAssemblyTemplate.ClassificationReference.ReferencedItem = lsXMLRetClassificationReference
                            End If
                            If YLEIsObjValid(loAssemblyTemplate.QuantityTemplate) = True Then
                                loAssemblyTemplate.QuantityTemplate.UnitCode = lsXMLRetUnitCode
                            End If

                            lnRet = Me.AddAssemblyTemplateToAddAssemblyTemplateListResponse(laResponse, loAssemblyTemplate, lnRet)
                        Else
                            Me.SBErr.AsetaVirheO(Me.proDBPort.SBErr)
                            voLogiWriter.WriteLog("AddBuildingElementTemplateList", "Error in saving building element", Me.proDBPort.SBErr.VirheNro.ToString, Me.proDBPort.SBErr.Virheteksti.ToString)
                        End If
                    Else
                        voLogiWriter.WriteLog("AddBuildingElementTemplateList", "Code already exists and could not generate new code:", lsXMLRetCode, "")
                    End If
                End If
            End If
        Next

        ' laResponse stays Nothing when no template was inserted.
        loResponse.AssemblyTemplates = laResponse

        lsSQL = Nothing
        loCodeCount = Nothing
        minProject = Nothing
        Return loResponse
    End Function
    ''' <summary>
    ''' Stores one tag for a building element, keyed by element ID and order number, and returns the
    ''' stored value. An insert is tried first and an update is the fallback. The value is cut to 40
    ''' characters before either statement runs.
    ''' </summary>
    Private Function AddUpdateBuildingElementTag(ByVal vBuildingElement_ID As Integer, ByVal vOrderNumber As Int16, ByVal vTagValue As String, ByVal voLogiWriter As clsBWriteLog) As String
        Dim lsTalnotecTagValue As String
        Dim lsSQL As StringBuilder
        lsTalnotecTagValue = Left(vTagValue, 40)
        lsSQL = New StringBuilder
        lsSQL.Append("INSERT INTO BuildingElementTag SELECT ")
        lsSQL.Append(YLEFormatSQLN(vBuildingElement_ID, enuBDataType.pnuInteger, Nothing, False) & " As BuildingElement_ID, ")
        lsSQL.Append(YLEFormatSQLN(vOrderNumber, enuBDataType.pnuInteger, Nothing, False) & " As OrderNumber, ")
        lsSQL.Append(YLEFormatSQLS(lsTalnotecTagValue, True) & " As TagValue")
        ' Any insert result of zero or less falls through to an UPDATE of the existing row with
        ' the same element ID and order number.
        If Me.proDBPort.SQLExecute(lsSQL.ToString) <= 0 Then
            lsSQL = Nothing
            lsSQL = New StringBuilder
            lsSQL.Append("UPDATE BuildingElementTag SET TagValue = ")
            lsSQL.Append(YLEFormatSQLS(lsTalnotecTagValue, True))
            lsSQL.Append(" WHERE BuildingElement_ID = ")
            lsSQL.Append(YLEFormatSQLN(vBuildingElement_ID, enuBDataType.pnuInteger, Nothing, False))
            lsSQL.Append(" AND OrderNumber = ")
            lsSQL.Append(YLEFormatSQLN(vOrderNumber, enuBDataType.pnuInteger, Nothing, False))
            ' When the update also affects no row, the error is logged and an empty string is
            ' returned. The caller then stores that empty string in the template's tag field.
            If Me.proDBPort.SQLExecute(lsSQL.ToString) <= 0 Then
                lsTalnotecTagValue = ""
                Me.SBErr.AsetaVirheO(Me.proDBPort.SBErr)
                voLogiWriter.WriteLog("AddUpdateBuildingElementTag", "Error in saving building element tag", Me.proDBPort.SBErr.VirheNro.ToString, Me.proDBPort.SBErr.Virheteksti.ToString)
            End If
        End If
        lsSQL = Nothing
        Return lsTalnotecTagValue
    End Function
#End Region

End Class
End Namespace
