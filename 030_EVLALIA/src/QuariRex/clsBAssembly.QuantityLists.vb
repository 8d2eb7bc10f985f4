' Records assembly quantities, for components and for building elements, in the project database,
' and reads the per-location quantities a building element already has. Both list writers first
' split the incoming instances by template ID. Every instance whose template ID appears more than
' once is then rejected. Each remaining instance is validated and written by deleting the old rows
' and inserting new ones inside a transaction on the shared proDBPort. Any instance that fails is
' collected into the response's RejectedAssemblyInstanceList. On databases of version 400000 or
' later, the building-element writer passes its child components to
' SetBuildingElementComponentQuantityByLocation. That function runs one transaction per child on
' the connection the writer already opened. Failures are written through clsBWriteLog, and most
' are also copied into SBErr so callers can report them.
Option Strict Off
Imports System.Xml
Imports System
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports talnotec.Common.Bus

Imports EVLALIA.QuariRex
Imports EVLALIA.TCMXMLResponse

Namespace QuariRex
    Partial Public Class clsBAssembly

        'vastuulogiikka
#Region "SetAssemblyQuantityList"
        ''' <summary>
        ''' Computes the consumption per location for a building element: vRAEMaara divided by the
        ''' sum of RaSijainti.Maara over all locations of vRakenne_ID. For example, vRAEMaara 12
        ''' with location quantities 1 and 3 gives 12 / 4 = 3. The result comes back through ByRef
        ''' vMenekki. The return value is True only when the query ran and produced a valid dataset.
        ''' This overload lets proDBPort pick its own connection.
        ''' </summary>
        Private Function GetBuildingElementComponentConsumption(ByVal viSession As ciSession, ByVal vRakenne_ID As Integer, ByVal vRAEMaara As Double, ByRef vMenekki As Double, _
                                ByVal voLogiWriter As clsBWriteLog) As Boolean
            Dim loStringBuilder As New System.Text.StringBuilder
            Dim loData As DataSet
            Dim ldLocationAmount As Double
            Try
                loData = New DataSet
                'luetaan dataan InstanceSijainti määrät rakenteella
                loStringBuilder.Append("SELECT SUM(RaSijainti.Maara) as [RakenneMaara] FROM RaSijainti WITH (NOLOCK) " & _
                                       "WHERE RaSijainti.Rakenne_ID = ")
                ' The integer ID goes into the SQL text through YLEFormatSQLN, not as a query
                ' parameter.
                loStringBuilder.Append(SBWebYle.YLEFormatSQLN(vRakenne_ID))
                If proDBPort.FillDataset(loData, loStringBuilder.ToString, "RaSijainti") Then
                    If SBWebYle.YLEIsObjValid(loData) Then
                        If loData.Tables("RaSijainti").Rows.Count > 0 Then
                            ' SUM returns a single row. YLEFormatN is given pnuDouble and 0 for
                            ' the other arguments before the value is converted with CDbl.
                            ldLocationAmount = CDbl(SBWebYle.YLEFormatN(loData.Tables("RaSijainti").Rows(0)("RakenneMaara"), enuBDataType.pnuDouble, 0, 0))
                        Else
                            ldLocationAmount = 0
                        End If
                        ' A zero total would make the division meaningless, so consumption is
                        ' reported as 0 instead of an infinite or NaN value.
                        If ldLocationAmount <> 0 Then
                            vMenekki = vRAEMaara / ldLocationAmount
                        Else
                            vMenekki = 0
                        End If
                        ' If the dataset proves invalid, no branch assigns the result, so the
                        ' function falls back to the Boolean default of False and vMenekki keeps
                        ' its incoming value.
                        GetBuildingElementComponentConsumption = True
                    End If
                Else
                    ' On a fill failure the output is reset to 0, and the data-port error is
                    ' logged and copied into this object's SBErr for the caller.
                    GetBuildingElementComponentConsumption = False
                    voLogiWriter.WriteLog("GetBuildingElementComponentConsumption", proDBPort.SBErr.VirheNro, proDBPort.SBErr.Virheteksti, "")
                    vMenekki = 0
                    SBErr.AsetaVirheO(proDBPort.SBErr)
                End If
                ' The dataset is disposed here on the normal path. Finally only drops the
                ' references.
                If SBWebYle.YLEIsObjValid(loData) Then
                    loData.Dispose()
                End If

            Catch oException As Exception
                ' Unexpected exceptions become a generic server error in SBErr. vMenekki is not
                ' touched on this path.
                GetBuildingElementComponentConsumption = False
                Dim loVirhe As New XmlQualifiedName("Client.Unexpected")
                'voi sitten hakea palvelimen resurssivirheistä

                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", loVirhe, "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("clsBAssembly_GetBuildingElementComponentConsumption", oException.Message, oException.Source, "")
            Finally
                loStringBuilder = Nothing
                loData = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Same calculation as the overload above, but the query runs on the caller's connection
        ''' and transaction. This lets it be called in the middle of a write that has not yet
        ''' committed.
        ''' </summary>
        Private Function GetBuildingElementComponentConsumption(ByVal viSession As ciSession, ByVal vRakenne_ID As Integer, ByVal vRAEMaara As Double, ByRef vMenekki As Double, _
                                ByVal voLogiWriter As clsBWriteLog, ByVal voConnection As SqlConnection, ByVal voTransaction As SqlTransaction) As Boolean
            Dim loStringBuilder As New System.Text.StringBuilder
            Dim loData As DataSet
            Dim ldLocationAmount As Double
            Try
                loData = New DataSet
                'luetaan dataan InstanceSijainti määrät rakenteella
                loStringBuilder.Append("SELECT SUM(RaSijainti.Maara) as [RakenneMaara] FROM RaSijainti WITH (NOLOCK) " & _
                                       "WHERE RaSijainti.Rakenne_ID = ")
                loStringBuilder.Append(SBWebYle.YLEFormatSQLN(vRakenne_ID))
                ' Passing voConnection and voTransaction is the only difference from the other
                ' overload.
                If proDBPort.FillDataset(loData, loStringBuilder.ToString, "RaSijainti", voConnection, voTransaction) Then
                    If SBWebYle.YLEIsObjValid(loData) Then
                        If loData.Tables("RaSijainti").Rows.Count > 0 Then
                            ldLocationAmount = CDbl(SBWebYle.YLEFormatN(loData.Tables("RaSijainti").Rows(0)("RakenneMaara"), enuBDataType.pnuDouble, 0, 0))
                        Else
                            ldLocationAmount = 0
                        End If
                        If ldLocationAmount <> 0 Then
                            vMenekki = vRAEMaara / ldLocationAmount
                        Else
                            vMenekki = 0
                        End If
                        GetBuildingElementComponentConsumption = True
                    End If
                Else
                    GetBuildingElementComponentConsumption = False
                    voLogiWriter.WriteLog("GetBuildingElementComponentConsumption", proDBPort.SBErr.VirheNro, proDBPort.SBErr.Virheteksti, "")
                    vMenekki = 0
                    SBErr.AsetaVirheO(proDBPort.SBErr)
                End If
                If SBWebYle.YLEIsObjValid(loData) Then
                    loData.Dispose()
                End If

            Catch oException As Exception
                GetBuildingElementComponentConsumption = False
                Dim loVirhe As New XmlQualifiedName("Client.Unexpected")

                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", loVirhe, "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("clsBAssembly_GetBuildingElementComponentConsumption", oException.Message, oException.Source, "")
            Finally
                loStringBuilder = Nothing
                loData = Nothing
            End Try
        End Function
