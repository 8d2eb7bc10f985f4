Imports System.Text
Imports talnotec.Common.Bus
Imports EVLALIA.TCMXMLResponse

Namespace QuariRex
''' <summary>
''' The assembly writes the web methods start (template lists, quantity lists, deleting quantities)
''' and the row helpers the other clsBAssembly pieces call while writing: the quantity rows of
''' building elements (RaSijainti), components (MRSijainti) and building element components
''' (RaEDigitointi), and the response lists that collect the rejected or written items.
''' </summary>
Partial Public Class clsBAssembly

#Region "Entry points"

    ''' <summary>
    ''' Chooses the writer by assembly type: BUILDINGELEMENT goes to the building element templates,
    ''' and every other AssemblyTypeEnum value is treated as a component. SBErr is cleared first, so
    ''' after the call it holds only errors raised by this request.
    ''' </summary>
    Public Function SetAssemblyTemplateList(ByVal viSession As ciSession, ByVal AssemblyType As AssemblyTypeEnum,
                                            ByVal AssemblyTemplateList() As AssemblyTemplate, ByVal vCalculationID As Integer,
                                            ByVal vProjectID As Integer, ByVal voLogiWriter As clsBWriteLog) As SetAssemblyTemplateListResponse
        SBErr.ClearError()
        Select Case AssemblyType
            Case AssemblyTypeEnum.BUILDINGELEMENT
                Return SetBuildingElementTemplateList(viSession, AssemblyTemplateList, vCalculationID, vProjectID, voLogiWriter)
            Case Else
                Return SetComponentTemplateList(viSession, AssemblyTemplateList, vCalculationID, vProjectID, voLogiWriter)
        End Select
    End Function

    ''' <summary>
    ''' Dispatches the same way as SetAssemblyTemplateList: only BUILDINGELEMENT is written as
    ''' building element quantities, and any other type as component quantities. The source name is
    ''' passed through so the writers can tag the rows with it and later replace the rows of that
    ''' source.
    ''' </summary>
    Public Function SetAssemblyQuantityList(ByVal SourceName As String, ByVal viSession As ciSession, ByVal AssemblyType As AssemblyTypeEnum,
                                            ByVal AssemblyInstanceList() As AssemblyInstance, ByVal vCalculationID As Integer,
                                            ByVal vProjectID As Integer, ByVal voLogiWriter As clsBWriteLog) As SetAssemblyQuantityListResponse
        SBErr.ClearError()
        Select Case AssemblyType
            Case AssemblyTypeEnum.BUILDINGELEMENT
                Return SetBuildingElementQuantityList(SourceName, viSession, AssemblyInstanceList, vCalculationID, vProjectID, voLogiWriter)
            Case Else
                Return SetComponentQuantityList(SourceName, viSession, AssemblyInstanceList, vCalculationID, vProjectID, voLogiWriter)
        End Select
    End Function

    ''' <summary>
    ''' Writes each assembly's quantity per location (Locations) instead of one quantity in the
    ''' default location. With ClearQuantities the assembly's rows of this source in other
    ''' locations are removed. Building elements also get their child components' quantities.
    ''' </summary>
    Public Function SetAssemblyQuantityListByLocation(ByVal SourceName As String, ByVal viSession As ciSession, ByVal AssemblyType As AssemblyTypeEnum,
                                                      ByVal AssemblyInstanceList() As AssemblyInstance, ByVal ClearQuantities As Boolean,
                                                      ByVal vCalculationID As Integer, ByVal vProjectID As Integer,
                                                      ByVal voLogiWriter As clsBWriteLog) As SetAssemblyQuantityListByLocationResponse
        ' loRejected stays Nothing until the first rejection, so a call where every instance
        ' succeeds returns a Nothing list rather than an empty array. lnRejected is the count that
        ' AddAssemblyInstanceToSetAssemblyQuantityListResponse grows it by.
        Dim loResponse As New SetAssemblyQuantityListByLocationResponse
        Dim loRejected() As AssemblyInstance = Nothing
        Dim lnRejected As Integer = 0
        ' The default location is read once per call. CheckAssemblyLocationCodesFromProject later
        ' writes it into every location that has no code, so the delete and insert below see a
        ' code whenever the project has a default.
        Dim lcDefaultLocation As String = GetQuantityCode(viSession, vProjectID)
        ' IsValidAssembly uses this condition on Alakohde_ID to check each template against this
        ' calculation of this project.
        Dim lcCalculationWhere As String = CalculationOfProjectWhere("Alakohde_ID", vCalculationID, vProjectID)
        Dim leAssemblyType As AssemblyTypeEnum = AssemblyType

        SBErr.ClearError()
        ' The default location is added to the project before the loop, so the codes filled in by
        ' CheckAssemblyLocationCodesFromProject already exist. An empty default is skipped there
        ' without a database call.
        CheckAndInsertProjectLocation(viSession, vProjectID, lcDefaultLocation, "", voLogiWriter)

        ' If the port's connection can't be opened, nothing is written and the whole input list
        ' comes back as rejected, with the port's error copied into SBErr.
        If Not proDBPort.OpenConnection Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            loResponse.RejectedAssemblyInstanceList = AssemblyInstanceList
            Return loResponse
        End If

        For Each loInstance As AssemblyInstance In AssemblyInstanceList
            Dim lbOK As Boolean = False
            ' TemplateID arrives as text. The deletes and inserts below use it as the Rakenne_ID
            ' for building elements and as the Maararivi ID for components.
            Dim lnTemplateID As Integer = SBWebYle.YLEFormatN(loInstance.TemplateID)
            If IsValidAssembly(viSession, lnTemplateID, leAssemblyType, False, lcCalculationWhere) Then
                ' Runs before the transaction and changes the caller's Location objects in place,
                ' filling empty codes with the default. The delete and insert below read
                ' loLocation.Code after this step.
                CheckAssemblyLocationCodesFromProject(viSession, loInstance, vProjectID, lcDefaultLocation, voLogiWriter)
                ' Each instance gets its own transaction, so a failing instance rolls back only
                ' its own rows while the others still commit. If BeginTransaction fails, lbOK
                ' stays False and the instance is rejected.
                If proDBPort.BeginTransaction Then
                    lbOK = True
                    ' With ClearQuantities, every row of this source for the assembly is removed
                    ' first, in all locations. Locations missing from the new list then end up
                    ' empty instead of keeping old quantities.
                    If ClearQuantities Then
                        Dim loValues As New List(Of Object)
                        Dim lcWhere As String
                        ' The building element branch matches Rakenne_ID and SourceApplication
                        ' only, with no Maaralahde condition. The component branch leaves out rows
                        ' tied to a building element component (a non-zero RaErittely_ID), so
                        ' those rows survive.
                        If leAssemblyType = AssemblyTypeEnum.BUILDINGELEMENT Then
                            lcWhere = "Rakenne_ID = " & AddValue(loValues, lnTemplateID) & " AND SourceApplication = " & AddValue(loValues, SBWebYle.YLEFormatS(SourceName))
                            lbOK = DeleteBuildingElementQuantityRows(lcWhere, loValues, voLogiWriter)
                        Else
                            lcWhere = "Maararivi_ID = " & AddValue(loValues, lnTemplateID) & " AND COALESCE(RaErittely_ID, 0) = 0 AND SourceApplication = " & AddValue(loValues, SBWebYle.YLEFormatS(SourceName))
                            ' ExecuteWithValues returns -1 only on a SqlException; deleting zero
                            ' rows counts as success.
                            lbOK = ExecuteWithValues("DELETE FROM MRSijainti WHERE " & lcWhere, loValues, proDBPort.Connection, proDBPort.Transaction) > -1
                        End If
                    End If
                    ' An instance without Locations writes no rows here, but the clearing above
                    ' and the building element steps below still run.
                    If lbOK AndAlso SBWebYle.YLEIsObjValid(loInstance.Locations) Then
                        For Each loLocation As Location In loInstance.Locations
                            ' A location without a Quantity is written as 0 rather than skipped,
                            ' so it still replaces the earlier row of that location.
                            Dim ldQuantity As Double = 0
                            If SBWebYle.YLEIsObjValid(loLocation.Quantity) Then ldQuantity = loLocation.Quantity.Value
                            ' Wrapping the single location makes the delete remove only this
                            ' location's earlier row of this source before the insert, so sending
                            ' the same list twice replaces rows instead of doubling them. If both
                            ' the code and the default are empty, LocationCodeList gives no filter
                            ' and the delete covers every location of the source.
                            Dim loOne() As Location = {loLocation}
                            ' In Visual Basic a local declared in a loop body without an
                            ' initializer keeps its value between iterations. After the first
                            ' insert, InsertWithNewID therefore first tries the previous new ID +
                            ' 1 for the next location.
                            Dim lnNewID As Integer
                            If leAssemblyType = AssemblyTypeEnum.BUILDINGELEMENT Then
                                lbOK = DeleteBuildingElementQuantity(viSession, lnTemplateID, SourceName, loLocation.Code, loOne, voLogiWriter) AndAlso
                                       InsertBuildingElementQuantity(viSession, lnTemplateID, loLocation.Code, ldQuantity, SourceName, lnNewID, voLogiWriter)
                            Else
                                lbOK = DeleteComponentQuantity(viSession, lnTemplateID, loLocation.Code, loOne, SourceName, voLogiWriter) AndAlso
                                       InsertComponentQuantity(viSession, lnTemplateID, loLocation.Code, ldQuantity, SourceName, lnNewID, voLogiWriter)
                            End If
                            ' The first failing location ends the loop; the rows already written
                            ' for this instance are undone by the rollback below.
                            If Not lbOK Then Exit For
                        Next
                    End If
                    If lbOK AndAlso leAssemblyType = AssemblyTypeEnum.BUILDINGELEMENT Then
                        ' RakenneSijainnitRatkaise runs in the same transaction, after all
                        ' locations are written. If it fails, the whole instance rolls back,
                        ' including the clearing.
                        lbOK = RakenneSijainnitRatkaise(viSession, lnTemplateID, "", lcDefaultLocation, voLogiWriter)
                    End If
                    If lbOK Then
                        proDBPort.CommitTransaction()
                    Else
                        proDBPort.RollbackTransaction()
                    End If
                    ' The child components are written only after the commit, so the element's own
                    ' quantities stay stored even when the children fail. Such a failure still
                    ' puts the whole instance in the rejected list.
                    If lbOK AndAlso leAssemblyType = AssemblyTypeEnum.BUILDINGELEMENT AndAlso SBWebYle.YLEIsObjValid(loInstance.AssemblyInstanceList) Then
                        lbOK = Not SetBuildingElementComponentQuantityByLocation(viSession, loInstance, vProjectID, SourceName, ClearQuantities,
                                                                                 lcDefaultLocation, voLogiWriter).HasError
                    End If
                End If
            Else
                ' An invalid template is only logged here; lbOK is still False, so the instance is
                ' also returned as rejected.
                voLogiWriter.WriteLog("SetAssemblyQuantityListByLocation", "Invalid templateID", loInstance.TemplateID, "")
            End If
            If Not lbOK Then
                ' vQuantityOK is not passed, so the rejected entry is the caller's instance
                ' itself, with its locations and children.
                lnRejected = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loRejected, loInstance, lnRejected)
            End If
        Next
        ' Closed once after all instances, when every per-instance transaction has already
        ' committed or rolled back.
        proDBPort.CloseConnection()

        loResponse.RejectedAssemblyInstanceList = loRejected
        Return loResponse
    End Function

    ''' <summary>
    ''' Deletes the quantities of one calculation that came from a source: building element
    ''' (RaSijainti), component (MRSijainti) and building element component (RaEDigitointi) rows.
    ''' The source name is matched whole (MATCH) or as a prefix (STARTSWITH); the location and the
    ''' creation time window narrow it further when given.
    ''' </summary>
    Public Function DeleteQuantities(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal vCalculationID As Integer,
                                     ByVal SourceName As String, ByVal SourceNameOperator As SourceNameOperatorEnum,
                                     ByVal LocationCode As String, ByVal StartTime As Date?, ByVal EndTime As Date?,
                                     ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' One filter text and one values list serve all three deletes, and each statement refers
        ' to the same @p names. The list must therefore be complete before the first delete and
        ' stay unchanged between them.
        Dim loFilter As New StringBuilder
        Dim loValues As New List(Of Object)
        Dim lbOK As Boolean = False

        SBErr.ClearError()
        ' STARTSWITH appends % to the name for a LIKE match, so "Model" matches "Model", "Model A"
        ' and "Model-2". Characters that LIKE treats as wildcards inside SourceName keep that
        ' meaning. Any other operator value compares for equality.
        If SourceNameOperator = SourceNameOperatorEnum.STARTSWITH Then
            loFilter.Append("SourceApplication LIKE " & AddValue(loValues, SBWebYle.YLEFormatS(SourceName) & "%"))
        Else
            loFilter.Append("SourceApplication = " & AddValue(loValues, SBWebYle.YLEFormatS(SourceName)))
        End If
        ' A blank or whitespace-only LocationCode adds no condition, so rows in every location are
        ' deleted.
        If Len(Trim(LocationCode)) > 0 Then
            loFilter.Append(" AND Sijainti_Tunnus = " & AddValue(loValues, LocationCode))
        End If
        ' Each bound is optional and inclusive. The inserts in this class set CreateTime with
        ' GetUTCDate(), so these times are compared against UTC server time.
        If StartTime.HasValue Then
            loFilter.Append(" AND CreateTime >= " & AddValue(loValues, StartTime.Value))
        End If
        If EndTime.HasValue Then
            loFilter.Append(" AND CreateTime <= " & AddValue(loValues, EndTime.Value))
        End If
        ' Added last, so its name follows the filter's parameters: with no location or times it is
        ' @p1 after the source name's @p0, and with all three it is @p4.
        Dim lcCalculation As String = AddValue(loValues, vCalculationID)

        If proDBPort.OpenConnection Then
            If proDBPort.BeginTransaction Then
                ' The three deletes run in order in one transaction. They remove building element
                ' rows of elements in the calculation, then component rows whose Maararivi belongs
                ' to it, then building element component rows whose RaErittely's element belongs
                ' to it.
                lbOK = ExecuteWithValues("DELETE FROM RaSijainti WHERE " & loFilter.ToString &
                                         " AND Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID = " & lcCalculation & ")",
                                         loValues, proDBPort.Connection, proDBPort.Transaction) > -1
                If lbOK Then
                    lbOK = ExecuteWithValues("DELETE FROM MRSijainti WHERE " & loFilter.ToString &
                                             " AND Maararivi_ID IN (SELECT ID FROM Maararivi WHERE Alakohde_ID = " & lcCalculation & ")",
                                             loValues, proDBPort.Connection, proDBPort.Transaction) > -1
                End If
                If lbOK Then
                    lbOK = ExecuteWithValues("DELETE FROM RaEDigitointi WHERE " & loFilter.ToString &
                                             " AND RaErittely_ID IN (SELECT RaErittely_ID FROM RaErittely INNER JOIN Rakenne ON RaErittely.Rakenne_ID = Rakenne.Rakenne_ID" &
                                             " WHERE Rakenne.Alakohde_ID = " & lcCalculation & ")",
                                             loValues, proDBPort.Connection, proDBPort.Transaction) > -1
                End If
                If lbOK Then
                    proDBPort.CommitTransaction()
                Else
                    ' The port's error is copied before the rollback, so SBErr keeps the error of
                    ' the statement that failed.
                    SBErr.AsetaVirheO(proDBPort.SBErr)
                    proDBPort.RollbackTransaction()
                End If
            Else
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If
            proDBPort.CloseConnection()
        Else
            SBErr.AsetaVirheO(proDBPort.SBErr)
        End If
        ' Every failure path, including a connection that couldn't be opened, is logged with
        ' SBErr's number and text and returns False. True comes only after the commit.
        If Not lbOK Then voLogiWriter.WriteLog("DeleteQuantities", SBErr.VirheNro.ToString, SBErr.Virheteksti, "")
        Return lbOK
    End Function

#End Region

#Region "Component templates"

    ''' <summary>Adds components (Maararivi rows) to the calculation, as AddBuildingElementTemplateList does for building elements.</summary>
    Private Function AddComponentTemplateList(ByVal viSession As ciSession, ByVal AssemblyTemplateList() As AssemblyTemplate,
                                              ByVal vCalculationID As Integer, ByVal vProjectID As Integer, ByVal vSaveTags As Boolean,
                                              ByVal voLogiWriter As clsBWriteLog) As AddAssemblyTemplateListResponse
        ' laResponse stays Nothing if no template is stored. lnRet starts at 0 and counts the
        ' stored templates.
        Dim loResponse As New AddAssemblyTemplateListResponse
        Dim laResponse() As AssemblyTemplate = Nothing
        Dim lnRet As Integer
        ' Code uniqueness is checked only among the components of this calculation.
        Dim lcWhere As String = "Maararivi.Alakohde_ID = " & SBWebYle.YLEFormatSQLN(vCalculationID)
        ' Database versions below 301000 take 10-character codes and newer ones 40. A longer code
        ' makes the template skipped, not shortened.
        Dim lnCodeMaxLen As Integer = If(viSession.puoDBSettings.DatabaseVersion < 301000, 10, 40)

        For Each loTemplate As AssemblyTemplate In AssemblyTemplateList
            ' Templates without identification, with an empty or too-long code, or without a
            ' TemporaryID are skipped silently: no insert, no log and no entry in the reply.
            If Not SBWebYle.YLEIsObjValid(loTemplate.AssemblyIdentification) Then Continue For
            Dim lcCode As String = SBWebYle.YLEFormatS(loTemplate.AssemblyIdentification.Code)
            If Len(Trim(lcCode)) = 0 Or Len(Trim(lcCode)) > lnCodeMaxLen Or Len(Trim(SBWebYle.YLEFormatS(loTemplate.TemporaryID))) = 0 Then Continue For
            ' When ReturnCodeWithOrderNumber returns False, the template is logged and skipped.
            ' Otherwise the code used in the insert is also written back to the template, so the
            ' reply shows the code actually stored.
            If Not proYle.ReturnCodeWithOrderNumber(viSession, lcCode, lcWhere, "Maararivi", "Koodi", lnCodeMaxLen, False, voLogiWriter) Then
                voLogiWriter.WriteLog("AddComponentTemplateList", "Code already exists and could not generate new code:", lcCode, "")
                Continue For
            End If
            ' The description is cut to 255 characters, the classification reference to 20 and the
            ' unit to 10.
            Dim lcDescription As String = Left(SBWebYle.YLEFormatS(loTemplate.AssemblyIdentification.CodeDescription), 255)
            Dim lcReference As String = ""
            If SBWebYle.YLEIsObjValid(loTemplate.ClassificationReference) Then lcReference = Left(SBWebYle.YLEFormatS(loTemplate.ClassificationReference.ReferencedItem), 20)
            Dim lcUnit As String = ""
            If SBWebYle.YLEIsObjValid(loTemplate.QuantityTemplate) Then lcUnit = Left(SBWebYle.YLEFormatS(loTemplate.QuantityTemplate.UnitCode), 10)

            ' @p0 is the new ID.
            Dim loValues As New List(Of Object) From {0, vCalculationID, SBWebYle.YLEFormatS(lcCode), lcDescription, lcReference, lcUnit,
                                                      SBWebYle.YLEFormatS(loTemplate.Description)}
            ' The order of the values list fixes @p0 to @p6, so a new column needs its value at
            ' the matching position. InsertWithNewID overwrites the 0 at @p0.
            Dim lcSQL As String = "INSERT INTO Maararivi (ID, Alakohde_ID, Koodi, Selite, Osakoodi, Yksikko, Muistio) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)"
            ' lnNewID keeps its value from the previous template, because Visual Basic loop locals
            ' without an initializer are not reset. Each insert after the first therefore starts
            ' by trying the previous ID + 1.
            Dim lnNewID As Integer
            ' With Nothing for connection and transaction, each insert and each MAX lookup runs on
            ' a separate connection outside any transaction. Every stored component stays even if
            ' a later one fails.
            If InsertWithNewID(lcSQL, loValues, "Maararivi", "ID", lnNewID, Nothing, Nothing) > -1 Then
                ' Tags are written only after the component row exists, since they carry its new
                ' ID.
                If vSaveTags Then SaveComponentTags(lnNewID, loTemplate.AssemblyIdentification, voLogiWriter)
                ' The caller's template object is updated in place with the new ID, code and
                ' shortened description before it goes into the reply.
                loTemplate.ID = lnNewID
                loTemplate.AssemblyIdentification.Code = lcCode
                loTemplate.AssemblyIdentification.CodeDescription = lcDescription
                lnRet = AddAssemblyTemplateToAddAssemblyTemplateListResponse(laResponse, loTemplate, lnRet)
            Else
                ' A failed insert is logged and the template left out of the reply; the loop goes
                ' on with the next template.
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("AddComponentTemplateList", "Error in saving component", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti)
            End If
        Next
        loResponse.AssemblyTemplates = laResponse
        Return loResponse
    End Function

    ''' <summary>
    ''' Writes the ten tag fields as ComponentTag rows, with OrderNumber set to the tag's position 1
    ''' to 10. Empty tags get no row but keep their numbers, so Tag1 "A" and Tag3 "B" give rows 1
    ''' and 3.
    ''' </summary>
    Private Sub SaveComponentTags(ByVal vComponentID As Integer, ByVal voIdentification As AssemblyIdentification, ByVal voLogiWriter As clsBWriteLog)
        Dim laTags() As String = {voIdentification.Tag1, voIdentification.Tag2, voIdentification.Tag3, voIdentification.Tag4, voIdentification.Tag5,
                                  voIdentification.Tag6, voIdentification.Tag7, voIdentification.Tag8, voIdentification.Tag9, voIdentification.Tag10}
        For lnOrder As Integer = 1 To 10
            If Len(Trim(laTags(lnOrder - 1))) = 0 Then Continue For
            ' The tag value is cut to 40 characters.
            Dim loValues As New List(Of Object) From {vComponentID, lnOrder, SBWebYle.YLEFormatS(Left(laTags(lnOrder - 1), 40))}
            ' Each tag runs on its own connection outside a transaction. A failed tag is only
            ' logged: the component and the other tags stay, and the caller is not told. Zero
            ' inserted rows counts as a failure here.
            If ExecuteWithValues("INSERT INTO ComponentTag (Component_ID, OrderNumber, TagValue) VALUES (@p0, @p1, @p2)", loValues, Nothing, Nothing) <= 0 Then
                voLogiWriter.WriteLog("SaveComponentTags", "Error in saving component tag", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti)
            End If
        Next
    End Sub

#End Region

#Region "Response lists"

    ''' <summary>Appends the template to the list and returns the new count.</summary>
    Private Function AddAssemblyTemplateToAddAssemblyTemplateListResponse(ByRef vaList() As AssemblyTemplate, ByVal voTemplate As AssemblyTemplate,
                                                                          ByVal vCount As Integer) As Integer
        ' ReDim Preserve grows the array to vCount + 1 elements and keeps the earlier entries.
        ' From Nothing with vCount 0 it makes one slot at index 0 and returns 1; with vCount 2 the
        ' template goes to index 2 and 3 comes back. The caller must pass back the count it
        ' received, or entries are overwritten.
        ReDim Preserve vaList(vCount)
        vaList(vCount) = voTemplate
        Return vCount + 1
    End Function

    ''' <summary>
    ''' Appends a rejected instance to the list and returns the new count. When only the child
    ''' components failed (vQuantityOK), the instance's own quantity is left out of the reply.
    ''' </summary>
    Private Function AddAssemblyInstanceToSetAssemblyQuantityListResponse(ByRef vaList() As AssemblyInstance, ByVal voInstance As AssemblyInstance,
                                                                          ByVal vCount As Integer, Optional ByVal vQuantityOK As Boolean = False) As Integer
        ' Grows the array by one slot, as the template list does.
        ReDim Preserve vaList(vCount)
        ' The copy carries only type, template ID and child list and leaves locations and quantity
        ' unset. The reply then shows which children failed without marking the instance's own
        ' quantity as failed.
        If vQuantityOK Then
            vaList(vCount) = New AssemblyInstance With {.AssemblyType = voInstance.AssemblyType, .TemplateID = voInstance.TemplateID,
                                                        .AssemblyInstanceList = voInstance.AssemblyInstanceList}
        Else
            vaList(vCount) = voInstance
        End If
        Return vCount + 1
    End Function

    ''' <summary>The rejected list names the instances only: their locations and child lists are dropped.</summary>
    Private Sub SetAssemblyQuantityListResponseSubElementsToNothing(ByVal vaList() As AssemblyInstance)
        ' A Nothing list is accepted, and Nothing entries are skipped.
        If IsNothing(vaList) Then Exit Sub
        For Each loInstance As AssemblyInstance In vaList
            If Not IsNothing(loInstance) Then
                loInstance.Locations = Nothing
                loInstance.AssemblyInstanceList = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Template IDs are compared as text after YLEFormatS. Nothing entries are skipped, and a
    ''' Nothing list gives False.
    ''' </summary>
    Private Function DoesTemplateExistInAssemblyInstanceList(ByVal vaList() As AssemblyInstance, ByVal vTemplateID As String) As Boolean
        If IsNothing(vaList) Then Return False
        For Each loInstance As AssemblyInstance In vaList
            If Not IsNothing(loInstance) AndAlso SBWebYle.YLEFormatS(loInstance.TemplateID) = SBWebYle.YLEFormatS(vTemplateID) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "Locations"

    ''' <summary>The project's default location code for quantities that come without one.</summary>
    Private Function GetQuantityCode(ByVal viSession As ciSession, ByVal vProjectID As Integer) As String
        ' Uses a clsBProject on this class's own database port.
        Dim loProject As New clsBProject(proDBPort)
        Return loProject.GetDefaultQuantityCodeForProject(viSession, vProjectID)
    End Function

    ''' <summary>Adds the location to the project unless it is there already.</summary>
    Private Function CheckAndInsertProjectLocation(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal vLocationCode As String,
                                                   ByVal vDescription As String, ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' A blank code returns True without a database call. The callers in this file ignore the
        ' result.
        If Len(Trim(vLocationCode)) = 0 Then Return True
        Dim loProject As New clsBProject(proDBPort)
        If loProject.CheckProjectLocation(viSession, vProjectID, vLocationCode) Then Return True
        Return loProject.InsertProjectLocation(viSession, vProjectID, vLocationCode, vDescription, voLogiWriter)
    End Function

    ''' <summary>
    ''' A location without a code gets the default location; every code the instance names is
    ''' added to the project's locations.
    ''' </summary>
    Private Sub CheckAssemblyLocationCodesFromProject(ByVal viSession As ciSession, ByVal voInstance As AssemblyInstance, ByVal vProjectID As Integer,
                                                      ByVal vDefaultLocationID As String, ByVal voLogiWriter As clsBWriteLog)
        ' An instance without locations needs no check.
        If Not SBWebYle.YLEIsObjValid(voInstance.Locations) Then Exit Sub
        For Each loLocation As Location In voInstance.Locations
            ' A blank code becomes the default in the caller's Location object, which the later
            ' delete and insert read.
            If Len(Trim(loLocation.Code)) = 0 Then loLocation.Code = vDefaultLocationID
            CheckAndInsertProjectLocation(viSession, vProjectID, loLocation.Code, SBWebYle.YLEFormatS(loLocation.Description), voLogiWriter)
        Next
    End Sub

#End Region

#Region "Quantity rows"

    ''' <summary>The building element's components (RaErittely rows), optionally narrowed by a condition.</summary>
    Private Function GetBuildingElementComponentIDDataset(ByVal viSession As ciSession, ByVal vRakenneID As Integer, ByVal vWhere As String,
                                                          ByVal voLogiWriter As clsBWriteLog) As DataSet
        Dim loDS As New DataSet
        Dim loValues As New List(Of Object) From {vRakenneID}
        ' vWhere is appended with AND as raw SQL. Only the element ID goes into the values, as
        ' @p0, so the condition can't bring parameters of its own.
        Dim lcSQL As String = "SELECT RaErittely_ID, Maararivi_ID, Rakenne_ID FROM RaErittely WHERE Rakenne_ID = @p0"
        lcSQL = SBWebYle.YLEYhdistaMJ(lcSQL, vWhere, " AND ")
        ' On failure this returns Nothing rather than an empty set, and
        ' DeleteBuildingElementComponentQuantities treats Nothing as having no rows.
        If Not FillWithValues(loDS, lcSQL, loValues, "RaErittely") Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("GetBuildingElementComponentIDDataset", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
            Return Nothing
        End If
        Return loDS
    End Function

    ''' <summary>The location codes given in the list, as a list of parameters added to voValues, or "" when there are none.</summary>
    Private Shared Function LocationCodeList(ByVal vaLocations() As Location, ByVal vLocationCode As String, ByVal voValues As List(Of Object)) As String
        ' Suppose voValues already holds two values and the locations are "A", "" and "B": the
        ' codes become @p2 and @p3, "@p2,@p3" is returned, and the blank code is skipped.
        ' vLocationCode is used only when no location has a code ("X" gives "@p2"). If it is blank
        ' too, "" comes back and callers add no location condition.
        Dim lcList As String = ""
        If SBWebYle.YLEIsObjValid(vaLocations) Then
            For Each loLocation As Location In vaLocations
                If Len(Trim(loLocation.Code)) > 0 Then lcList = SBWebYle.YLEYhdistaMJ(lcList, AddValue(voValues, loLocation.Code), ",")
            Next
        End If
        If Len(lcList) = 0 AndAlso Len(Trim(vLocationCode)) > 0 Then lcList = AddValue(voValues, vLocationCode)
        Return lcList
    End Function

    ''' <summary>Removes the building element's earlier quantity rows of this source in the given locations.</summary>
    Private Function DeleteBuildingElementQuantity(ByVal viSession As ciSession, ByVal vRakenneID As Integer, ByVal SourceName As String,
                                                   ByVal vLocationCode As String, ByVal vaLocations() As Location, ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' Only rows with quantity source QS_ILINK are matched, so rows of other quantity sources
        ' on the element remain.
        Dim loValues As New List(Of Object) From {vRakenneID, CInt(pnuQuantitySource.QS_ILINK)}
        Dim lcWhere As String = "Rakenne_ID = @p0 AND Maaralahde = @p1"
        ' SourceApplication is filtered only from version 301000 on, the same version from which
        ' InsertBuildingElementQuantity writes that column. On older databases rows are matched by
        ' quantity source alone.
        If viSession.puoDBSettings.DatabaseVersion >= 301000 Then lcWhere &= " AND SourceApplication = " & AddValue(loValues, SBWebYle.YLEFormatS(SourceName))
        ' Runs after the source parameter is added, so the location parameters take the next
        ' numbers.
        Dim lcLocations As String = LocationCodeList(vaLocations, vLocationCode, loValues)
        If Len(lcLocations) > 0 Then lcWhere &= " AND Sijainti_Tunnus IN (" & lcLocations & ")"
        Return DeleteBuildingElementQuantityRows(lcWhere, loValues, voLogiWriter)
    End Function

    ''' <summary>
    ''' DeleteBuildingElementQuantityWithWhere with the condition's values as parameters: removes the
    ''' RaSijainti rows that match; deleting zero rows counts as success.
    ''' </summary>
    Private Function DeleteBuildingElementQuantityRows(ByVal vWhere As String, ByVal voValues As List(Of Object), ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' Runs on the port's connection and transaction, so the delete rolls back together with
        ' the caller's inserts. Exceptions that escape ExecuteWithValues are caught here and set
        ' SBErr.
        Try
            ' Deleting zero rows returns True.
            If ExecuteWithValues("DELETE FROM RaSijainti WITH (ROWLOCK) WHERE " & vWhere, voValues, proDBPort.Connection, proDBPort.Transaction) > -1 Then Return True
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("DeleteBuildingElementQuantityWithWhere", "Error in deleting buildingelement quantity", proDBPort.SBErr.VirheNro.ToString(), proDBPort.SBErr.Virheteksti.ToString())
        Catch ex As Exception
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("DeleteBuildingElementQuantityWithWhere", "Error in deleting buildingelement quantity", ex.Message.ToString(), ex.GetBaseException().ToString())
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Writes one RaSijainti row with quantity source QS_ILINK and returns its RaSijainti_ID in
    ''' vNewID. A positive incoming vNewID is the first guess for the new ID.
    ''' </summary>
    Private Function InsertBuildingElementQuantity(ByVal viSession As ciSession, ByVal vRakenneID As Integer, ByVal vLocationCode As String,
                                                   ByVal vQuantity As Double, ByVal SourceName As String, ByRef vNewID As Integer,
                                                   ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' @p0 is the new ID.
        Dim loValues As New List(Of Object) From {0, vRakenneID, SBWebYle.YLEFormatS(vLocationCode), CInt(pnuQuantitySource.QS_ILINK), vQuantity}
        Dim lcSQL As String = "INSERT INTO RaSijainti (RaSijainti_ID, Rakenne_ID, Sijainti_Tunnus, Maaralahde, Maara) VALUES (@p0, @p1, @p2, @p3, @p4)"
        ' From version 301000 the row also stores the session's user, the server's UTC time and
        ' the source. @p5 and @p6 are appended so their order matches the longer statement.
        If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
            loValues.AddRange({SBWebYle.YLEFormatS(viSession.UserName), SBWebYle.YLEFormatS(SourceName)})
            lcSQL = "INSERT INTO RaSijainti (RaSijainti_ID, Rakenne_ID, Sijainti_Tunnus, Maaralahde, Maara, UserName, CreateTime, SourceApplication)" &
                    " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, GetUTCDate(), @p6)"
        End If
        ' Runs in the port's transaction, so the row and its MAX-based ID follow the caller's
        ' commit or rollback.
        If InsertWithNewID(lcSQL, loValues, "RaSijainti", "RaSijainti_ID", vNewID, proDBPort.Connection, proDBPort.Transaction) = -1 Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("InsertBuildingElementQuantity", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
            Return False
        End If
        Return True
    End Function

    ''' <summary>Removes the component's own earlier quantity rows (not those under a building element) of this source in the given locations.</summary>
    Private Function DeleteComponentQuantity(ByVal viSession As ciSession, ByVal vMaarariviID As Integer, ByVal vLocationCode As String,
                                             ByVal vaLocations() As Location, ByVal SourceName As String, ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' Only rows with quantity source CQS_ILINK are matched; the SourceApplication condition
        ' depends on the database version, as for building elements.
        Dim loValues As New List(Of Object) From {vMaarariviID, CInt(pnuComponentQuantitySource.CQS_ILINK)}
        ' COALESCE treats a NULL and a 0 RaErittely_ID alike, so rows tied to a building element
        ' component are never deleted here.
        Dim lcWhere As String = "Maararivi_ID = @p0 AND COALESCE(RaErittely_ID, 0) = 0 AND MaaraLahde = @p1"
        If viSession.puoDBSettings.DatabaseVersion >= 301000 Then lcWhere &= " AND SourceApplication = " & AddValue(loValues, SBWebYle.YLEFormatS(SourceName))
        Dim lcLocations As String = LocationCodeList(vaLocations, vLocationCode, loValues)
        If Len(lcLocations) > 0 Then lcWhere &= " AND Sijainti_Tunnus IN (" & lcLocations & ")"
        ' Only -1 is a failure; deleting zero rows succeeds.
        If ExecuteWithValues("DELETE FROM MRSijainti WHERE " & lcWhere, loValues, proDBPort.Connection, proDBPort.Transaction) = -1 Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("DeleteComponentQuantity", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes a component row with quantity source CQS_ILINK and empty Selite and Ryhma.
    ''' RaErittely_ID is not named in the insert, so the row is left to the column's default for the
    ''' deletes' COALESCE test.
    ''' </summary>
    Private Function InsertComponentQuantity(ByVal viSession As ciSession, ByVal vMaarariviID As Integer, ByVal vLocationCode As String,
                                             ByVal vQuantity As Double, ByVal SourceName As String, ByRef vNewID As Integer,
                                             ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' @p0 is the new ID.
        Dim loValues As New List(Of Object) From {0, vMaarariviID, SBWebYle.YLEFormatS(vLocationCode), CInt(pnuComponentQuantitySource.CQS_ILINK), vQuantity}
        Dim lcSQL As String = "INSERT INTO MRSijainti (MRSijainti_ID, Maararivi_ID, Sijainti_Tunnus, Selite, Ryhma, MaaraLahde, Maara) VALUES (@p0, @p1, @p2, '', '', @p3, @p4)"
        ' From version 301000 the user, the server's UTC time and the source are added as @p5,
        ' CreateTime and @p6.
        If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
            loValues.AddRange({SBWebYle.YLEFormatS(viSession.UserName), SBWebYle.YLEFormatS(SourceName)})
            lcSQL = "INSERT INTO MRSijainti (MRSijainti_ID, Maararivi_ID, Sijainti_Tunnus, Selite, Ryhma, MaaraLahde, Maara, UserName, CreateTime, SourceApplication)" &
                    " VALUES (@p0, @p1, @p2, '', '', @p3, @p4, @p5, GetUTCDate(), @p6)"
        End If
        If InsertWithNewID(lcSQL, loValues, "MRSijainti", "MRSijainti_ID", vNewID, proDBPort.Connection, proDBPort.Transaction) = -1 Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("InsertComponentQuantity", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Before database version 400000 a building element's child quantities are written as
    ''' its components' quantities in the default location, one by one.
    ''' </summary>
    Private Function SetBuildingElementComponentQuantity(ByVal viSession As ciSession, ByVal SourceName As String, ByVal voInstance As AssemblyInstance,
                                                         ByVal vProjectID As Integer, ByVal vLocationCode As String, ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' An instance without children succeeds with nothing written.
        If Not SBWebYle.YLEIsObjValid(voInstance.AssemblyInstanceList) Then Return True
        For Each loChild As AssemblyInstance In voInstance.AssemblyInstanceList
            ' Children without a Quantity are skipped.
            If Not SBWebYle.YLEIsObjValid(loChild.Quantity) Then Continue For
            Dim lnNewID As Integer
            ' Each child's TemplateID is used as the Maararivi ID of a component.
            Dim lnComponentID As Integer = SBWebYle.YLEFormatN(loChild.TemplateID)
            ' With Nothing locations, LocationCodeList falls back to vLocationCode, so only that
            ' location's earlier row of the source is replaced. The first failure returns False,
            ' with the earlier children already written in whatever transaction the caller holds.
            If Not (DeleteComponentQuantity(viSession, lnComponentID, vLocationCode, Nothing, SourceName, voLogiWriter) AndAlso
                    InsertComponentQuantity(viSession, lnComponentID, vLocationCode, loChild.Quantity.Value, SourceName, lnNewID, voLogiWriter)) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>Removes a building element component's earlier rows (RaEDigitointi) of this source in the given locations.</summary>
    Private Function DeleteBuildingElementComponentQuantity(ByVal viSession As ciSession, ByVal vRaErittelyID As Integer, ByVal SourceName As String,
                                                            ByVal vLocationCode As String, ByVal vaLocations() As Location,
                                                            ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' SourceApplication is filtered here with no version check, since
        ' InsertBuildingElementComponentQuantityByLocation always writes it. Location parameters
        ' follow from @p3.
        Dim loValues As New List(Of Object) From {vRaErittelyID, SBWebYle.YLEFormatS(SourceName), CInt(pnuQuantitySource.QS_ILINK)}
        Dim lcWhere As String = "RaErittely_ID = @p0 AND SourceApplication = @p1 AND Maaralahde = @p2"
        Dim lcLocations As String = LocationCodeList(vaLocations, vLocationCode, loValues)
        If Len(lcLocations) > 0 Then lcWhere &= " AND Sijainti_Tunnus IN (" & lcLocations & ")"
        If ExecuteWithValues("DELETE FROM RaEDigitointi WHERE " & lcWhere, loValues, proDBPort.Connection, proDBPort.Transaction) = -1 Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("DeleteBuildingElementComponentQuantity", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
            Return False
        End If
        Return True
    End Function

    ''' <summary>Removes the building element component rows of the RaErittely rows in the data set that match the condition.</summary>
    Private Function DeleteBuildingElementComponentQuantities(ByVal viSession As ciSession, ByVal voRaEDS As DataSet, ByVal vWhere As String,
                                                              ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' Nothing, or a set without a RaErittely table, counts as nothing to delete.
        If Not SBWebYle.YLEIsObjValid(voRaEDS) OrElse Not voRaEDS.Tables.Contains("RaErittely") Then Return True
        For Each loRow As DataRow In voRaEDS.Tables("RaErittely").Rows
            ' Each RaErittely row gets its own delete with its ID as @p0. vWhere is appended as
            ' raw SQL and can't use other parameters.
            Dim loValues As New List(Of Object) From {CInt(SBWebYle.YLEFormatN(loRow("RaErittely_ID")))}
            Dim lcWhere As String = SBWebYle.YLEYhdistaMJ("RaErittely_ID = @p0", vWhere, " AND ")
            ' The first failure stops the loop; earlier deletes stand unless the caller rolls
            ' back.
            If ExecuteWithValues("DELETE FROM RaEDigitointi WHERE " & lcWhere, loValues, proDBPort.Connection, proDBPort.Transaction) = -1 Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("DeleteBuildingElementComponentQuantities", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes one RaEDigitointi row for a location: a missing Quantity becomes 0, vOrderNo goes to
    ''' JarjestysNro and CreateTime is the server's UTC time. A positive incoming vNewID is the
    ''' first guess for the new ID.
    ''' </summary>
    Private Function InsertBuildingElementComponentQuantityByLocation(ByVal viSession As ciSession, ByVal SourceName As String, ByVal vRaErittelyID As Integer,
                                                                      ByVal vOrderNo As Integer, ByVal voLocation As Location, ByRef vNewID As Integer,
                                                                      ByVal voLogiWriter As clsBWriteLog) As Boolean
        Dim ldQuantity As Double = 0
        If SBWebYle.YLEIsObjValid(voLocation.Quantity) Then ldQuantity = voLocation.Quantity.Value
        ' @p0 is the new ID.
        Dim loValues As New List(Of Object) From {0, vRaErittelyID, SBWebYle.YLEFormatS(voLocation.Code), vOrderNo, CInt(pnuQuantitySource.QS_ILINK), ldQuantity,
                                                  SBWebYle.YLEFormatS(viSession.UserName), SBWebYle.YLEFormatS(SourceName)}
        Dim lcSQL As String = "INSERT INTO RaEDigitointi (ID, RaErittely_ID, Sijainti_Tunnus, JarjestysNro, Maaralahde, Digitoitumaara, UserName, CreateTime, SourceApplication)" &
                              " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, GetUTCDate(), @p7)"
        If InsertWithNewID(lcSQL, loValues, "RaEDigitointi", "ID", vNewID, proDBPort.Connection, proDBPort.Transaction) = -1 Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("InsertBuildingElementComponentQuantityByLocation", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
            Return False
        End If
        Return True
    End Function

    ''' <summary>The next order number (JarjestysNro) after the building element component's quantity rows.</summary>
    Private Function GetNextOrderNoForBuildingElementComponentQuantity(ByVal vRaErittelyID As Integer, ByVal vSetError As Boolean) As Integer
        Return NextOrderNo("SELECT MAX(JarjestysNro) AS MaxNo FROM RaEDigitointi WHERE RaErittely_ID = @p0", vRaErittelyID, vSetError)
    End Function

    ''' <summary>The next order number (JarjestysNro) after the building element's components.</summary>
    Private Function GetNextOrderNoForBuildingElementComponent(ByVal vRakenneID As Integer, ByVal vSetError As Boolean) As Double
        Return NextOrderNo("SELECT MAX(JarjestysNro) AS MaxNo FROM RaErittely WHERE Rakenne_ID = @p0", vRakenneID, vSetError)
    End Function

    ''' <summary>
    ''' A failed query gives 1 and sets the error only when vSetError is True, so callers always get
    ''' an order number. With a stored maximum of 7, the result is 8.
    ''' </summary>
    Private Function NextOrderNo(ByVal vSQL As String, ByVal vID As Integer, ByVal vSetError As Boolean) As Integer
        Dim loDS As New DataSet
        If Not FillWithValues(loDS, vSQL, New List(Of Object) From {vID}, "MaxNo") Then
            If vSetError Then SBErr.AsetaVirheO(proDBPort.SBErr)
            Return 1
        End If
        ' An aggregate query returns one row, so this only catches an empty result. When there are
        ' no matching rows, the NULL maximum goes to YLEFormatN.
        If loDS.Tables("MaxNo").Rows.Count = 0 Then Return 1
        ' The value is read as a double and CInt rounds it to a whole number before 1 is added.
        Return CInt(SBWebYle.YLEFormatN(loDS.Tables("MaxNo").Rows(0)("MaxNo"), enuBDataType.pnuDouble)) + 1
    End Function

#End Region

#Region "Commands with parameters"

    ' The duplicate key error numbers on which SBWebDBPort.SQLExecuteInsertID tries the next ID.
    Private Const DUPLICATE_KEY_ERROR As Integer = -2147217873
    Private Const DUPLICATE_KEY_ERROR2 As Integer = -2146232060
    ''' <summary>
    ''' FillWithValues compares this with SqlException.Number. The two numbers above are compared
    ''' with the ErrorCode that ExecuteWithValues stores in the port's SBErr.
    ''' </summary>
    Private Const DEADLOCK_VICTIM_ERROR As Integer = 1205

    ''' <summary>Adds the value to the list and returns its parameter name (@p0, @p1 ...).</summary>
    Private Shared Function AddValue(ByVal voValues As List(Of Object), ByVal vValue As Object) As String
        ' Starting from an empty list, adding "A" returns "@p0" and then adding 5 returns "@p1". A
        ' name reflects the value's position, so values must not be removed or reordered once
        ' their names are in the SQL.
        voValues.Add(vValue)
        Return "@p" & (voValues.Count - 1)
    End Function

    ''' <summary>A command whose parameters @p0, @p1 ... take the values in list order.</summary>
    Private Shared Function NewCommand(ByVal vSQL As String, ByVal voValues As List(Of Object), ByVal voConnection As SqlClient.SqlConnection,
                                       ByVal voTransaction As SqlClient.SqlTransaction) As SqlClient.SqlCommand
        ' Parameter names come from list positions, matching AddValue. AddWithValue infers each
        ' parameter's SQL type from the value's .NET type.
        Dim loCommand As New SqlClient.SqlCommand(vSQL, voConnection, voTransaction)
        For lnIndex As Integer = 0 To voValues.Count - 1
            loCommand.Parameters.AddWithValue("@p" & lnIndex, voValues(lnIndex))
        Next
        Return loCommand
    End Function

    ''' <summary>
    ''' SBWebDBPort.SQLExecute with the values as parameters: on the given connection and transaction,
    ''' or without a connection on a connection of its own. Returns the row count, -1 on an error
    ''' (which the port's SBErr holds).
    ''' </summary>
    Private Function ExecuteWithValues(ByVal vSQL As String, ByVal voValues As List(Of Object), ByVal voConnection As SqlClient.SqlConnection,
                                       ByVal voTransaction As SqlClient.SqlTransaction) As Integer
        ' Without a connection, one is opened from the port's connection string for this command
        ' alone and closed in Finally. The transaction is then passed through as given.
        Dim loOwnConnection As SqlClient.SqlConnection = Nothing
        If IsNothing(voConnection) Then
            loOwnConnection = New SqlClient.SqlConnection(proDBPort.ConnectionString)
            loOwnConnection.Open()
            voConnection = loOwnConnection
        End If
        Try
            Using loCommand As SqlClient.SqlCommand = NewCommand(vSQL, voValues, voConnection, voTransaction)
                ' ExecuteNonQuery returns the number of affected rows, 0 when none, so callers
                ' treat only -1 as a failure.
                Return loCommand.ExecuteNonQuery()
            End Using
        Catch ex As SqlClient.SqlException
            ' Only SqlException is caught. Its ErrorCode, not its Number, goes into the port's
            ' SBErr, where InsertWithNewID checks it against the duplicate key numbers and callers
            ' copy it into SBErr.
            proDBPort.SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            Return -1
        Finally
            If Not IsNothing(loOwnConnection) Then loOwnConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' SBWebDBPort.SQLExecuteInsertID with the values as parameters: @p0 takes the new ID, the one
    ''' after vIDArvo on the first try when that is known, else MAX + 1 of the ID column; a duplicate
    ''' key tries again with MAX + 1, at most 100 times. vIDArvo gets the ID written.
    ''' </summary>
    Private Function InsertWithNewID(ByVal vSQL As String, ByVal voValues As List(Of Object), ByVal vIDTable As String, ByVal vIDField As String,
                                     ByRef vIDArvo As Integer, ByVal voConnection As SqlClient.SqlConnection,
                                     ByVal voTransaction As SqlClient.SqlTransaction) As Integer
        Dim lnResult As Integer
        ' Counts failed attempts only.
        Dim lnTries As Integer = 0
        Dim lbRetry As Boolean
        Do
            Dim lnID As Integer
            ' Only the first try uses the caller's ID + 1: with vIDArvo 41 it tries 42, and if
            ' that is a duplicate it asks GetMaxID. When vIDArvo is 0 or less, GetMaxID is asked
            ' at once.
            If lnTries = 0 And vIDArvo > 0 Then
                lnID = vIDArvo + 1
            ElseIf IsNothing(voConnection) Then
                lnID = proDBPort.GetMaxID(vIDTable, vIDField)
            Else
                lnID = proDBPort.GetMaxID(vIDTable, vIDField, voConnection, voTransaction)
            End If
            ' @p0 is replaced in the caller's list, which keeps the last tried ID afterwards.
            voValues(0) = lnID
            lnResult = ExecuteWithValues(vSQL, voValues, voConnection, voTransaction)
            If lnResult = -1 Then
                lnTries += 1
                ' Only the two duplicate key numbers lead to another try; any other error ends the
                ' loop at once with -1.
                lbRetry = proDBPort.SBErr.VirheNro = DUPLICATE_KEY_ERROR Or proDBPort.SBErr.VirheNro = DUPLICATE_KEY_ERROR2
            Else
                ' vIDArvo changes only on success; on failure it keeps the caller's value.
                vIDArvo = lnID
                lbRetry = False
            End If
        Loop Until Not lbRetry Or lnTries > 100
        Return lnResult
    End Function

    ''' <summary>
    ''' SBWebDBPort.FillDataset with the values as parameters: in the port's transaction when it has
    ''' one, else on a connection of its own. A deadlock is tried again, at most 100 times.
    ''' </summary>
    Private Function FillWithValues(ByVal voDS As DataSet, ByVal vSQL As String, ByVal voValues As List(Of Object), ByVal vTable As String) As Boolean
        Dim loOwnConnection As SqlClient.SqlConnection = Nothing
        ' Inside the port's transaction the read uses that transaction's connection and sees its
        ' uncommitted rows. Without one, a separate connection is opened and closed in Finally.
        Dim loConnection As SqlClient.SqlConnection = proDBPort.Connection
        If IsNothing(proDBPort.Transaction) Then
            loOwnConnection = New SqlClient.SqlConnection(proDBPort.ConnectionString)
            loOwnConnection.Open()
            loConnection = loOwnConnection
        End If
        Try
            Dim lnDeadlocks As Integer = 0
            Do
                Try
                    Using loCommand As SqlClient.SqlCommand = NewCommand(vSQL, voValues, loConnection, proDBPort.Transaction),
                          loAdapter As New SqlClient.SqlDataAdapter(loCommand)
                        ' Fill adds rows to the named table and creates it if missing; existing
                        ' rows stay, so filling the same set twice appends.
                        loAdapter.Fill(voDS, vTable)
                    End Using
                    Return True
                Catch ex As SqlClient.SqlException
                    ' Every SqlException is counted, but only deadlocks are tried again, for up to
                    ' 100 repeats. Any other error, or the 101st deadlock, stores ErrorCode in the
                    ' port's SBErr and returns False.
                    lnDeadlocks += 1
                    If ex.Number <> DEADLOCK_VICTIM_ERROR OrElse lnDeadlocks > 100 Then
                        proDBPort.SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                        Return False
                    End If
                Catch ex As Exception
                    ' Other exceptions are not tried again and return False at once.
                    proDBPort.SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                    Return False
                End Try
            Loop
        Finally
            If Not IsNothing(loOwnConnection) Then loOwnConnection.Close()
        End Try
    End Function

#End Region

End Class
End Namespace
