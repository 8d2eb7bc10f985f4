' Serves a planning client with a project's schedule data and takes its edits back. Task templates
' and per-location task instances are built from the Litterarivi, LitteraWorkingGroup and
' LitteraConnect rows of the project's schedule letter library, and edits are written back into
' those same tables. Each data call first passes CheckData, which accepts only the SCHEDULING type
' on projects whose enuAKPROJPublishedToPlanner flag is set. Reading the task list by location
' stamps a planner lock and a checkout date in customer fields. A later save requires that lock to
' belong to the caller, or IsUserGalteDoristrator to return true, and requires the same checkout
' date to be sent back. Validation problems are mostly recorded on the SBWebErr argument, while
' database exceptions pass through to the caller.
Imports System.Text
Imports talnotec.Common.Bus
Imports talnotec.Common.Bus.SBFormat
Imports talnotec.db
Imports EVLALIA.dsScheduleTaskTableAdapters
Imports EVLALIA.QuariRex
Imports EVLALIA.TCMXMLResponse

''' <summary>
''' All members are Shared and hold no state of their own. The only state carried between calls
''' lives in the database and in the DefaultView filters left on the dataset that is passed between
''' the builders.
''' </summary>
Public Class clsBTask

#Region "Public methods"


    ''' <summary>
    ''' Returns the resource titles of the project's schedule letter library, or Nothing when the
    ''' project has no such library, so callers get no table in that case.
    ''' </summary>
    Friend Shared Function ReturnResourceTitleDT(ByVal vProjectID As Integer,
                                                 ByVal voConnection As SqlClient.SqlConnection) _
                                                 As dsScheduleTask.ResourceTitleDataTable

        ReturnResourceTitleDT = Nothing

        Dim vProjectLetterLibraryID = GetProjectScheduleLetterLibraryID(vProjectID, voConnection)

        If vProjectLetterLibraryID.HasValue Then

            Using vAdapter As New dsScheduleTaskTableAdapters.ResourceTitleTableAdapter

                vAdapter.Connection = voConnection
                ReturnResourceTitleDT = vAdapter.GetData(vProjectLetterLibraryID.Value)

            End Using

        End If

    End Function

    ''' <summary>
    ''' Looks up the project's schedule letter library through the ProjektiLitteraNimikkeisto
    ''' adapter. The nullable result is empty when the project has none. The readers treat that as
    ''' nothing to read, and the save treats it as an invalid project.
    ''' </summary>
    Private Shared Function GetProjectScheduleLetterLibraryID(ByVal vProjectID As Integer,
                                                              ByVal voConnection As SqlClient.SqlConnection) _
                                                              As Integer?

        Using vAdapter As New dsScheduleTaskTableAdapters.ProjektiLitteraNimikkeistoTableAdapter

            vAdapter.Connection = voConnection
            GetProjectScheduleLetterLibraryID = vAdapter.GetLetterLibraryID(vProjectID, 1)

        End Using

    End Function

    ''' <summary>
    ''' Builds the in-memory dataset that the response builders read: Litterarivi and
    ''' LitteraWorkingGroup rows of the project's letter library, plus LitteraConnect and Projekti
    ''' rows when vFillConnectData is True. Without a library the dataset comes back empty rather
    ''' than Nothing, so callers iterate zero rows.
    ''' </summary>
    Friend Shared Function ReturnScheduleTaskDataDS(ByVal vProjectID As Integer,
                                                    ByVal vFillConnectData As Boolean,
                                                    ByVal voConnection As SqlClient.SqlConnection,
                                                    ByVal voLogWriter As clsBWriteLog) _
                                                    As dsScheduleTask

        Dim vTaskDS = New dsScheduleTask

        Dim vProjectLetterLibraryID = GetProjectScheduleLetterLibraryID(vProjectID, voConnection)

        If vProjectLetterLibraryID.HasValue Then

            Using vAdapter As New dsScheduleTaskTableAdapters.LitterariviTableAdapter

                vAdapter.Connection = voConnection
                vAdapter.Fill(vTaskDS.Litterarivi, vProjectLetterLibraryID.Value)

            End Using

            Using vAdapter As New dsScheduleTaskTableAdapters.LitteraWorkingGroupTableAdapter

                vAdapter.Connection = voConnection
                vAdapter.Fill(vTaskDS.LitteraWorkingGroup, vProjectLetterLibraryID.Value)

            End Using

            ' The template list passes False, so LitteraConnect stays empty there. The location
            ' list needs LitteraConnect for its locations and assemblies, and Projekti for the
            ' cost currency.
            If vFillConnectData Then

                Using vAdapter As New dsScheduleTaskTableAdapters.LitteraConnectTableAdapter

                    vAdapter.Connection = voConnection
                    vAdapter.Fill(vTaskDS.LitteraConnect, vProjectLetterLibraryID.Value)

                End Using

                Using vAdapter As New dsScheduleTaskTableAdapters.ProjektiTableAdapter

                    vAdapter.Connection = voConnection
                    vAdapter.Fill(vTaskDS.Projekti, vProjectID)

                End Using

            End If

        End If

        Return vTaskDS

    End Function

    ''' <summary>
    ''' Loads only the Litterarivi table of the library. setScheduleTaskListByLocation uses it to
    ''' resolve incoming template IDs with FindByID before its transaction is opened.
    ''' </summary>
    Private Shared Function ReturnLetterDT(ByVal vProjectLetterLibraryID As Integer,
                                           ByVal voConnection As SqlClient.SqlConnection) _
                                           As dsScheduleTask.LitterariviDataTable

        Dim vLitteraDT As dsScheduleTask.LitterariviDataTable

        Using vAdapter As New dsScheduleTaskTableAdapters.LitterariviTableAdapter

            vAdapter.Connection = voConnection
            vLitteraDT = vAdapter.GetData(vProjectLetterLibraryID)

        End Using

        Return vLitteraDT

    End Function
    ''' <summary>
    ''' Lists planner locks for the caller. When IsUserGalteDoristrator returns true, every locked
    ''' project is read; otherwise only the rows matched to the session's user name. If that check
    ''' fails, or voSBError already carries an error on entry, the response comes back with
    ''' ScheduleLocks left unset.
    ''' </summary>
    Public Shared Function getScheduleLockList(ByVal viSession As QuariRex.ciSession,
                                               ByVal voLogWriter As clsBWriteLog,
                                               ByRef voSBError As QuariRex.SBWebErr) _
                                               As TCMXMLResponse.ScheduleLockListResponse

        Dim oScheduleLockListResponse = New TCMXMLResponse.ScheduleLockListResponse

        Using vConnection = viSession.ReturnConnection()

            Dim vScheduleLockedDT As dsScheduleTask.PlannerLockedDataDataTable
            Dim vIsGalteDoristrator As Boolean

            Dim oDR = clsBProject.IsUserGalteDoristrator(viSession, viSession.UserName, vConnection)

            If Not oDR.HasError() Then

                vIsGalteDoristrator = oDR.ReturnValue

            Else

                voSBError.AsetaVirhe(oDR.SBErr)

            End If

            If Not voSBError.HasError Then

                Using vAdapter As New dsScheduleTaskTableAdapters.PlannerLockedDataTableAdapter

                    vAdapter.Connection = vConnection

                    ' Both queries return PlannerLockedData rows, so the mapping below is the same
                    ' for either branch.
                    If vIsGalteDoristrator Then

                        vScheduleLockedDT = vAdapter.GetData()

                    Else

                        vScheduleLockedDT = vAdapter.GetDataByUser(viSession.UserName)

                    End If

                End Using
                Dim vScheduleLocks = New List(Of TCMXMLResponse.ScheduleLock)

                For Each vPlannerLockRow In vScheduleLockedDT
                    Dim vScheduleLock = CreateScheduleLockItem(vPlannerLockRow)
                    vScheduleLocks.Add(vScheduleLock)
                Next
                oScheduleLockListResponse.ScheduleLocks = vScheduleLocks.ToArray()
            End If
        End Using
        Return oScheduleLockListResponse
    End Function
    ''' <summary>
    ''' Copies one lock row into a response item. The four lock and checkout fields are nullable in
    ''' the row; a null leaves the matching response property at its default instead of reading the
    ''' null column.
    ''' </summary>
    Private Shared Function CreateScheduleLockItem(ByVal voRow As dsScheduleTask.PlannerLockedDataRow) _
                                                    As TCMXMLResponse.ScheduleLock
        Dim oScheduleLock = New TCMXMLResponse.ScheduleLock
        oScheduleLock.ProjectID = voRow.ID
        oScheduleLock.ProjectNumber = voRow.ProjektiTunnus
        oScheduleLock.ProjectName = voRow.Nimi
        oScheduleLock.ProjectVersion = voRow.Versio
        If Not voRow.IsLockedDateNull Then
            oScheduleLock.LockedDate = voRow.LockedDate
        End If
        If Not voRow.IsLockedByNull Then
            oScheduleLock.LockedBy = voRow.LockedBy
        End If
        If Not voRow.IsCheckoutDateNull Then
            oScheduleLock.CheckoutDate = voRow.CheckoutDate
        End If
        If Not voRow.IsCheckoutByNull Then
            oScheduleLock.CheckoutBy = voRow.CheckoutBy
        End If
        Return oScheduleLock
    End Function
    ''' <summary>
    ''' Removes the planner lock and checkout of a project, but only when the
    ''' enuAKProjLockedInPlanner flag is set; otherwise it does nothing and records no error. The
    ''' lock may be cleared by its holder, with user names compared ignoring case, or by a user for
    ''' whom IsUserGalteDoristrator returns true. Anyone else gets MY_DETAILERR_UNABLETOLOCK.
    ''' </summary>
    Public Shared Sub clearScheduleLock(ByVal viSession As QuariRex.ciSession,
                                        ByVal vProjectID As Integer,
                                        ByVal voLogWriter As clsBWriteLog,
                                        ByVal voSBError As QuariRex.SBWebErr)
        Using vConnection = viSession.ReturnConnection()

            If clsBCustomerSettings.GetCustomerFieldBooleanValue(vProjectID, "enuAKProjLockedInPlanner", vConnection) Then

                Dim vIsGalteDoristrator As Boolean

                Dim oDR = clsBProject.IsUserGalteDoristrator(viSession, viSession.UserName, vConnection)

                If Not oDR.HasError() Then

                    vIsGalteDoristrator = oDR.ReturnValue

                Else

                    voSBError.AsetaVirhe(oDR.SBErr)

                End If

                If Not voSBError.HasError() Then

                    Dim vLockedBy As String = clsBCustomerSettings.GetCustomerFieldStringValue(vProjectID, "enuAKProjLockedInPlannerBy", vConnection)
                    ' UCase on both sides makes the comparison case-insensitive, so a stored
                    ' locker "abc" matches a session user "ABC".
                    If vIsGalteDoristrator Or UCase(vLockedBy) = UCase(viSession.UserName) Then


                        ' Both flags are True, so the three lock fields and the two checkout
                        ' fields are all deleted. A later save that sends the old checkout date
                        ' then fails both IsLockedSameAsServer and IsCheckOutSameAsServer.
                        DeletePlannerLockAndCheckoutData(vProjectID, True, True, vConnection)

                    Else
                        voLogWriter.WriteLog("clearScheduleLock error", "Käyttäjä eri kuin projektin lukitsija, lukitusta ei voitu poistaa.")
                        voSBError.AsetaVirhe(MY_DETAILERR_UNABLETOLOCK, "Unable to unlock")
                    End If
                End If
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Deletes selected customer fields of the project in one call: the lock fields when
    ''' vDeleteLock is set and the checkout fields when vDeleteCheckout is set. With both False the
    ''' name list stays empty and no delete is issued. The optional transaction is passed through so
    ''' the delete can join the caller's unit of work.
    ''' </summary>
    Private Shared Sub DeletePlannerLockAndCheckoutData(ByVal vProjectID As Integer,
                                                        ByVal vDeleteLock As Boolean,
                                                        ByVal vDeleteCheckout As Boolean,
                                                        ByVal voConnection As SqlClient.SqlConnection,
                                                        Optional ByVal voTransaction As SqlClient.SqlTransaction = Nothing)

        Dim vNames As New List(Of String)

        If vDeleteLock Then

            vNames.Add("enuAKProjLockedInPlanner")
            vNames.Add("enuAKProjLockedInPlannerBy")
            vNames.Add("enuAKProjLockedInPlannerDate")

        End If

        If vDeleteCheckout Then

            vNames.Add("enuAKProjScheduleCheckOutBy")
            vNames.Add("enuAKProjScheduleCheckOutDate")

        End If

        If vNames.Count > 0 Then

            clsBCustomerSettings.DeleteCustomerFieldValues("Projekti_ID = " & BusToSQL_Int(vProjectID),
                                                           vNames, voConnection, voTransaction)

        End If

    End Sub

    ''' <summary>
    ''' Writes the lock flag, lock date and locker only when the project is not locked yet. A
    ''' repeated fetch, even by another user allowed past IsLockedSameAsServer, therefore keeps the
    ''' original locker and date.
    ''' </summary>
    Private Shared Sub SetPlannerLockIfNotLockedAlready(ByVal vProjectID As Integer,
                                                        ByVal vLockedDate As Date,
                                                        ByVal vLockedBy As String,
                                                        ByVal voConnection As SqlClient.SqlConnection,
                                                        ByVal voTransaction As SqlClient.SqlTransaction)

        If Not clsBCustomerSettings.GetCustomerFieldBooleanValue(vProjectID, "enuAKProjLockedInPlanner", voConnection, voTransaction) Then

            clsBCustomerSettings.SetCustomerFieldBooleanValue(vProjectID, "enuAKProjLockedInPlanner", True, voConnection, voTransaction)
            clsBCustomerSettings.SetCustomerFieldDateValue(vProjectID, "enuAKProjLockedInPlannerDate", vLockedDate, True, voConnection, voTransaction)
            clsBCustomerSettings.SetCustomerFieldStringValue(vProjectID, "enuAKProjLockedInPlannerBy", vLockedBy, voConnection, voTransaction)

        End If

    End Sub

    ''' <summary>
    ''' Unlike the lock, the checkout is overwritten on every fetch. Only the date handed out by the
    ''' latest getScheduleTaskListByLocation is therefore accepted by a later save.
    ''' </summary>
    Private Shared Sub UpdatePlannerCheckout(ByVal vProjectID As Integer,
                                             ByVal vCheckoutDate As Date,
                                             ByVal vCheckoutBy As String,
                                             ByVal voConnection As SqlClient.SqlConnection,
                                             ByVal voTransaction As SqlClient.SqlTransaction)

        clsBCustomerSettings.SetCustomerFieldDateValue(vProjectID, "enuAKProjScheduleCheckOutDate", vCheckoutDate, True, voConnection, voTransaction)
        clsBCustomerSettings.SetCustomerFieldStringValue(vProjectID, "enuAKProjScheduleCheckOutBy", vCheckoutBy, voConnection, voTransaction)

    End Sub
    ''' <summary>
    ''' Returns the resource titles of the project's letter library as Resource entries. The result
    ''' is Nothing when CheckData fails or an error has been recorded. The data table is disposed
    ''' once mapped, since only the response array is kept.
    ''' </summary>
    Public Shared Function getScheduleResourceLibraryList(ByVal viSession As QuariRex.ciSession,
                                                          ByVal vProjectID As Integer,
                                                          ByVal voLogWriter As clsBWriteLog,
                                                          ByRef voSBError As QuariRex.SBWebErr) _
                                                          As TCMXMLResponse.ScheduleResourceLibraryListResponse

        getScheduleResourceLibraryList = Nothing

        Dim vResourceListResponse = New TCMXMLResponse.ScheduleResourceLibraryListResponse

        Using vConnection = viSession.ReturnConnection()

            If CheckData(vProjectID, TCMXMLResponse.TaskTypeEnum.SCHEDULING, vConnection,
                         voLogWriter, voSBError) Then

                Dim vResourceTitleDT = ReturnResourceTitleDT(vProjectID, vConnection)
                vResourceListResponse = FillScheduleResourceLibraryListResponse(vResourceTitleDT, voLogWriter)

                If Not IsNothing(vResourceTitleDT) Then

                    vResourceTitleDT.Dispose()

                End If

                vResourceTitleDT = Nothing

                If Not voSBError.HasError Then

                    getScheduleResourceLibraryList = vResourceListResponse

                End If

            End If

        End Using

    End Function

    ''' <summary>
    ''' Returns one TaskTemplate for each Litterarivi row of the project's letter library. Unlike
    ''' the location list, it does not filter out header or capacity-only letters. vTaskType must
    ''' pass CheckData before any data is read.
    ''' </summary>
    Public Shared Function getTaskTemplateLibraryList(ByVal viSession As QuariRex.ciSession,
                                                      ByVal vProjectID As Integer,
                                                      ByVal voLogWriter As clsBWriteLog,
                                                      ByVal vTaskType As TCMXMLResponse.TaskTypeEnum,
                                                      ByRef voSBError As QuariRex.SBWebErr) _
                                                      As TCMXMLResponse.TaskTemplateLibraryListResponse

        getTaskTemplateLibraryList = Nothing
        Dim vTaskListResponse = New TCMXMLResponse.TaskTemplateLibraryListResponse

        Using vConnection = viSession.ReturnConnection()

            If CheckData(vProjectID, vTaskType, vConnection, voLogWriter, voSBError) Then

                Select Case vTaskType

                    Case TCMXMLResponse.TaskTypeEnum.SCHEDULING

                        Dim vTaskDS = ReturnScheduleTaskDataDS(vProjectID, False, vConnection, voLogWriter)
                        Dim vShiftHours As Double = 0
                        ' ShiftHours converts between the per-shift values stored on letters and
                        ' the per-hour values the client works with. Zero or a negative value is
                        ' replaced by 8, so the later divisions by it neither divide by zero nor
                        ' flip sign.
                        vShiftHours = RecoToBus_Dbl(SBDB.ReadOneValueFromDBWithQueryExc("SELECT ShiftHours FROM Projekti WHERE Projekti.ID = " & BusToSQL_Int(vProjectID), vConnection))

                        If vShiftHours <= 0 Then
                            vShiftHours = 8
                        End If
                        vTaskListResponse = FillTaskTemplateLibraryListResponse(
                           vTaskDS, vShiftHours, voLogWriter)

                        If Not IsNothing(vTaskDS) Then

                            vTaskDS.Dispose()

                        End If

                        vTaskDS = Nothing

                    Case Else

                        Throw New ArgumentException("Invalid tasktype")

                End Select

                If Not voSBError.HasError Then

                    getTaskTemplateLibraryList = vTaskListResponse


                End If

            End If

        End Using

    End Function

    ''' <summary>
    ''' Maps each resource title row to a Resource, with its ID as text and its code, in the order
    ''' of the table's rows.
    ''' </summary>
    Private Shared Function FillScheduleResourceLibraryListResponse(ByVal voResourceDT As dsScheduleTask.ResourceTitleDataTable,
                                                                    ByVal voLogWriter As clsBWriteLog) _
                                                                    As TCMXMLResponse.ScheduleResourceLibraryListResponse

        FillScheduleResourceLibraryListResponse = New TCMXMLResponse.ScheduleResourceLibraryListResponse
        Dim vResources As List(Of TCMXMLResponse.Resource) = New List(Of TCMXMLResponse.Resource)

        For Each vResourceRow As dsScheduleTask.ResourceTitleRow In voResourceDT

            Dim vRes = New TCMXMLResponse.Resource
            vRes.ID = vResourceRow.ResourceTitle_ID.ToString
            vRes.Code = vResourceRow.Code
            vResources.Add(vRes)

        Next
        FillScheduleResourceLibraryListResponse.Resources = vResources.ToArray
    End Function

    ''' <summary>
    ''' Builds one template per letter row. The dataset passed here has no LitteraConnect rows, and
    ''' CreateTaskTemplate does not read them.
    ''' </summary>
    Private Shared Function FillTaskTemplateLibraryListResponse(ByVal voTaskDS As dsScheduleTask,
                                                                ByVal vShiftHours As Double,
                                                                ByVal voLogWriter As clsBWriteLog) _
                                                                As TCMXMLResponse.TaskTemplateLibraryListResponse

        FillTaskTemplateLibraryListResponse = New TCMXMLResponse.TaskTemplateLibraryListResponse
        Dim vTaskTemplates As List(Of TCMXMLResponse.TaskTemplate) = New List(Of TCMXMLResponse.TaskTemplate)

        For Each vLetterRow As dsScheduleTask.LitterariviRow In voTaskDS.Litterarivi

            Dim vWorkingGroupHoursTotal As Double
            Dim vTaskTemplate = CreateTaskTemplate(vLetterRow, vShiftHours, voTaskDS.LitteraWorkingGroup, vWorkingGroupHoursTotal)
            vTaskTemplates.Add(vTaskTemplate)

        Next
        FillTaskTemplateLibraryListResponse.TaskTemplates = vTaskTemplates.ToArray

    End Function
    ''' <summary>
    ''' Saves the planner's edits of the task list. The caller must hold the lock, checked with the
    ''' lock required, and must send back the exact CheckoutDate handed out by
    ''' getScheduleTaskListByLocation. Assembly dates go to LitteraConnect and task values go to
    ''' Litterarivi, all in one transaction that commits only when no error was recorded. The return
    ''' value is the database server's UTC time read after the commit or rollback, or Date.MinValue
    ''' when a check fails before the transaction starts.
    ''' </summary>
    Public Shared Function setScheduleTaskListByLocation(ByVal viSession As QuariRex.ciSession,
                                                         ByVal vProjectID As Integer,
                                                         ByVal voTaskCompositeList As TCMXMLResponse.TaskCompositeList,
                                                         ByVal voLogWriter As clsBWriteLog,
                                                         ByRef voSBError As QuariRex.SBWebErr) As Date
        Dim updatedLetterIDs = New List(Of Integer)
        setScheduleTaskListByLocation = Date.MinValue
        Using vConnection = viSession.ReturnConnection()

            If CheckData(vProjectID, TCMXMLResponse.TaskTypeEnum.SCHEDULING, vConnection,
                         voLogWriter, voSBError) Then
                If IsLockedSameAsServer(viSession, vProjectID, True, vConnection) Then
                    voLogWriter.WriteLog("setScheduleTaskListByLocation IsLockedSameAsServer OK " & Now.ToString)
                    If IsCheckOutSameAsServer(viSession, vProjectID, voTaskCompositeList.CheckoutDate, vConnection) Then
                        voLogWriter.WriteLog("setScheduleTaskListByLocation IsCheckOutSameAsServer OK " & Now.ToString)

                        Dim vProjectLetterLibraryID = GetProjectScheduleLetterLibraryID(vProjectID, vConnection)


                        If vProjectLetterLibraryID.HasValue Then
                            voLogWriter.WriteLog("setScheduleTaskListByLocation ProjectScheduleLetterLibraryID (" & vProjectLetterLibraryID.ToString & ") OK " & Now.ToString)


                            Dim vLitteraDT = ReturnLetterDT(vProjectLetterLibraryID.Value, vConnection)
                            Dim vShiftHours As Double
                            ' ShiftHours is read again here with a parameter. The same default of
                            ' 8 applies, so the conversions below match those used when the list
                            ' was produced.
                            Using vCmd As New SqlClient.SqlCommand("SELECT ShiftHours FROM Projekti WHERE Projekti.ID = @p0", vConnection)
                                vCmd.Parameters.AddWithValue("@p0", vProjectID)
                                vShiftHours = RecoToBus_Dbl(vCmd.ExecuteScalar())
                            End Using
                            If vShiftHours <= 0 Then
                                vShiftHours = 8
                            End If
                            ' Everything from here to the Finally shares one transaction. Nothing
                            ' written for earlier composites survives if a later one fails.
                            Dim vTransaction = vConnection.BeginTransaction

                            Dim bSucceded As Boolean

                            Try

                                For Each vTaskComposite In voTaskCompositeList.TaskComposites

                                    ' A composite needs both a template and an instance. The first
                                    ' one that lacks either ends the loop with
                                    ' MY_DETAILERR_INVALIDTASKCOMPOSITE, and the rollback in
                                    ' Finally then discards all earlier updates of this call.
                                    If Not IsNothing(vTaskComposite.TaskTemplate) AndAlso Not IsNothing(vTaskComposite.TaskInstance) Then
                                        Dim vLetterID = UiToBus_Int(vTaskComposite.TaskTemplate.ID)

                                        ' Template IDs that are not letters of this project's
                                        ' library are skipped without an error.
                                        Dim vLitteraRow = vLitteraDT.FindByID(vLetterID)
                                        Dim updatedLitteraLocations = False

                                        If Not IsNothing(vLitteraRow) Then

                                            Dim vLetterCode = vLitteraRow.Tunnus

                                            If Not IsNothing(vTaskComposite.TaskInstance) AndAlso Not IsNothing(vTaskComposite.TaskInstance.TaskLocations) Then

                                                For Each vTaskLocation In vTaskComposite.TaskInstance.TaskLocations

                                                    Dim vLocationCode = vTaskLocation.Code

                                                    If Not IsNothing(vTaskLocation.TaskAssemblyComposites) Then

                                                        For Each vTaskAssemblyComposite In vTaskLocation.TaskAssemblyComposites

                                                            ' A missing or zero parent assembly or space ID is
                                                            ' matched in UpdateLetterConnectScheduleData against
                                                            ' rows whose Rakenne_ID or Tila_ID is null or zero.
                                                            Dim vComponentID = UiToBus_Int(vTaskAssemblyComposite.TaskAssemblyTemplate.ID)
                                                            Dim vBuildingElementID = UiToBus_NullableInt(vTaskAssemblyComposite.TaskAssemblyTemplate.ParentAssemblyID)
                                                            Dim vSpaceID = UiToBus_NullableInt(vTaskAssemblyComposite.TaskAssemblyTemplate.ParentSpaceID)

                                                            UpdateLetterConnectScheduleData(vProjectLetterLibraryID.Value, vLetterCode, vComponentID,
                                                                                            vBuildingElementID, vSpaceID, vLocationCode,
                                                                                            vTaskAssemblyComposite.TaskAssemblyInstance.StartDate,
                                                                                            vTaskAssemblyComposite.TaskAssemblyInstance.EndDate, vConnection, vTransaction)

                                                            ' Set as soon as any assembly was sent. It makes
                                                            ' UpdateLetterScheduleData take the letter's dates
                                                            ' from the minimum and maximum of its LitteraConnect
                                                            ' rows instead of from the task instance. Those rows
                                                            ' were just updated in this transaction.
                                                            updatedLitteraLocations = True

                                                        Next

                                                    End If

                                                Next

                                            End If

                                            Dim vQuantityPerDuration As Double
                                            Dim vResourceHours As Double = 0
                                            Dim vQuantity As Double = 0
                                            Dim vDuration As Double
                                            Dim vWorkingConsumption As Double = 0

                                            ' The client sends QuantityPerDuration per hour;
                                            ' multiplied by ShiftHours it becomes the per-shift
                                            ' Kapasiteetti stored on the letter. For example, 2.5
                                            ' per hour with 8 shift hours stores 20, which
                                            ' CreateTaskTemplate later divides back to 2.5.
                                            vQuantityPerDuration = vTaskComposite.TaskTemplate.QuantityPerDuration * vShiftHours

                                            If Not IsNothing(vTaskComposite.TaskInstance) Then

                                                vResourceHours = vTaskComposite.TaskInstance.ResourceHours

                                            End If

                                            ' LetterQuantity may be null in the row. It then stays
                                            ' 0, and no working consumption is derived.
                                            If Not vLitteraRow.IsLetterQuantityNull Then

                                                vQuantity = vLitteraRow.LetterQuantity

                                            End If

                                            ' The instance duration arrives in hours and is stored
                                            ' in shifts: 24 hours with 8 shift hours gives 3.
                                            vDuration = vTaskComposite.TaskInstance.Duration / vShiftHours

                                            ' Resource hours per unit of quantity: 120 hours over
                                            ' a quantity of 60 gives 2. A zero quantity leaves 0
                                            ' instead of dividing by zero.
                                            If vQuantity <> 0 Then

                                                vWorkingConsumption = vResourceHours / vQuantity

                                            End If

                                            ' StringForSave wraps the incoming text, and
                                            ' UpdateLetterScheduleData writes Muistio and Selite
                                            ' only when MustSave is set on the wrapper. A missing
                                            ' Identification still yields a wrapper, built from an
                                            ' empty string.
                                            Dim vDescription = New clsBCommon.StringForSave(vTaskComposite.TaskTemplate.Description)
                                            Dim vName As clsBCommon.StringForSave
                                            If Not IsNothing(vTaskComposite.TaskTemplate.Identification) Then
                                                vName = New clsBCommon.StringForSave(vTaskComposite.TaskTemplate.Identification.Name)
                                            Else
                                                vName = New clsBCommon.StringForSave("")
                                            End If

                                            ' The returned count is used as a Boolean, so the
                                            ' letter ID is collected only when the update returns
                                            ' a non-zero result. "TCMPlanner" is written to
                                            ' ExternalLock on each letter that reaches this call.
                                            If UpdateLetterScheduleData(vLetterID, vDescription, vName, vQuantityPerDuration, vDuration,
                                                               vWorkingConsumption, "TCMPlanner", vTaskComposite.TaskInstance.StartDate,
                                                               vTaskComposite.TaskInstance.EndDate, updatedLitteraLocations,
                                                               vConnection, vTransaction) Then
                                                updatedLetterIDs.Add(vLetterID)
                                            End If


                                        End If
                                    Else

                                        voLogWriter.WriteLog("setScheduleTaskByLocation", "Missing TaskComposite.TaskTemplate or TaskComposite.TaskInstance")
                                        voSBError.AsetaVirhe(MY_DETAILERR_INVALIDTASKCOMPOSITE, "Invalid taskcomposite")

                                        Exit For

                                    End If

                                Next

                                voLogWriter.WriteLog("setScheduleTaskListByLocation TaskTemplates OK " & Now.ToString)

                                ' The library's PlannerDataDate is stamped with the current UTC
                                ' time only when no error was recorded, inside the same
                                ' transaction as the task updates.
                                If Not voSBError.HasError Then

                                    UpdateProjectLetterLibraryPlannerDataDate(vProjectLetterLibraryID.Value, Date.UtcNow, vConnection, vTransaction)

                                    bSucceded = True


                                End If

                            Catch ex As Exception

                                ' On an exception the transaction is rolled back here and the
                                ' exception is rethrown; the Finally below still runs.
                                bSucceded = False
                                vTransaction.Rollback()
                                Throw


                            Finally

                                ' After the rollback in the Catch, the transaction's Connection
                                ' becomes Nothing, so this check prevents a second rollback. The
                                ' case left for this branch is a recorded error without an
                                ' exception, which is rolled back here.
                                If bSucceded Then

                                    vTransaction.Commit()

                                ElseIf Not IsNothing(vTransaction.Connection) Then

                                    vTransaction.Rollback()

                                End If
                                ' The return value comes from the database server's getutcdate,
                                ' read after the commit or rollback, so it reflects server time
                                ' rather than this machine's clock. It is assigned even while an
                                ' exception is propagating.
                                setScheduleTaskListByLocation = RecoToBus_Date(SBDB.ReadOneValueFromDBWithQueryExc("SELECT getutcdate()", vConnection))
                                voLogWriter.WriteLog("setScheduleTaskListByLocation getutcdate for returnvalue: " & setScheduleTaskListByLocation.ToString & " " & Now.ToString)

                            End Try
                        Else

                            ' A project without a letter library is reported with the same code
                            ' that CheckData uses for an unpublished project.
                            voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID")
                            voLogWriter.WriteLog("setScheduleTaskByLocation", "Project does not have schedulelibrary -> invalid project")

                        End If
                    Else
                        ' Within this class, the stored checkout date changes whenever
                        ' getScheduleTaskListByLocation runs again, and it disappears when
                        ' clearScheduleLock deletes it. Either case lands here.
                        voSBError.AsetaVirhe(MY_DETAILERR_INCORRECTCHECKOUT, "Incorrect checkout")
                    End If
                Else
                    voSBError.AsetaVirhe(MY_DETAILERR_INCORRECTLOCK, "Incorrect lock")
                End If
            End If
        End Using
    End Function
    ''' <summary>
    ''' Decides whether the session may act under the project's planner lock. With the lock flag
    ''' set, the result is true when IsUserGalteDoristrator returns true or the stored locker equals
    ''' the session user ignoring case. It is false otherwise, and also false when that check
    ''' reports an error. Without a lock the result is Not vRequireLockExists, so a fetch (False)
    ''' may proceed on an unlocked project while a save (True) may not.
    ''' </summary>
    Private Shared Function IsLockedSameAsServer(ByVal viSession As QuariRex.ciSession,
                                                 ByVal vProjectID As Integer,
                                                 ByVal vRequireLockExists As Boolean,
                                                 ByVal voConnection As SqlClient.SqlConnection) As Boolean
        If clsBCustomerSettings.GetCustomerFieldBooleanValue(vProjectID, "enuAKProjLockedInPlanner", voConnection) Then
            Dim oDR = clsBProject.IsUserGalteDoristrator(viSession, viSession.UserName, voConnection)

            If Not oDR.HasError() Then
                If Not (oDR.ReturnValue = True) Then
                    If UCase(clsBCustomerSettings.GetCustomerFieldStringValue(vProjectID, "enuAKProjLockedInPlannerBy", voConnection)) = UCase(viSession.UserName) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If
            Else
                Return False
            End If

        ElseIf vRequireLockExists Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Compares the checkout date stored on the server with the one the client sent. A project with
    ''' no stored checkout date returns False.
    ''' </summary>
    Private Shared Function IsCheckOutSameAsServer(ByVal viSession As QuariRex.ciSession,
                                                    ByVal vProjectID As Integer,
                                                    ByVal vCheckoutDate As Date,
                                                    ByVal voConnection As SqlClient.SqlConnection) As Boolean
        IsCheckOutSameAsServer = True
        Dim vOriginalCheckoutDateServer As Date?
        vOriginalCheckoutDateServer = clsBCustomerSettings.GetCustomerFieldDateValue(vProjectID, "enuAKProjScheduleCheckOutDate", voConnection)

        If vOriginalCheckoutDateServer.HasValue Then
            ' DateDiff counts whole seconds, so the two dates must agree to the second as DateDiff
            ' measures it. Sub-second differences that it reports as zero still match.
            If DateDiff(DateInterval.Second, vOriginalCheckoutDateServer.Value, vCheckoutDate) = 0 Then

                Return True

            Else
                Return False
            End If

        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Produces the task list by location and, as a side effect, checks the project out. It stamps
    ''' the lock if none exists yet and stamps the checkout date. It also copies letter and connect
    ''' quantities into ScheduleQuantity and refreshes the location snapshot. The same UTC time,
    ''' vDate, is put in the response and stored as the checkout; setScheduleTaskListByLocation
    ''' later compares against it.
    ''' </summary>
    Public Shared Function getScheduleTaskListByLocation(ByVal viSession As QuariRex.ciSession,
                                                         ByVal vProjectID As Integer,
                                                         ByVal voLogWriter As clsBWriteLog,
                                                         ByRef voSBError As QuariRex.SBWebErr) As TCMXMLResponse.TaskListByLocationResponse

        getScheduleTaskListByLocation = Nothing

        Dim vTaskListByLocationResponse = New TCMXMLResponse.TaskListByLocationResponse

        Using vConnection = viSession.ReturnConnection()

            If CheckData(vProjectID, TCMXMLResponse.TaskTypeEnum.SCHEDULING, vConnection,
                         voLogWriter, voSBError) Then
                ' False here means an unlocked project may be fetched, and this fetch then creates
                ' the lock. A project locked by someone else is refused unless
                ' IsUserGalteDoristrator returns true.
                If IsLockedSameAsServer(viSession, vProjectID, False, vConnection) Then
                    Dim vTaskDS = ReturnScheduleTaskDataDS(vProjectID, True, vConnection, voLogWriter)
                    Dim vShiftHours As Double = 0
                    vShiftHours = RecoToBus_Dbl(SBDB.ReadOneValueFromDBWithQueryExc("SELECT ShiftHours FROM Projekti WHERE Projekti.ID = " & BusToSQL_Int(vProjectID), vConnection))

                    If vShiftHours <= 0 Then
                        vShiftHours = 8
                    End If

                    ' The default location code and description are used only for Special letters,
                    ' whose instance gets a single location.
                    Dim vDefaultLocationCode = clsBProject.GetProjectDefaultLocationCode(vProjectID, vConnection)
                    Dim vDefaultLocationDescription = clsBProject.GetProjectLocationDescription(vProjectID, vDefaultLocationCode, vConnection)
                    Dim vDate As Date = Date.UtcNow
                    vTaskListByLocationResponse = FillTaskListByLocationResponse(
                    vProjectID, vTaskDS, vDate, vShiftHours, vDefaultLocationCode, vDefaultLocationDescription, voLogWriter)

                    ' Runs after the response is built from the same dataset, so the quantities
                    ' copied into ScheduleQuantity are those the client received.
                    UpdateLockedAndCheckout(viSession, vProjectID, vDate, vTaskDS, vConnection)

                    If Not IsNothing(vTaskDS) Then

                        vTaskDS.Dispose()

                    End If

                    vTaskDS = Nothing

                    ' Runs after UpdateLockedAndCheckout has committed. If this reports an error
                    ' the method returns Nothing, while the lock and checkout already written stay
                    ' in place.
                    Call clsBProject.UpdateLocationSnapshot(viSession, vProjectID, vConnection, voSBError)
                    If voSBError.HasError Then
                        Return Nothing
                    End If
                    getScheduleTaskListByLocation = vTaskListByLocationResponse
                Else
                    voSBError.AsetaVirhe(MY_DETAILERR_INCORRECTLOCK, "Incorrect lock")
                End If
            End If
        End Using
    End Function

    ''' <summary>
    ''' In one transaction, copies each letter's LetterQuantity into ScheduleQuantity, skipping
    ''' letters whose quantity is null. It then copies each connect row's Quantity the same way and
    ''' writes the lock and the checkout. Any exception rolls all of it back and is rethrown. The
    ''' commit happens in the Finally only after the whole body has completed.
    ''' </summary>
    Private Shared Sub UpdateLockedAndCheckout(ByVal viSession As QuariRex.ciSession,
                                               ByVal vProjectID As Integer,
                                               ByVal vDate As Date,
                                               ByVal voTaskDS As dsScheduleTask,
                                               ByVal voConnection As SqlClient.SqlConnection)

        Dim vTransaction = voConnection.BeginTransaction

        Dim bSucceded As Boolean

        Try
            For Each vLetterRow As dsScheduleTask.LitterariviRow In voTaskDS.Litterarivi

                If Not vLetterRow.IsLetterQuantityNull Then UpdateLetterScheduleQuantity(vLetterRow.ID, vLetterRow.LetterQuantity, voConnection, vTransaction)

            Next

            For Each vLitteraConnectRow As dsScheduleTask.LitteraConnectRow In voTaskDS.LitteraConnect

                UpdateLetterConnectScheduleQuantity(vLitteraConnectRow.LitteraConnect_ID,
                                                    vLitteraConnectRow.Quantity, voConnection, vTransaction)
            Next

            SetPlannerLockIfNotLockedAlready(vProjectID, vDate, viSession.UserName, voConnection, vTransaction)

            UpdatePlannerCheckout(vProjectID, vDate, viSession.UserName, voConnection, vTransaction)

            bSucceded = True

        Catch ex As Exception

            bSucceded = False
            vTransaction.Rollback()
            Throw

        Finally

            If bSucceded Then

                vTransaction.Commit()

            End If

        End Try

    End Sub
    ''' <summary>
    ''' Builds and runs one UPDATE of a Litterarivi row. Capacity, duration, working consumption and
    ''' ExternalLock are always set. The dates are either derived or taken as given. Name and
    ''' description are set only when their wrappers ask to be saved. The result is whatever
    ''' SQLExecuteExc returns, which the caller treats as a success flag.
    ''' </summary>
    Private Shared Function UpdateLetterScheduleData(ByVal vLetterID As Integer,
                                                     ByVal vDescription As clsBCommon.StringForSave,
                                                     ByVal vName As clsBCommon.StringForSave,
                                                     ByVal vCapacity As Double,
                                                     ByVal vDuration As Double,
                                                     ByVal vWorkingConsumption As Double,
                                                     ByVal vExternalLock As String,
                                                     ByVal vStartDate As Date,
                                                     ByVal vEndDate As Date,
                                                     ByVal vUseMinAndMaxDates As Boolean,
                                                     ByVal voConnection As SqlClient.SqlConnection,
                                                     Optional ByVal voTransaction As SqlClient.SqlTransaction = Nothing) _
                                                     As Integer

        Dim vSqlCom As New StringBuilder

        vSqlCom.Append("UPDATE LitteraRivi SET ")
        vSqlCom.Append("Kapasiteetti = " & BusToSQL_Dbl(vCapacity))

        vSqlCom.Append(", Duration = " & BusToSQL_Dbl(vDuration))

        vSqlCom.Append(", WorkingConsumption = " & BusToSQL_Dbl(vWorkingConsumption))

        vSqlCom.Append(", ExternalLock = " & BusToSQL_S_DB(vExternalLock))


        ' Derived dates: StartDate becomes the earliest and EndDate the latest date among the
        ' LitteraConnect rows of the same library and letter code with the ComponentQuantity type.
        ' The caller must therefore update those rows first, in the same transaction. With no such
        ' row the aggregates yield NULL.
        If vUseMinAndMaxDates Then

            vSqlCom.Append(", StartDate = (SELECT MIN(LC.StartDate) FROM LitteraConnect LC WHERE LC.ProjektiLitteraNimikkeisto_ID = LitteraRivi.ProjektiLitteraNimikkeisto_ID ")
            vSqlCom.Append(" AND LC.Littera = LitteraRivi.Tunnus AND LC.ConnectType = " & RecoToBus_Short(clsBType.CostItemType.ComponentQuantity) & ") ")

            vSqlCom.Append(", EndDate = (SELECT MAX(LC.EndDate) FROM LitteraConnect LC WHERE LC.ProjektiLitteraNimikkeisto_ID = LitteraRivi.ProjektiLitteraNimikkeisto_ID ")
            vSqlCom.Append(" AND LC.Littera = LitteraRivi.Tunnus AND LC.ConnectType = " & RecoToBus_Short(clsBType.CostItemType.ComponentQuantity) & ") ")
        Else
            ' Date.MinValue is the client's "no date" marker and is written as NULL; any other
            ' date is written as given.
            If Not vStartDate.Equals(Date.MinValue) Then
                vSqlCom.Append(", StartDate = " & BusToSQL_Date(vStartDate, True, enuFormatDatabasetype.eniSQLServer))
            Else
                vSqlCom.Append(", StartDate = Null ")
            End If

            If Not vEndDate.Equals(Date.MinValue) Then
                vSqlCom.Append(", EndDate = " & BusToSQL_Date(vEndDate, True, enuFormatDatabasetype.eniSQLServer))
            Else
                vSqlCom.Append(", EndDate = Null ")
            End If

        End If

        If vName.MustSave Then

            ' Selite keeps at most its first 50 characters; Left returns shorter text unchanged.
            vSqlCom.Append(", Selite = " & BusToSQL_S_DB(Left(vName.Text, 50)))

        End If

        If vDescription.MustSave Then

            vSqlCom.Append(", Muistio = " & BusToSQL_S_DB(vDescription.Text))

        End If

        vSqlCom.Append(" WHERE ID = " & BusToSQL_Int(vLetterID))

        UpdateLetterScheduleData = SBDB.SQLExecuteExc(vSqlCom.ToString, voConnection, voTransaction)

    End Function

    ''' <summary>
    ''' Sets the start and end dates of the LitteraConnect rows for one assembly of one task at one
    ''' location. The library, letter code, ComponentQuantity type, component ID and location code
    ''' must all match. The result is that of SQLExecuteExc, and zero matching rows raise no error
    ''' here.
    ''' </summary>
    Private Shared Function UpdateLetterConnectScheduleData(ByVal vProjectLetterLibraryID As Integer,
                                                            ByVal vLetterCode As String,
                                                            ByVal vComponentID As Integer,
                                                            ByVal vBuildingElementID As Integer?,
                                                            ByVal vSpaceID As Integer?,
                                                            ByVal vLocationCode As String,
                                                            ByVal vStartDate As Date,
                                                            ByVal vEndDate As Date,
                                                            ByVal voConnection As SqlClient.SqlConnection,
                                                            Optional ByVal voTransaction As SqlClient.SqlTransaction = Nothing) _
                                                            As Integer

        Dim vSqlCom As New StringBuilder

        vSqlCom.Append("UPDATE LitteraConnect SET ")
        vSqlCom.Append("StartDate = " & BusToSQL_Date(vStartDate, True, enuFormatDatabasetype.eniSQLServer))
        vSqlCom.Append(", EndDate = " & BusToSQL_Date(vEndDate, True, enuFormatDatabasetype.eniSQLServer))

        vSqlCom.Append(" WHERE ProjektiLitteraNimikkeisto_ID = " & BusToSQL_Int(vProjectLetterLibraryID))
        vSqlCom.Append(" AND Littera = " & BusToSQL_S_DB(vLetterCode))
        vSqlCom.Append(" AND ConnectType = " & RecoToBus_Short(clsBType.CostItemType.ComponentQuantity))

        vSqlCom.Append(" AND Maararivi_ID = " & BusToSQL_Int(vComponentID))

        vSqlCom.Append(" AND Sijainti_Tunnus = " & BusToSQL_S_DB(vLocationCode))

        ' A building element of null or 0 matches only rows whose Rakenne_ID is null or 0. These
        ' are the same rows for which CreateTaskAssemblyTemplate sends no ParentAssemblyID.
        If vBuildingElementID.HasValue AndAlso vBuildingElementID.Value <> 0 Then

            vSqlCom.Append(" AND Rakenne_ID = " & BusToSQL_Int(vBuildingElementID.Value))

        Else

            vSqlCom.Append(" AND COALESCE(Rakenne_ID, 0) = 0")

        End If

        ' The same rule applies to spaces: a null or zero ID matches rows with a null or zero
        ' Tila_ID, the rows that were sent without a ParentSpaceID.
        If vSpaceID.HasValue AndAlso vSpaceID.Value <> 0 Then

            vSqlCom.Append(" AND Tila_ID = " & BusToSQL_Int(vSpaceID.Value))

        Else

            vSqlCom.Append(" AND COALESCE(Tila_ID, 0) = 0 ")

        End If

        UpdateLetterConnectScheduleData = SBDB.SQLExecuteExc(vSqlCom.ToString, voConnection, voTransaction)

    End Function

    ''' <summary>
    ''' Stamps PlannerDataDate on the letter library. The save calls it only after all task updates
    ''' went through without a recorded error.
    ''' </summary>
    Private Shared Function UpdateProjectLetterLibraryPlannerDataDate(ByVal vProjectLetterLibraryID As Integer,
                                                                      ByVal vPlannerDataDate As Date,
                                                                      ByVal voConnection As SqlClient.SqlConnection,
                                                                      Optional ByVal voTransaction As SqlClient.SqlTransaction = Nothing) _
                                                                      As Integer

        Dim vSqlCom As New StringBuilder

        vSqlCom.Append("UPDATE ProjektiLitteraNimikkeisto SET ")
        vSqlCom.Append("PlannerDataDate = " & BusToSQL_Date(vPlannerDataDate, True, enuFormatDatabasetype.eniSQLServer))

        vSqlCom.Append(" WHERE ProjektiLitteraNimikkeisto_ID = " & BusToSQL_Int(vProjectLetterLibraryID))

        UpdateProjectLetterLibraryPlannerDataDate = SBDB.SQLExecuteExc(vSqlCom.ToString, voConnection, voTransaction)

    End Function

    ''' <summary>
    ''' Copies a letter's quantity into ScheduleQuantity; used at checkout to keep the quantity the
    ''' planner was given.
    ''' </summary>
    Private Shared Function UpdateLetterScheduleQuantity(ByVal vLetterID As Integer,
                                                         ByVal vQuantity As Double,
                                                         ByVal voConnection As SqlClient.SqlConnection,
                                                         Optional ByVal voTransaction As SqlClient.SqlTransaction = Nothing) _
                                                         As Integer

        Dim vSqlCom As New StringBuilder

        vSqlCom.Append("UPDATE LitteraRivi SET ")
        vSqlCom.Append("ScheduleQuantity = " & BusToSQL_Dbl(vQuantity))

        vSqlCom.Append(" WHERE ID = " & BusToSQL_Int(vLetterID))

        UpdateLetterScheduleQuantity = SBDB.SQLExecuteExc(vSqlCom.ToString, voConnection, voTransaction)

    End Function

    ''' <summary>
    ''' The same copy for one LitteraConnect row, addressed by its GUID key.
    ''' </summary>
    Private Shared Function UpdateLetterConnectScheduleQuantity(ByVal vLetterConnectID As Guid,
                                                                ByVal vQuantity As Double,
                                                                ByVal voConnection As SqlClient.SqlConnection,
                                                                Optional ByVal voTransaction As SqlClient.SqlTransaction = Nothing) _
                                                                As Integer

        Dim vSqlCom As New StringBuilder

        vSqlCom.Append("UPDATE LitteraConnect SET ")
        vSqlCom.Append("ScheduleQuantity = " & BusToSQL_Dbl(vQuantity))
        vSqlCom.Append(" WHERE LitteraConnect_ID = " & BusToSQL_Guid(vLetterConnectID))

        UpdateLetterConnectScheduleQuantity = SBDB.SQLExecuteExc(vSqlCom.ToString, voConnection, voTransaction)

    End Function
    ''' <summary>
    ''' Assembles the location response: one composite per letter that is neither a header nor a
    ''' capacity-only letter, each holding its template and an instance with locations and
    ''' assemblies. The cost currency comes from this project's Projekti row and is Nothing when the
    ''' table has no such row. vCheckoutDate becomes the list's CheckoutDate, which the client must
    ''' echo when saving.
    ''' </summary>
    Private Shared Function FillTaskListByLocationResponse(ByVal projectID As Integer, ByVal voTaskDS As dsScheduleTask, ByVal vCheckoutDate As Date, ByVal vShiftHours As Double, ByVal vDefaultLocationCode As String, ByVal vDefaultLocationDescription As String,
                                                           ByVal voLogWriter As clsBWriteLog) _
                                                           As TCMXMLResponse.TaskListByLocationResponse

        FillTaskListByLocationResponse = New TCMXMLResponse.TaskListByLocationResponse
        Dim vTaskComposites As List(Of TCMXMLResponse.TaskComposite) = New List(Of TCMXMLResponse.TaskComposite)
        Dim vTaskCompositeList = New TCMXMLResponse.TaskCompositeList
        Dim costCurrency = (From P As dsScheduleTask.ProjektiRow In voTaskDS.Projekti Where P.ID = projectID Select P.LaskentaValuutta).FirstOrDefault()

        For Each vLetterRow As dsScheduleTask.LitterariviRow In voTaskDS.Litterarivi

            If Not IsHeaderLetter(vLetterRow, voTaskDS) AndAlso Not IsOnlyCapacityLetter(vLetterRow, voTaskDS) Then

                Dim vWorkingGroupHoursTotal As Double
                ' CreateTaskTemplate returns, through vWorkingGroupHoursTotal, the summed hours
                ' per quantity of the letter's working groups. CreateTaskInstance multiplies that
                ' total by the letter quantity.
                Dim vTaskTemplate = CreateTaskTemplate(vLetterRow, vShiftHours, voTaskDS.LitteraWorkingGroup, vWorkingGroupHoursTotal)
                Dim vTaskInstance = CreateTaskInstance(
                vLetterRow, costCurrency, vShiftHours, voTaskDS, vWorkingGroupHoursTotal, vTaskTemplate, vDefaultLocationCode, vDefaultLocationDescription)

                Dim vTaskComposite = New TCMXMLResponse.TaskComposite
                vTaskComposite.TaskTemplate = vTaskTemplate
                vTaskComposite.TaskInstance = vTaskInstance
                vTaskComposites.Add(vTaskComposite)

            End If

        Next
        vTaskCompositeList.CheckoutDate = vCheckoutDate
        vTaskCompositeList.TaskComposites = vTaskComposites.ToArray
        FillTaskListByLocationResponse.TaskCompositeList = vTaskCompositeList

    End Function

    ''' <summary>
    ''' A header letter has zero capacity, zero duration, a null or zero Maara, and no
    ''' LitteraConnect row with its code; such letters are left out of the location list. AndAlso
    ''' binds tighter than OrElse, so the Maara test reads "null, or not null and zero".
    ''' </summary>
    Private Shared Function IsHeaderLetter(ByVal voLittera As dsScheduleTask.LitterariviRow,
                                           ByVal voTaskDS As dsScheduleTask) As Boolean
        IsHeaderLetter = False

        If voLittera.Kapasiteetti = 0 Then
            If voLittera.Duration = 0 Then
                If voLittera.IsMaaraNull OrElse Not voLittera.IsMaaraNull AndAlso voLittera.Maara = 0 Then
                    ' Compute counts over all rows of the LitteraConnect table, not over its
                    ' DefaultView, so the row filter left by FillTaskLocationList does not affect
                    ' this count.
                    If RecoToBus_Int(voTaskDS.LitteraConnect.Compute("COUNT(Littera)", "Littera = " & BusToSQL_S_DataTable(voLittera.Tunnus))) = 0 Then
                        Return True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' The same test as IsHeaderLetter, except that capacity is non-zero. Together the two exclude
    ''' every letter with zero duration, a null or zero Maara and no connect rows, whatever its
    ''' capacity.
    ''' </summary>
    Private Shared Function IsOnlyCapacityLetter(ByVal voLittera As dsScheduleTask.LitterariviRow,
                                           ByVal voTaskDS As dsScheduleTask) As Boolean
        IsOnlyCapacityLetter = False
        If voLittera.Kapasiteetti <> 0 Then
            If voLittera.Duration = 0 Then
                If voLittera.IsMaaraNull OrElse Not voLittera.IsMaaraNull AndAlso voLittera.Maara = 0 Then
                    If RecoToBus_Int(voTaskDS.LitteraConnect.Compute("COUNT(Littera)", "Littera = " & BusToSQL_S_DataTable(voLittera.Tunnus))) = 0 Then
                        Return True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the instance for one letter. Normal letters, which have LitteraConnect rows, get one
    ''' location per location code; their resource hours are the hours-per-quantity total times
    ''' LetterQuantity, e.g. 2 × 60 = 120. Special letters get a single default location whose
    ''' resource hours come from the working groups' own durations. In both cases the instance
    ''' duration is the sum of its location durations.
    ''' </summary>
    Private Shared Function CreateTaskInstance(ByVal voLittera As dsScheduleTask.LitterariviRow, ByVal costCurrency As String, ByVal vShiftHours As Double,
                                               ByVal voTaskDS As dsScheduleTask,
                                               ByVal vWorkingGroupHoursTotal As Double, ByVal voTaskTemplate As TCMXMLResponse.TaskTemplate, vDefaultLocationCode As String, vDefaultLocationDescription As String) _
                                               As TCMXMLResponse.TaskInstance

        CreateTaskInstance = New TCMXMLResponse.TaskInstance

        CreateTaskInstance.TemplateID = voLittera.ID.ToString
        CreateTaskInstance.TaskType = TCMXMLResponse.TaskTypeEnum.SCHEDULING.ToString


        If Not voLittera.IsStartDateNull Then

            CreateTaskInstance.StartDate = voLittera.StartDate

        End If

        If Not voLittera.IsEndDateNull Then

            CreateTaskInstance.EndDate = voLittera.EndDate

        End If


        Dim vLetterType = ReturnScheduleLetterType(voLittera, voTaskDS.LitteraConnect)

        If vLetterType = LetterType.Normal Then

            CreateTaskInstance.ResourceHours = vWorkingGroupHoursTotal * If(voLittera.IsLetterQuantityNull, 0.0, voLittera.LetterQuantity)
            CreateTaskInstance.TaskLocations = FillTaskLocationList(voLittera, voTaskDS, costCurrency, vShiftHours, voTaskTemplate)

        Else    'Kumpikin tapaus tarvitaan oletuspaikka (Ja spesiaalin tapauksessa sitä ei lypsetä pois kuten vuokaavioissa sanotaan)

            Dim vTotalResourceHours As Double
            Dim vTaskLocation = CreateDefaultTaskLocation(
                voLittera, vShiftHours, voTaskDS, voTaskTemplate, vLetterType, vDefaultLocationCode, vDefaultLocationDescription,
                vTotalResourceHours)

            Dim vTaskLocations As List(Of TCMXMLResponse.TaskLocation) = New List(Of TCMXMLResponse.TaskLocation)
            vTaskLocations.Add(vTaskLocation)
            CreateTaskInstance.TaskLocations = vTaskLocations.ToArray
            CreateTaskInstance.ResourceHours = vTotalResourceHours

        End If
        ' Locations of 12 and 4 hours give a duration of 16; with no locations the duration stays
        ' 0.
        Dim vDuration As Double
        For Each vTaskLocation In CreateTaskInstance.TaskLocations
            vDuration += vTaskLocation.Duration
        Next
        CreateTaskInstance.Duration = vDuration

    End Function

    ''' <summary>
    ''' Builds the single location of a Special letter at the project's default location. Its
    ''' duration is the letter's Duration in shifts times ShiftHours, e.g. 2 × 8 = 16 hours, and its
    ''' quantity is Maara, or 0 when null. Each resource's hours are added to vTotalResourceHours,
    ''' which the caller starts at 0.
    ''' </summary>
    Private Shared Function CreateDefaultTaskLocation(ByVal voLittera As dsScheduleTask.LitterariviRow,
                                                      ByVal vShiftHours As Double,
                                                      ByVal voTaskDS As dsScheduleTask,
                                                      ByVal voTaskTemplate As TCMXMLResponse.TaskTemplate,
                                                      ByVal vLetterType As LetterType,
                                                      ByVal vDefaultLocationCode As String, vDefaultLocationDescription As String,
                                                      ByRef vTotalResourceHours As Double) _
          As TCMXMLResponse.TaskLocation

        Dim vTaskLocation = New TCMXMLResponse.TaskLocation

        Dim vLocationQuantity As Double
        Dim vDuration As Double = 0
        vDuration = voLittera.Duration * vShiftHours
        vLocationQuantity = If(voLittera.IsMaaraNull, 0.0, voLittera.Maara)
        vTaskLocation.Code = vDefaultLocationCode
        vTaskLocation.Description = vDefaultLocationDescription
        vTaskLocation.Quantity = CreateQuantity(voLittera.Yksikko, vLocationQuantity)
        vTaskLocation.Duration = vDuration
        Dim vOutputResourceHoursList As List(Of TCMXMLResponse.ResourceHours) = New List(Of TCMXMLResponse.ResourceHours)

        For Each vDefaultResource In voTaskTemplate.DefaultResources

            ' Default resource IDs are LitteraWorkingGroup_ID GUIDs written as text by
            ' FillTaskResourceList from this same table, so the lookup finds the row the template
            ' was built from.
            Dim vLWGRID As Guid = New Guid(vDefaultResource.ID)
            Dim vLWGRow As dsScheduleTask.LitteraWorkingGroupRow = voTaskDS.LitteraWorkingGroup.FindByLitteraWorkingGroup_ID(vLWGRID)
            ' Hours for one working group are its own Duration in shifts × ShiftHours × Amount ×
            ' participation share. For example, 2 × 8 × 3 × (50 / 100) = 24.
            Dim vResourceCount As Double = vLWGRow.Duration * vShiftHours * vLWGRow.Amount * (vLWGRow.ParticipantPercent / 100)
            vTotalResourceHours += vResourceCount
            Dim vOutputResources = New TCMXMLResponse.ResourceHours
            vOutputResources.ID = vDefaultResource.ID
            vOutputResources.Hours = vResourceCount
            vOutputResourceHoursList.Add(vOutputResources)

        Next

        vTaskLocation.DefaultResourceHours = vOutputResourceHoursList.ToArray

        Return vTaskLocation

    End Function

    ''' <summary>
    ''' Wraps a value and a unit code into a Quantity. Name and UnitType are not known here and are
    ''' sent as "UNKNOWN".
    ''' </summary>
    Private Shared Function CreateQuantity(ByVal vUnit As String,
                                           ByVal vQuantity As Double) _
                                           As TCMXMLResponse.Quantity


        Dim vQuantityItem As New TCMXMLResponse.Quantity
        vQuantityItem.Name = "UNKNOWN"
        vQuantityItem.UnitType = "UNKNOWN"
        vQuantityItem.UnitCode = vUnit
        vQuantityItem.Value = vQuantity

        Return vQuantityItem

    End Function

    ''' <summary>
    ''' Maps a letter row to a template. Code, name, memo and unit come from the row, the duration
    ''' unit is hours, capacity is given per hour, and the letter's working groups become the
    ''' default resources. Kapasiteetti is per shift, so 20 with 8 shift hours gives a
    ''' QuantityPerDuration of 2.5. vWorkingGroupHoursTotal is reset, then filled with the summed
    ''' hours per quantity. ModifiedDate is taken from CreateTime.
    ''' </summary>
    Private Shared Function CreateTaskTemplate(ByVal voLittera As dsScheduleTask.LitterariviRow,
                                               ByVal vShiftHours As Double,
                                               ByVal voLitteraWorkingGroupDT As dsScheduleTask.LitteraWorkingGroupDataTable,
                                               ByRef vWorkingGroupHoursTotal As Double) _
                                               As TCMXMLResponse.TaskTemplate

        Dim vTaskTemplate = New TCMXMLResponse.TaskTemplate

        vTaskTemplate.ID = voLittera.ID.ToString
        vTaskTemplate.TaskType = TCMXMLResponse.TaskTypeEnum.SCHEDULING.ToString

        Dim vIdentification As New TCMXMLResponse.TaskIdentification

        vIdentification.Code = voLittera.Tunnus
        vIdentification.Name = voLittera.Selite

        vTaskTemplate.Identification = vIdentification
        vTaskTemplate.Description = voLittera.Muistio

        Dim vQuantityTemplate As New TCMXMLResponse.QuantityTemplate
        vQuantityTemplate.UnitCode = voLittera.Yksikko
        vQuantityTemplate.UnitType = "UNKNOWN"
        vTaskTemplate.QuantityTemplate = vQuantityTemplate

        Dim vDurationTemplate As New TCMXMLResponse.DurationTemplate

        vDurationTemplate.UnitType = TCMXMLResponse.UnitTypeEnum.TIMEDURATIONMEASURE.ToString
        vDurationTemplate.UnitCode = TCMXMLResponse.TimeUnitEnum.h.ToString
        vDurationTemplate.Name = "HOUR"
        vTaskTemplate.DurationTemplate = vDurationTemplate
        vTaskTemplate.QuantityPerDuration = (voLittera.Kapasiteetti / vShiftHours)
        vWorkingGroupHoursTotal = 0
        vTaskTemplate.DefaultResources = FillTaskResourceList(voLittera, voLitteraWorkingGroupDT, vWorkingGroupHoursTotal)
        vTaskTemplate.ModifiedDate = voLittera.CreateTime
        Return vTaskTemplate

    End Function

    ''' <summary>
    ''' Lists the working groups of one letter as resources and adds each group's WorkingConsumption
    ''' to vResourceHoursTotal. Filtering goes through the table's shared DefaultView, so the
    ''' RowFilter stays set after the call, and each caller sets its own filter before reading the
    ''' view. Availability is ParticipantPercent rounded by CInt, which rounds halves to even: 62.5
    ''' becomes 62.
    ''' </summary>
    Private Shared Function FillTaskResourceList(voLitteraRow As dsScheduleTask.LitterariviRow, ByVal voLitteraWorkingGroupDT As dsScheduleTask.LitteraWorkingGroupDataTable,
                                                 ByRef vResourceHoursTotal As Double) _
                                                       As TCMXMLResponse.Resource()

        Dim vResources = New List(Of TCMXMLResponse.Resource)
        voLitteraWorkingGroupDT.DefaultView.RowFilter = "LitteraRivi_ID = " & BusToSQL_Int(voLitteraRow.ID)

        For Each vRowView As DataRowView In voLitteraWorkingGroupDT.DefaultView

            Dim vGWG = CType(vRowView.Row, dsScheduleTask.LitteraWorkingGroupRow)
            Dim vRes = New TCMXMLResponse.Resource
            vRes.ID = vGWG.LitteraWorkingGroup_ID.ToString
            vRes.Code = vGWG.Code
            vRes.Count = vGWG.Amount
            vRes.Availability = CInt(vGWG.ParticipantPercent)
            vRes.HoursPerQuantity = vGWG.WorkingConsumption
            vResourceHoursTotal += vRes.HoursPerQuantity

            vResources.Add(vRes)

        Next

        FillTaskResourceList = vResources.ToArray()

    End Function

    ''' <summary>
    ''' A letter is Normal when at least one LitteraConnect row carries its code, and Special
    ''' otherwise. The result therefore depends on LitteraConnect having been filled.
    ''' </summary>
    Private Shared Function ReturnScheduleLetterType(ByVal voLittera As dsScheduleTask.LitterariviRow,
                                                     ByVal voLitteraConnectDT As dsScheduleTask.LitteraConnectDataTable) _
                                                     As LetterType

        ReturnScheduleLetterType = LetterType.Normal

        Dim vFilter As String = "Littera = " & BusToSQL_S_DataTable(voLittera.Tunnus)

        If RecoToBus_Int(voLitteraConnectDT.Compute("COUNT(Littera)", vFilter)) <> 0 Then

            ReturnScheduleLetterType = LetterType.Normal

        Else

            ReturnScheduleLetterType = LetterType.Special

        End If

    End Function

    ''' <summary>
    ''' Maps one LitteraConnect row to an assembly template. It carries the component ID,
    ''' calculation and identification, an optional user group, an optional parent building element
    ''' and space, and labour and cost templates that share the row's unit. Hours per unit become a
    ''' quantity-per-hour rate.
    ''' </summary>
    Private Shared Function CreateTaskAssemblyTemplate(ByVal voLCRow As dsScheduleTask.LitteraConnectRow, ByVal costCurrency As String) _
                                                       As TCMXMLResponse.TaskAssemblyTemplate

        Dim vTaskAssemblyTemplate = New TCMXMLResponse.TaskAssemblyTemplate

        vTaskAssemblyTemplate.ID = voLCRow.Maararivi_ID.ToString

        Dim vCalculation = New TCMXMLResponse.Calculation
        vCalculation.ID = voLCRow.Alakohde_ID
        vCalculation.Code = voLCRow.AKTunnus
        vCalculation.Name = voLCRow.AKNimi

        vTaskAssemblyTemplate.Calculation = vCalculation

        vTaskAssemblyTemplate.AssemblyType = TCMXMLResponse.AssemblyTypeEnum.COMPONENT.ToString

        Dim vAssemblyIdentification = New TCMXMLResponse.AssemblyIdentification
        vAssemblyIdentification.Code = voLCRow.Koodi
        vAssemblyIdentification.CodeDescription = voLCRow.MaarariviSelite
        vAssemblyIdentification.ClassCode = voLCRow.Osakoodi

        ' A MaarariviRyhma that is non-blank after YLEFormatS and trimming becomes the single
        ' "UserDefined" group; otherwise an empty array, not Nothing, is sent.
        If Not voLCRow.IsMaarariviRyhmaNull AndAlso Len(Trim(SBWebYle.YLEFormatS(voLCRow.MaarariviRyhma))) > 0 Then
            Dim vGroups(0) As TCMXMLResponse.Group
            vGroups(0) = New TCMXMLResponse.Group
            vGroups(0).Category = "UserDefined"
            vGroups(0).Code = voLCRow.MaarariviRyhma
            vTaskAssemblyTemplate.Groups = vGroups
        Else
            ' An upper bound of -1 declares a zero-length array.
            Dim vGroups(-1) As TCMXMLResponse.Group
            vTaskAssemblyTemplate.Groups = vGroups
        End If

        vTaskAssemblyTemplate.Identification = vAssemblyIdentification

        ' Zero is treated like null, so no parent assembly is sent.
        ' UpdateLetterConnectScheduleData matches such rows back with COALESCE(Rakenne_ID, 0) = 0.
        If Not voLCRow.IsRakenne_IDNull AndAlso voLCRow.Rakenne_ID <> 0 Then

            vTaskAssemblyTemplate.ParentAssemblyID = voLCRow.Rakenne_ID.ToString

            Dim vParentAssemblyIdentification = New TCMXMLResponse.AssemblyIdentification

            vParentAssemblyIdentification.Code = voLCRow.RTKoodi
            vParentAssemblyIdentification.CodeDescription = voLCRow.RTSelite
            vParentAssemblyIdentification.ClassCode = voLCRow.RakenneLuokka
            vTaskAssemblyTemplate.ParentAssemblyIdentification = vParentAssemblyIdentification

        End If

        If Not voLCRow.IsTila_IDNull AndAlso voLCRow.Tila_ID <> 0 Then

            vTaskAssemblyTemplate.ParentSpaceID = voLCRow.Tila_ID.ToString

            Dim vParentSpaceIdentification = New TCMXMLResponse.SpaceIdentification

            vParentSpaceIdentification.Code = voLCRow.TilaTunnus
            vParentSpaceIdentification.Name = voLCRow.TilaSelite
            vParentSpaceIdentification.Group = voLCRow.Huoneisto
            vTaskAssemblyTemplate.ParentSpaceIdentification = vParentSpaceIdentification

        End If

        ' Summa marks the rows that count toward the location quantity; CreateTaskLocation sums
        ' only rows with Summa <> 0.
        vTaskAssemblyTemplate.PartOfTaskQuantity = RecoToBus_TF(voLCRow.Summa)

        Dim vHours As Double = voLCRow.Quantity * voLCRow.HoursPerUnit
        Dim vQuantityPerDuration As Double

        ' The rate is Quantity / (Quantity × HoursPerUnit), which is 1 / HoursPerUnit when both
        ' are non-zero. For example, 40 units at 0.25 h give 10 hours and a rate of 4. A zero
        ' quantity or zero hours per unit gives 0 instead of a division by zero.
        If vHours <> 0 Then

            vQuantityPerDuration = voLCRow.Quantity / vHours

        Else

            vQuantityPerDuration = 0

        End If

        vTaskAssemblyTemplate.QuantityPerDuration = vQuantityPerDuration

        Dim vQuantityTemplate As New TCMXMLResponse.QuantityTemplate
        vQuantityTemplate.UnitType = "UNKNOWN"
        vQuantityTemplate.UnitCode = voLCRow.Unit

        vTaskAssemblyTemplate.QuantityTemplate = vQuantityTemplate

        Dim vLaborTemplate As New TCMXMLResponse.LaborTemplate

        vLaborTemplate.TimePerUnit = voLCRow.HoursPerUnit
        vLaborTemplate.TimeUnit = TCMXMLResponse.TimeUnitEnum.h.ToString
        vLaborTemplate.UnitCode = voLCRow.Unit
        vLaborTemplate.UnitType = "UNKNOWN"

        vTaskAssemblyTemplate.LaborTemplate = vLaborTemplate

        Dim vSimpleCostTemplate As New TCMXMLResponse.SimpleCostTemplate

        vSimpleCostTemplate.CostPerUnit = voLCRow.CostPerUnit
        vSimpleCostTemplate.CostCurrency = costCurrency
        vSimpleCostTemplate.UnitCode = voLCRow.Unit
        vSimpleCostTemplate.UnitType = "UNKNOWN"

        vTaskAssemblyTemplate.SimpleCostTemplate = vSimpleCostTemplate

        Return vTaskAssemblyTemplate

    End Function

    ''' <summary>
    ''' Links the instance to its template through the component ID and carries the row's quantity
    ''' and unit. Null dates leave the instance dates at their defaults.
    ''' </summary>
    Private Shared Function CreateTaskAssemblyInstance(ByVal voLCRow As dsScheduleTask.LitteraConnectRow,
                                                 ByVal voTaskAssemblyTemplate As TCMXMLResponse.TaskAssemblyTemplate) _
                                                 As TCMXMLResponse.TaskAssemblyInstance

        Dim vTaskAssemblyInstance = New TCMXMLResponse.TaskAssemblyInstance

        vTaskAssemblyInstance.AssemblyType = TCMXMLResponse.AssemblyTypeEnum.COMPONENT.ToString
        vTaskAssemblyInstance.TemplateID = voTaskAssemblyTemplate.ID
        vTaskAssemblyInstance.Quantity = CreateQuantity(voLCRow.Unit, voLCRow.Quantity)

        If Not voLCRow.IsStartDateNull Then

            vTaskAssemblyInstance.StartDate = voLCRow.StartDate

        End If

        If Not voLCRow.IsEndDateNull Then

            vTaskAssemblyInstance.EndDate = voLCRow.EndDate

        End If

        Return vTaskAssemblyInstance

    End Function

    ''' <summary>
    ''' Creates a location for one letter from the first connect row of that location. The location
    ''' quantity is the sum of Quantity over all connect rows of the letter and location with a
    ''' non-zero Summa, in the letter's unit. The duration in hours is that quantity divided by the
    ''' template's per-hour rate, e.g. 30 / 2.5 = 12, or 0 when the rate is 0. Each default resource
    ''' gets quantity × its HoursPerQuantity, e.g. 30 × 1.5 = 45.
    ''' </summary>
    Private Shared Function CreateTaskLocation(ByVal voLittera As dsScheduleTask.LitterariviRow,
                                               ByVal voTaskDS As dsScheduleTask,
                                               ByVal voTaskTemplate As TCMXMLResponse.TaskTemplate,
                                               ByVal voLCRow As dsScheduleTask.LitteraConnectRow) _
                                               As TCMXMLResponse.TaskLocation

        Dim vTaskLocation = New TCMXMLResponse.TaskLocation

        vTaskLocation.Code = voLCRow.Sijainti_Tunnus
        vTaskLocation.Description = voLCRow.SijaintiSelite
        Dim vQuantity As New TCMXMLResponse.Quantity

        ' Compute ignores the DefaultView filter and sort set by FillTaskLocationList and applies
        ' only this filter.
        Dim vFilter As String = "Littera = " & BusToSQL_S_DataTable(voLittera.Tunnus) & _
                                " AND Sijainti_Tunnus = " & BusToSQL_S_DataTable(voLCRow.Sijainti_Tunnus) & " AND Summa <> 0"

        Dim vQuantityValue As Double = RecoToBus_Dbl(voTaskDS.LitteraConnect.Compute("SUM(Quantity)", vFilter))

        vQuantity.UnitCode = voLittera.Yksikko
        vQuantity.UnitType = "UNKNOWN"
        vQuantity.Value = vQuantityValue
        vTaskLocation.Quantity = vQuantity

        Dim vDurationValue As Double = 0

        If voTaskTemplate.QuantityPerDuration <> 0 Then

            vDurationValue = vTaskLocation.Quantity.Value / voTaskTemplate.QuantityPerDuration

        End If

        vTaskLocation.Duration = vDurationValue

        Dim vOutputResourceHoursList As List(Of TCMXMLResponse.ResourceHours) = New List(Of TCMXMLResponse.ResourceHours)

        For Each vDefaultResource In voTaskTemplate.DefaultResources

            Dim vResourceCount As Double = vTaskLocation.Quantity.Value * vDefaultResource.HoursPerQuantity
            Dim vOutputResources = New TCMXMLResponse.ResourceHours
            vOutputResources.ID = vDefaultResource.ID
            vOutputResources.Hours = vResourceCount
            vOutputResourceHoursList.Add(vOutputResources)

        Next

        vTaskLocation.DefaultResourceHours = vOutputResourceHoursList.ToArray

        Return vTaskLocation

    End Function

    ''' <summary>
    ''' Groups the letter's connect rows by location code. Rows are filtered by letter code and
    ''' sorted by Sijainti_Tunnus, and a new location starts whenever the code differs from the
    ''' previous row's, ignoring case. Each row becomes one assembly composite of the current
    ''' location. A location is added to the result when the next one starts, and the last one after
    ''' the loop.
    ''' </summary>
    Private Shared Function FillTaskLocationList(ByVal voLitteraRow As dsScheduleTask.LitterariviRow, ByVal voTaskDS As dsScheduleTask, ByVal costCurrency As String, ByVal vShiftHours As Double, voTaskTemplate As TCMXMLResponse.TaskTemplate) _
                                                 As TCMXMLResponse.TaskLocation()

        Dim vTaskLocations = New List(Of TCMXMLResponse.TaskLocation)
        Dim vLastLocationCode As String = ""
        Dim vTaskLocation As TCMXMLResponse.TaskLocation = Nothing
        Dim vTaskAssemblyComposites As List(Of TCMXMLResponse.TaskAssemblyComposite) = Nothing

        ' Filter and sort are set on the table's shared DefaultView. They stay in place after
        ' return and are replaced by the next letter's call.
        voTaskDS.LitteraConnect.DefaultView.RowFilter = "Littera = " & BusToSQL_S_DataTable(voLitteraRow.Tunnus)
        voTaskDS.LitteraConnect.DefaultView.Sort = "Sijainti_Tunnus ASC"

        For Each vRowView As DataRowView In voTaskDS.LitteraConnect.DefaultView

            Dim vLC = CType(vRowView.Row, dsScheduleTask.LitteraConnectRow)

            ' Change detection ignores case, so consecutive rows coded "A1" and "a1" share one
            ' location.
            If LCase(vLastLocationCode) <> LCase(vLC.Sijainti_Tunnus) Then

                If Not IsNothing(vTaskLocation) Then

                    vTaskLocation.TaskAssemblyComposites = vTaskAssemblyComposites.ToArray
                    vTaskLocations.Add(vTaskLocation)

                End If

                vTaskLocation = CreateTaskLocation(voLitteraRow, voTaskDS, voTaskTemplate, vLC)
                vTaskAssemblyComposites = New List(Of TCMXMLResponse.TaskAssemblyComposite)

            End If

            Dim vTaskAssemblyTemplate = CreateTaskAssemblyTemplate(vLC, costCurrency)
            Dim vTaskAssemblyInstance = CreateTaskAssemblyInstance(vLC, vTaskAssemblyTemplate)

            Dim vTaskAssemblyComposite = New TCMXMLResponse.TaskAssemblyComposite
            vTaskAssemblyComposite.TaskAssemblyTemplate = vTaskAssemblyTemplate
            vTaskAssemblyComposite.TaskAssemblyInstance = vTaskAssemblyInstance
            vTaskAssemblyComposites.Add(vTaskAssemblyComposite)
            vLastLocationCode = vLC.Sijainti_Tunnus

        Next

        ' Closes the last open location. With no connect rows, vTaskLocation is still Nothing and
        ' an empty array is returned.
        If Not IsNothing(vTaskLocation) Then

            vTaskLocation.TaskAssemblyComposites = vTaskAssemblyComposites.ToArray
            vTaskLocations.Add(vTaskLocation)

        End If

        Return vTaskLocations.ToArray()

    End Function

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Gate for every public entry point except the lock list and lock clearing. Only SCHEDULING is
    ''' accepted, and only for projects whose enuAKPROJPublishedToPlanner flag is set. On failure it
    ''' records MY_DETAILERR_INVALIDPROJECT or MY_DETAILERR_INVALIDTASKTYPE and returns the
    ''' function's default, False.
    ''' </summary>
    Private Shared Function CheckData(ByVal vProjectID As Integer,
                                      ByVal vTaskType As TCMXMLResponse.TaskTypeEnum,
                                      ByVal voConnection As SqlClient.SqlConnection,
                                      ByVal voLogWriter As clsBWriteLog,
                                      ByRef voSBError As QuariRex.SBWebErr) _
                                      As Boolean

        Select Case vTaskType

            Case TCMXMLResponse.TaskTypeEnum.SCHEDULING

                If clsBCustomerSettings.GetCustomerFieldBooleanValue(vProjectID, "enuAKPROJPublishedToPlanner", voConnection) Then

                    Return True

                Else

                    voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID")

                End If

            Case Else

                voSBError.AsetaVirhe(MY_DETAILERR_INVALIDTASKTYPE, "Invalid task type")

        End Select

    End Function

#End Region

#Region "Private types"

    ''' <summary>
    ''' Classifies a letter for the location response: Normal letters have LitteraConnect rows,
    ''' while Special ones have none and get a single default location.
    ''' </summary>
    Private Enum LetterType As Short

        Normal = 0
        Special = 1

    End Enum

#End Region

End Class