#End Region

#Region "GetAssembly"

        ''' <summary>
        ''' Returns a dataset with one row per location of the building element vRakenne_ID, holding
        ''' only its Maara column in a table named "Sijainti". The result is Nothing when the query
        ''' fails or throws, and the error is then in SBErr.
        ''' </summary>
        Private Function GetBuildingElementQuantityByLocationsDS(ByVal vRakenne_ID As Integer, _
            ByVal voLogiWriter As clsBWriteLog) As DataSet
            Dim loStringBuilder As New System.Text.StringBuilder


            Try
                ' The function's own name serves as the dataset variable, so the fill writes
                ' directly into the value that is returned.
                GetBuildingElementQuantityByLocationsDS = New DataSet
                'luetaan dataan InstanceSijainti määrät rakenteella
                loStringBuilder.Append("SELECT RaSijainti.Maara  FROM RaSijainti WITH (NOLOCK) " & _
                                       "WHERE RaSijainti.Rakenne_ID = ")
                loStringBuilder.Append(SBWebYle.YLEFormatSQLN(vRakenne_ID))
                ' FillDataset reports failure by returning False rather than by throwing. The
                ' caller can tell this case apart only by receiving Nothing.
                If Not proDBPort.FillDataset(GetBuildingElementQuantityByLocationsDS, loStringBuilder.ToString, "Sijainti") Then

                    voLogiWriter.WriteLog("GetBuildingElemenQuantity", proDBPort.SBErr.VirheNro, proDBPort.SBErr.Virheteksti, "")
                    SBErr.AsetaVirheO(proDBPort.SBErr)

                    ' The half-built dataset is dropped without Dispose, and Nothing signals the
                    ' failure.
                    GetBuildingElementQuantityByLocationsDS = Nothing
                End If

            Catch oException As Exception

                Dim loVirhe As New XmlQualifiedName("Client.Unexpected")
                'voi sitten hakea palvelimen resurssivirheistä

                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", loVirhe, "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("GetBuildingElementQuantityByLocationsDS", oException.Message, oException.Source, "")

                ' The exception path also returns Nothing, so callers see the same result for both
                ' kinds of failure.
                Return Nothing
            End Try
        End Function
#End Region
#Region "SetAssemblyQuantityList"
        ''' <summary>
        ''' Writes component quantities for a list of assembly instances and returns a response
        ''' whose RejectedAssemblyInstanceList holds the instances that were not saved. Each
        ''' accepted instance gets its own connection open, transaction, delete, insert, and commit.
        ''' A failure on one instance therefore leaves the others that are already committed in
        ''' place.
        ''' </summary>
        Private Function SetComponentQuantityList(ByVal SourceName As String, ByVal viSession As ciSession, ByVal AssemblyInstanceList() As AssemblyInstance, ByVal vCalculationID As Integer,
                                ByVal vProjectID As Integer, ByVal voLogiWriter As clsBWriteLog) As TCMXMLResponse.SetAssemblyQuantityListResponse
            SetComponentQuantityList = New TCMXMLResponse.SetAssemblyQuantityListResponse
            Dim loAssemblyInstance As AssemblyInstance
            Dim i As Integer
            Dim loAssemblyInstanceList As AssemblyInstance()
            Dim loRejectedAssemblyInstanceList As AssemblyInstance()
            Dim loPreviousAssemblyInstanceList As AssemblyInstance()
            Dim lcLocationCode As String
            Dim llPrevious As Integer
            Dim llPCount As Integer
            Dim llACount As Integer
            Dim lcAllExistingRowIDs As String
            Dim lnAssemblyInstanceLength As Integer = AssemblyInstanceList.GetLength(0)
            Dim NewRowID As Integer
            Dim lVirheitaEsiintyi As Boolean

            ' Despite its name, loRejectedAssemblyInstanceList collects the first instance seen
            ' for each template ID. Later instances with an ID already in it go to
            ' loPreviousAssemblyInstanceList. For template IDs 5, 7, 5, the first list ends up
            ' holding 5 and 7, and the second holds only the second 5.
            For i = 0 To lnAssemblyInstanceLength - 1
                loAssemblyInstance = AssemblyInstanceList(i)
                If DoesTemplateExistInAssemblyInstanceList(loRejectedAssemblyInstanceList, loAssemblyInstance.TemplateID) Then
                    voLogiWriter.WriteLog("clsBAssembly_SetComponentQuantityList Tupla_ID: ", loAssemblyInstance.TemplateID.ToString)

                    ' The array grows by one slot for every duplicate, and llPCount is the next
                    ' free index.
                    ReDim Preserve loPreviousAssemblyInstanceList(llPCount)

                    loPreviousAssemblyInstanceList(llPCount) = loAssemblyInstance
                    llPCount = llPCount + 1
                Else
                    ReDim Preserve loRejectedAssemblyInstanceList(llACount)

                    loRejectedAssemblyInstanceList(llACount) = loAssemblyInstance
                    llACount = llACount + 1

                End If

            Next

            ' The string built here is passed to every IsValidAssembly call below as its last
            ' argument. It is computed once for the whole list.
            lcAllExistingRowIDs = CalculationOfProjectWhere("Alakohde_ID", vCalculationID, vProjectID)

            ' A single location code for the project is used for every instance in the list.
            lcLocationCode = GetQuantityCode(viSession, vProjectID)
            CheckAndInsertProjectLocation(viSession, vProjectID, lcLocationCode, "", voLogiWriter)

            ' The second pass walks the original input, not the de-duplicated list.
            For i = 0 To lnAssemblyInstanceLength - 1
                loAssemblyInstance = AssemblyInstanceList(i)

                ' The test is by template ID, so every instance whose ID was duplicated is
                ' rejected, including its first occurrence. With IDs 5, 7, 5, both 5s are rejected
                ' and only 7 is written.
                If DoesTemplateExistInAssemblyInstanceList(loPreviousAssemblyInstanceList, loAssemblyInstance.TemplateID) Then

                    llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious)
                    voLogiWriter.WriteLog("clsBAssembly_SetComponentQuantityList ", "löytyi virhelistalta ei talleteta", loAssemblyInstance.TemplateID.ToString)

                ElseIf IsValidAssembly(viSession, loAssemblyInstance.TemplateID, TCMXMLResponse.AssemblyTypeEnum.COMPONENT, False, lcAllExistingRowIDs) Then
                    ' Here the connection is opened and closed once per instance, unlike the
                    ' building-element writer, which opens it once for the whole list.
                    If proDBPort.OpenConnection Then

                        If proDBPort.BeginTransaction Then


                            ' The old quantity is deleted before the new one is inserted, and both
                            ' steps run in the same transaction. A failed insert therefore rolls
                            ' back the delete as well.
                            If DeleteComponentQuantity(viSession, SBWebYle.YLEFormatN(loAssemblyInstance.TemplateID), lcLocationCode, loAssemblyInstance.Locations, SourceName, voLogiWriter) Then
                                If InsertComponentQuantity(viSession, SBWebYle.YLEFormatN(loAssemblyInstance.TemplateID), lcLocationCode, SBWebYle.YLEFormatN(loAssemblyInstance.Quantity.Value, enuBDataType.pnuDouble), SourceName, NewRowID, voLogiWriter) Then
                                    ' In this function, lVirheitaEsiintyi set to True means both
                                    ' steps succeeded and leads to a commit. The building-element
                                    ' writer uses the opposite meaning.
                                    lVirheitaEsiintyi = True
                                Else
                                    lVirheitaEsiintyi = False
                                    llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious)
                                End If
                            Else
                                lVirheitaEsiintyi = False
                                llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious)
                            End If

                            ' Every path that began a transaction ends it here, either by commit
                            ' or by rollback, before the connection closes.
                            If lVirheitaEsiintyi Then
                                proDBPort.CommitTransaction()
                            Else
                                proDBPort.RollbackTransaction()
                            End If
                        Else

                            llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious)
                            voLogiWriter.WriteLog("clsBAssembly_SetComponentQuantityList", "proDBPort.BeginTransaction", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti)
                        End If

                        ' The connection closes after each instance, whether or not the
                        ' transaction could start.
                        proDBPort.CloseConnection()
                    Else
                        ' If the connection cannot open, the instance is rejected and logged, and
                        ' the loop goes on to try the next one.
                        llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious)
                        voLogiWriter.WriteLog("clsBAssembly_SetComponentQuantityList", "proDBPort.OpenConnection", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti)

                    End If
                Else
                    ' Instances that fail IsValidAssembly as a COMPONENT are rejected without
                    ' touching the database.
                    llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious)
                    voLogiWriter.WriteLog("clsBAssembly_SetComponentQuantityList", "Invalid templateID", "", "")
                End If
            Next

            ' If nothing was rejected, the list was never dimensioned and the response carries
            ' Nothing.
            SetComponentQuantityList.RejectedAssemblyInstanceList = loAssemblyInstanceList

        End Function

        ''' <summary>
        ''' setBuildingElementQuantityList
        ''' </summary>
        Private Function SetBuildingElementQuantityList(ByVal SourceName As String, ByVal viSession As ciSession, ByVal AssemblyInstanceList() As AssemblyInstance, ByVal vCalculationID As Integer,
            ByVal vProjectID As Integer, ByVal voLogiWriter As clsBWriteLog) As TCMXMLResponse.SetAssemblyQuantityListResponse
            ' Same split, validation, and reject flow as SetComponentQuantityList, but with
            ' building-element validation. The child list is checked first, and all instances
            ' share one connection. Inside one transaction per instance, the element's old
            ' quantity is deleted and the new one inserted. Its locations are then processed, and
            ' on databases older than 400000 its component quantities are also written.
            SetBuildingElementQuantityList = New TCMXMLResponse.SetAssemblyQuantityListResponse
            Dim loAssemblyInstance As AssemblyInstance
            Dim i As Integer
            Dim loAssemblyInstanceList As AssemblyInstance()
            Dim loRejectedAssemblyInstanceList As AssemblyInstance()
            Dim loPreviousAssemblyInstanceList As AssemblyInstance()
            Dim lcAllExistingRowIDs As String

            Dim llPrevious As Integer
            Dim llPCount As Integer
            Dim llACount As Integer
            Dim lcLocationCode As String
            Dim lVirheitaEsiintyi As Boolean
            Dim lnAssemblyInstanceLength As Integer
            Dim lnaInstanceTuple As AssemblyInstance
            Dim NewRowID As Integer
            ' lbOK starts as True, but every path inside the transaction below assigns it before
            ' it is read.
            Dim lbOK As Boolean = True
            Dim lbQuantityOK As Boolean
            Dim lnChildCount, lnaChildLength As Integer
            ' Reading GetLength(0) assumes AssemblyInstanceList is not Nothing.
            lnAssemblyInstanceLength = AssemblyInstanceList.GetLength(0)
            Dim lnaLoc() As Location
            ' The de-duplication works exactly as in SetComponentQuantityList. The first instance
            ' of each template ID goes to loRejectedAssemblyInstanceList, and later repeats go to
            ' loPreviousAssemblyInstanceList.
            For i = 0 To lnAssemblyInstanceLength - 1
                loAssemblyInstance = AssemblyInstanceList(i)
                If DoesTemplateExistInAssemblyInstanceList(loRejectedAssemblyInstanceList, loAssemblyInstance.TemplateID) Then
                    voLogiWriter.WriteLog("clsBAssembly_SetBuildingElementQuantityList Tupla_ID: ", loAssemblyInstance.TemplateID.ToString)

                    ReDim Preserve loPreviousAssemblyInstanceList(llPCount)

                    loPreviousAssemblyInstanceList(llPCount) = loAssemblyInstance
                    llPCount = llPCount + 1
                Else
                    ReDim Preserve loRejectedAssemblyInstanceList(llACount)

                    loRejectedAssemblyInstanceList(llACount) = loAssemblyInstance
                    llACount = llACount + 1
                End If
            Next

            ' Computed once and reused for every IsValidAssembly check in the loop.
            lcAllExistingRowIDs = CalculationOfProjectWhere("Alakohde_ID", vCalculationID, vProjectID)
            lcLocationCode = GetQuantityCode(viSession, vProjectID)
            CheckAndInsertProjectLocation(viSession, vProjectID, lcLocationCode, "", voLogiWriter)

            ' One connection serves every instance. Each instance still gets its own transaction,
            ' and SetBuildingElementComponentQuantityByLocation begins its transactions on this
            ' same open connection.
            If proDBPort.OpenConnection Then
                For i = 0 To lnAssemblyInstanceLength - 1
                    ' Reset for each instance so that a component failure on one item does not
                    ' mark the next item.
                    lbQuantityOK = True
                    loAssemblyInstance = AssemblyInstanceList(i)
                    ' As in the component writer, every instance of a duplicated template ID is
                    ' rejected, not only the repeats.
                    If DoesTemplateExistInAssemblyInstanceList(loPreviousAssemblyInstanceList, loAssemblyInstance.TemplateID) Then
                        voLogiWriter.WriteLog("clsBAssembly_SetAssemblyQuantityList ", "löytyi virhelistalta ei talleteta", loAssemblyInstance.TemplateID.ToString)
                        llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious)

                    Else
                        ' The instance must pass as a BUILDINGELEMENT, and its child assemblies
                        ' must pass CheckChildAssembliesForBuildingElement, before any write
                        ' begins.
                        If IsValidAssembly(viSession, loAssemblyInstance.TemplateID, TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT, False, lcAllExistingRowIDs) Then
                            If CheckChildAssembliesForBuildingElement(viSession, SBWebYle.YLEFormatN(loAssemblyInstance.TemplateID), loAssemblyInstance.AssemblyInstanceList, voLogiWriter) Then

                                ' Here lVirheitaEsiintyi set to True means the instance is
                                ' rejected, and each branch below sets it before it is tested at
                                ' the end.
                                If proDBPort.BeginTransaction Then
                                    If DeleteBuildingElementQuantity(viSession, SBWebYle.YLEFormatN(loAssemblyInstance.TemplateID), SourceName, lcLocationCode, loAssemblyInstance.Locations, voLogiWriter) Then
                                        If InsertBuildingElementQuantity(viSession, SBWebYle.YLEFormatN(loAssemblyInstance.TemplateID), lcLocationCode, SBWebYle.YLEFormatN(loAssemblyInstance.Quantity.Value, enuBDataType.pnuDouble), SourceName, NewRowID, voLogiWriter) Then
                                            ' Databases older than 400000 get their component
                                            ' quantities inside the element's transaction. Newer
                                            ' ones handle them later, per child and per location.
                                            If viSession.puoDBSettings.DatabaseVersion < 400000 Then
                                                If SetBuildingElementComponentQuantity(viSession, SourceName, loAssemblyInstance, vProjectID, lcLocationCode, voLogiWriter) Then
                                                    lbOK = True
                                                Else
                                                    lbOK = False
                                                End If
                                            Else
                                                lbOK = True
                                            End If
                                            If lbOK Then
                                                ' RakenneSijainnitRatkaise runs last inside the
                                                ' transaction, so a False result also rolls back the
                                                ' delete and insert done for this element.
                                                If RakenneSijainnitRatkaise(viSession, SBWebYle.YLEFormatN(loAssemblyInstance.TemplateID), "", lcLocationCode, voLogiWriter) Then
                                                    lbOK = True
                                                Else
                                                    lbOK = False
                                                End If
                                            End If
                                        Else
                                            lbOK = False
                                        End If
                                    Else
                                        lbOK = False
                                    End If
                                    ' A single lbOK decides commit or rollback for the delete, the
                                    ' insert, the component write, and the location step together.
                                    If lbOK Then
                                        proDBPort.CommitTransaction()
                                        lVirheitaEsiintyi = False
                                    Else
                                        proDBPort.RollbackTransaction()
                                        lVirheitaEsiintyi = True
                                    End If
                                Else
                                    voLogiWriter.WriteLog("setBuildingElementQuantityList  proDBPort.BeginTransaction", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
                                    lVirheitaEsiintyi = True
                                End If

                                ' This block runs only after the element transaction has
                                ' committed. Its component
                                ' transactions are separate, so a component failure leaves a
                                ' committed element quantity in place and only marks the item
                                ' rejected with lbQuantityOK False.
                                If Not lVirheitaEsiintyi AndAlso SBWebYle.YLEIsObjValid(loAssemblyInstance.AssemblyInstanceList) Then
                                    ' On older databases the component quantities were already
                                    ' written inside the transaction, so this block does nothing
                                    ' for them.
                                    If viSession.puoDBSettings.DatabaseVersion >= 400000 Then
                                        lnaInstanceTuple = loAssemblyInstance

                                        ' Working on lnaInstanceTuple changes the same instance
                                        ' that was just committed and that may later be put on the
                                        ' reject list.
                                        lnaChildLength = lnaInstanceTuple.AssemblyInstanceList.GetLength(0)
                                        For lnChildCount = 0 To lnaChildLength - 1

                                            ' Children without a Quantity keep whatever Locations
                                            ' they came with.
                                            If SBWebYle.YLEIsObjValid(lnaInstanceTuple.AssemblyInstanceList(lnChildCount).Quantity) Then

                                                ' ReDim without Preserve creates a fresh one-element
                                                ' array for each child, so children never share a
                                                ' Location array. Each child gets a single location
                                                ' with the project's location code and the child's
                                                ' own quantity.
                                                ReDim lnaLoc(0)
                                                lnaLoc(0) = New Location
                                                lnaLoc(0).Code = lcLocationCode
                                                lnaLoc(0).Quantity = lnaInstanceTuple.AssemblyInstanceList(lnChildCount).Quantity
                                                lnaInstanceTuple.AssemblyInstanceList(lnChildCount).Locations = lnaLoc
                                            End If
                                        Next lnChildCount
                                        ' The variable is cleared so that no later code can reach
                                        ' the last child's array through it.
                                        lnaLoc = Nothing


                                        ' ClearQuantities is False, so quantities at other
                                        ' location codes are not zeroed first. Only HasError is
                                        ' checked, and the per-child rejected list in the result
                                        ' is not merged into the response.
                                        If SetBuildingElementComponentQuantityByLocation(viSession, lnaInstanceTuple, vProjectID, SourceName, False, lcLocationCode, voLogiWriter).HasError Then
                                            lbQuantityOK = False
                                            lVirheitaEsiintyi = True
                                        End If
                                    End If
                                End If
                            Else
                                'virheitä rakennelmien lapsissa!
                                lVirheitaEsiintyi = True
                                voLogiWriter.WriteLog("setBuildingElementQuantityList", "Invalid child assemblies", viSession.UserName, "")
                            End If
                        Else
                            'onko categoryid rakennuselementin ja mahdollisilla ID:llä löytynyt rivi
                            lVirheitaEsiintyi = True
                            voLogiWriter.WriteLog("setBuildingElementQuantityList", "Invalid templateID", viSession.UserName, "")
                        End If
                        ' lbQuantityOK is passed along so that a rejection caused only by
                        ' components can be told apart from one where the element itself failed.
                        If lVirheitaEsiintyi Then
                            llPrevious = AddAssemblyInstanceToSetAssemblyQuantityListResponse(loAssemblyInstanceList, loAssemblyInstance, llPrevious, lbQuantityOK)
                        End If
                    End If
                Next i

                ' The connection closes once, after every instance has been handled.
                proDBPort.CloseConnection()
            Else


                ' If the connection cannot open, every input instance is returned as rejected.
                ReDim Preserve loAssemblyInstanceList(lnAssemblyInstanceLength - 1)
                ' This assigns the same array object as the input, so any changes made by the next
                ' call to its elements are also seen through the caller's array.
                loAssemblyInstanceList = AssemblyInstanceList
                SetAssemblyQuantityListResponseSubElementsToNothing(loAssemblyInstanceList)

                ' The data-port error is copied into SBErr only for this failure. Failures on
                ' single instances are logged but not copied.
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("SetBuildingElementQuantityList  DatabaseOpen_Error", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString, viSession.UserName)
            End If
            ' This is Nothing when the connection opened and no instance was rejected.
            SetBuildingElementQuantityList.RejectedAssemblyInstanceList = loAssemblyInstanceList


        End Function



#End Region
#Region "SetAssemblyQuantityListByLocation"
        ''' <summary>
        ''' Writes the per-location quantities of each child component of a building element on
        ''' databases of version 400000 or later. It returns an AssemblyInstance carrying the
        ''' element's TemplateID, with its AssemblyInstanceList holding only the children that
        ''' failed. Each child runs in its own transaction through proDBPort.BeginTransaction, and
        ''' that call requires a connection the caller has already opened. Any child failure sets an
        ''' error on the result, which SetBuildingElementQuantityList checks through HasError.
        ''' </summary>
        Private Function SetBuildingElementComponentQuantityByLocation(ByVal viSession As ciSession, ByVal vAssemblyInstance As AssemblyInstance, ByVal vProjectID As Integer, ByVal SourceName As String, _
            ByVal ClearQuantities As Boolean, ByVal vDefaultLocationID As String, ByVal voLogiWriter As clsBWriteLog) As SBFunctionResult(Of AssemblyInstance)
            ' Errors are recorded on this result's SBErr rather than on the class-level SBErr.
            SetBuildingElementComponentQuantityByLocation = New SBFunctionResult(Of AssemblyInstance)

            Dim loAssemblyInstance As New TCMXMLResponse.AssemblyInstance
            Dim loComponent As AssemblyInstance
            Dim llLength, llLocationLength As Integer
            Dim llCount, llLocationCount, llComponentID, llRakenneComponentID As Integer
            Dim llTemplateID As Integer
            Dim lnRejectedElementCompLen As Integer
            Dim loloRejectedElementCom As AssemblyInstance()
            Dim loDataSet As DataSet
            Dim llCounter, llComponentCount, llNewRowID As Integer
            Dim loSQLString As New System.Text.StringBuilder
            Dim loLocation As Location
            Dim lcLocationID As String = ""
            Dim lnLocationLength, lnOrderNo, lnLocCount As Integer
            Dim lbDeleted, lbOK As Boolean

            ' If there are no children, the result is a new, empty AssemblyInstance with no error
            ' set.
            If SBWebYle.YLEIsObjValid(vAssemblyInstance.AssemblyInstanceList) Then
                llLength = vAssemblyInstance.AssemblyInstanceList.GetLength(0)
                If llLength > 0 Then
                    ' Older databases are refused outright, and the whole input is returned
                    ' together with an invalid-version error.
                    If viSession.puoDBSettings.DatabaseVersion >= 400000 Then
                        llTemplateID = SBWebYle.YLEFormatN(vAssemblyInstance.TemplateID)

                        loAssemblyInstance.TemplateID = vAssemblyInstance.TemplateID

                        ' This one dataset, loaded for the element's template ID, is used to
                        ' resolve every child's component row.
                        loDataSet = GetBuildingElementComponentIDDataset(viSession, llTemplateID, "", voLogiWriter)

                        ' If the dataset cannot be loaded, the original instance is returned
                        ' unchanged with a server error, and no child is written.
                        If SBWebYle.YLEIsObjValid(loDataSet) Then

                            ' Children are processed independently, so the children that succeed
                            ' before and after a failing one stay committed.
                            For llCounter = 0 To llLength - 1

                                llRakenneComponentID = SBWebYle.YLEFormatN(vAssemblyInstance.AssemblyInstanceList(llCounter).TemplateID)
                                loComponent = vAssemblyInstance.AssemblyInstanceList(llCounter)

                                ' A child is processed further only when this lookup succeeds and
                                ' returns 1 in llComponentID. Any other value rejects the child
                                ' with "Error resolving component".
                                If proYle.CheckValueFromDataset(loDataSet, llRakenneComponentID, "Maararivi_ID", "RaErittely", llComponentID) Then
                                    If llComponentID = 1 Then

                                        ' Despite its name, llComponentCount receives the
                                        ' RaErittely_ID of the row whose Maararivi_ID equals the
                                        ' child's template ID. That ID is the key used by every
                                        ' delete, insert, and update below.
                                        If proYle.ReturnValueFromDataset(loDataSet, "Maararivi_ID = " & SBWebYle.YLEFormatSQLN(llRakenneComponentID), "RaErittely_ID", "RaErittely", llComponentCount) Then
                                            If SBWebYle.YLEIsObjValid(loComponent.Locations) Then
                                                ' This call may change the child's Locations, so the
                                                ' list is checked again on the next line instead of
                                                ' relying on the earlier check.
                                                CheckAssemblyLocationCodesFromProject(viSession, loComponent, vProjectID, vDefaultLocationID, voLogiWriter)
                                                If SBWebYle.YLEIsObjValid(loComponent.Locations) Then
                                                    llCount = loComponent.Locations.GetLength(0)
                                                    If llCount > 0 Then
                                                        ' The transaction covers the clearing, the delete,
                                                        ' all the location inserts, and the final quantity
                                                        ' update for this one child.
                                                        If proDBPort.BeginTransaction Then
                                                            ' With ClearQuantities set, rows of this
                                                            ' RaErittely_ID, source application, and Maaralahde
                                                            ' 4 whose location code is not among the new codes
                                                            ' are passed to the update with a value of 0. For
                                                            ' new codes A and B, only rows at other codes are
                                                            ' affected.
                                                            If ClearQuantities Then
                                                                ' A fresh builder is created for each child, so one
                                                                ' child's WHERE text never carries into the next.
                                                                loSQLString = Nothing
                                                                loSQLString = New Text.StringBuilder
                                                                ' The WHERE text is built without a leading WHERE,
                                                                ' since
                                                                ' UpdateBuildingElementComponentQuantityWithWhere
                                                                ' receives only the condition.
                                                                loSQLString.Append("RaEDigitointi.RaErittely_ID = " & SBFormat.BusToSQL_Int(llComponentCount))

                                                                loSQLString.Append(" AND RaEDigitointi.SourceApplication = " & SBFormat.BusToSQL_S_DB(SourceName))
                                                                loSQLString.Append(" AND RaEDigitointi.Maaralahde = " & SBFormat.BusToSQL_Int(4))


                                                                lnLocationLength = loComponent.Locations.GetLength(0)
                                                                If lnLocationLength > 0 Then
                                                                    lcLocationID = ""
                                                                    For lnLocCount = 0 To lnLocationLength - 1
                                                                        loLocation = loComponent.Locations(lnLocCount)
                                                                        ' YLEYhdistaMJ joins the codes with commas, and
                                                                        ' YLEFormatSQLS formats each code for SQL. The
                                                                        ' joined string goes straight into the NOT IN list.
                                                                        lcLocationID = SBWebYle.YLEYhdistaMJ(lcLocationID, SBWebYle.YLEFormatSQLS(loLocation.Code, True), ",")

                                                                    Next lnLocCount
                                                                    loSQLString.Append(" AND RaEDigitointi.Sijainti_Tunnus NOT IN(" & lcLocationID & ")")
                                                                End If
                                                                ' The first argument 0 is the value passed for the
                                                                ' matching rows.
                                                                lbDeleted = UpdateBuildingElementComponentQuantityWithWhere(viSession, 0, loSQLString.ToString, voLogiWriter)

                                                            Else
                                                                ' Without clearing, the step counts as done so that
                                                                ' the delete and insert still run.
                                                                lbDeleted = True
                                                            End If
                                                            ' Deleting the child's earlier rows before inserting
                                                            ' keeps a repeated call from adding duplicate
                                                            ' location rows.
                                                            If lbDeleted Then


                                                                'poista aikaisemmat komponenttirivit ja sijainnit
                                                                If DeleteBuildingElementComponentQuantity(viSession, llComponentCount, SourceName, "", loComponent.Locations, voLogiWriter) Then
                                                                    'lisää uudet sijainnit ja komponenttirivi
                                                                    llLocationLength = loComponent.Locations.GetLength(0)

                                                                    If llLocationLength > 0 Then

                                                                        ' Order numbers continue from the next free number
                                                                        ' for this RaErittely_ID and go up by one for each
                                                                        ' inserted location. For example, a start of 3 with
                                                                        ' two locations gives 3 and 4.
                                                                        lnOrderNo = GetNextOrderNoForBuildingElementComponentQuantity(llComponentCount, False)
                                                                        For llLocationCount = 0 To llLocationLength - 1

                                                                            loLocation = loComponent.Locations(llLocationCount)

                                                                            ' The first failed insert stops the loop, and the
                                                                            ' False in lbOK then rolls back the rows this child
                                                                            ' has already inserted.
                                                                            If InsertBuildingElementComponentQuantityByLocation(viSession, SourceName, llComponentCount, lnOrderNo, loLocation, llNewRowID, voLogiWriter) Then
                                                                                lnOrderNo = lnOrderNo + 1
                                                                                lbOK = True
                                                                            Else
                                                                                lbOK = False
                                                                                voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Error in inserting component quantity")
                                                                                Exit For
                                                                            End If


                                                                        Next llLocationCount
                                                                    Else
                                                                        lbOK = False
                                                                        voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "No locations")
                                                                    End If

                                                                    ' The quantity update runs only after every location
                                                                    ' insert has succeeded. It receives the
                                                                    ' RaErittely_ID, the child's template ID, the
                                                                    ' element's template ID, and 1.
                                                                    If lbOK Then
                                                                        lbOK = UpdateComponentQuantityFromBuildingElementComponent(viSession, llComponentCount, llRakenneComponentID, llTemplateID, 1, voLogiWriter)
                                                                    End If
                                                                Else
                                                                    lbOK = False
                                                                    voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Error in deleting old quantities")
                                                                End If
                                                            Else
                                                                lbOK = False
                                                                voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Error in clearing old quantities")
                                                            End If
                                                            ' Commit or rollback covers only the current child.
                                                            If lbOK Then
                                                                proDBPort.CommitTransaction()

                                                            Else
                                                                proDBPort.RollbackTransaction()
                                                            End If
                                                        Else
                                                            lbOK = False
                                                            voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Error in starting a transaction")
                                                        End If
                                                    Else
                                                        lbOK = False
                                                        voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Invalid locations")
                                                    End If
                                                Else
                                                    lbOK = False
                                                    voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Invalid locations")
                                                End If
                                            Else
                                                lbOK = False
                                                voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "No locations specified")
                                            End If
                                        Else
                                            lbOK = False
                                            voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Error resolving building elements component")
                                        End If
                                    Else
                                        lbOK = False
                                        voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Error resolving component")
                                    End If
                                Else
                                    lbOK = False
                                    voLogiWriter.WriteLog("SetBuildingElementComponentQuantityByLocation", "Invalid component")
                                End If

                                ' Every branch above assigns lbOK, so this test sees the result
                                ' for the current child only.
                                If Not lbOK Then
                                    SetBuildingElementComponentQuantityByLocation.SBErr.SetError(MY_DETAILERR_SERVERERROR, "Server error")

                                    ' The reject array grows by one for each failed child, and the
                                    ' child is stored exactly as it was received.
                                    ReDim Preserve loloRejectedElementCom(lnRejectedElementCompLen)
                                    loloRejectedElementCom(lnRejectedElementCompLen) = vAssemblyInstance.AssemblyInstanceList(llCounter)
                                    lnRejectedElementCompLen = lnRejectedElementCompLen + 1
                                End If
                            Next llCounter


                            ' The result lists only the failed children, or Nothing if all of them
                            ' succeeded.
                            loAssemblyInstance.AssemblyInstanceList = loloRejectedElementCom
                        Else
                            'Virhe palautetaan alkuperäinen data
                            SetBuildingElementComponentQuantityByLocation.SBErr.SetError(MY_DETAILERR_SERVERERROR, "Server error")
                            ' Returning the input means every child is treated as not written.
                            loAssemblyInstance = vAssemblyInstance
                        End If
                        If SBWebYle.YLEIsObjValid(loDataSet) Then
                            loDataSet.Dispose()
                        End If
                    Else
                        ' The input comes back unchanged so the caller can see that nothing was
                        ' written.
                        loAssemblyInstance = vAssemblyInstance
                        SetBuildingElementComponentQuantityByLocation.SBErr.SetError(MY_DETAILERR_INVALIDDATABASEVERSION, "Invalid database version")

                    End If

                End If

            End If
            ' ReturnValue is set on every path, including the empty-children case, where it is the
            ' new, empty instance.
            SetBuildingElementComponentQuantityByLocation.ReturnValue = loAssemblyInstance
            loDataSet = Nothing
        End Function

#End Region


    End Class
End Namespace
