' Connects a web application bus to a licensed set of reader, writer and extension add-ons and
' uses them to export project data to a temporary file. When the engine is built, it reads the SQL
' Server name and database through TCMLicense and looks up the license holder and key stored for
' that pair. It keeps that License only if it passes the tamper and validity checks. The Addons
' property then loads add-ons once and drops those that are disabled or cannot be activated with
' that license. WriteToFile sets up the shared ServerReader from a file writer's active parts,
' builds the project model, and drives the writer through connect, generate, write and disconnect.
Imports Altalin.Enumerations
Imports Altalin.Interfaces
Imports Altalin.Models
Imports Altalin.Models.Project
Imports Altalin.Models.Connection
Imports Altalin.Configuration
Imports Altalin.License
Imports Altalin.Utilities
Imports talnotec.Common.Bus
Imports Altalin.Models.Rows
Imports System.Text
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Bus.Misc.CommonType
Imports Altalin.Models.FileFormats.V10
Imports System.Web
Imports Talnotec.AppFramework
Imports System.Data.SqlClient
Imports talnotec.db

Public Class TCMEngine

    Private _QBWebAppBus As QBWebAppBus

    ''' <summary>
    ''' Cached add-on set, filled on the first Addons read that has a license and kept for the life
    ''' of this engine.
    ''' </summary>
    Private _Addons As Addons
    Private _License As License
    Private _ServerReader As ServerReader
    ''' <summary>
    ''' Passed with the license holder and key into the License constructor in InitializeTCMEngine.
    ''' </summary>
    Private Const WEBAPPKEY As String = "ES"
    Private Const WEBAPPVALUE As String = "Altalin Express Server"
    ''' <summary>
    ''' Source name for every entry this class writes to the event log.
    ''' </summary>
    Private Const APPLICATION_DISPLAYNAME As String = "Selranix Production Integration"
    ''' <summary>
    ''' Backing field for UseProjectReader; WriteToFile overwrites it on each call from the writer's
    ''' IsProjectModelWriter.
    ''' </summary>
    Private bUseProjectReader As Boolean
    ''' <summary>
    ''' License resolution runs inside the constructor, so creating an engine opens a database
    ''' connection through the bus's DataDB, which must be an SBAppDataDB for the cast in
    ''' InitializeTCMEngine to succeed.
    ''' </summary>
    Public Sub New(ByVal voAppBus As QBWebAppBus)
        MyBase.New()
        _QBWebAppBus = voAppBus
        InitializeTCMEngine()
    End Sub

    Public ReadOnly Property License As License
        Get
            Return _License
        End Get
    End Property

    ''' <summary>
    ''' Loads add-ons from addOnsDir on the first call made after a license exists; later calls
    ''' return the cached set whatever directory is passed. Without a license nothing is loaded and
    ''' the current field, which may be Nothing, is returned.
    ''' </summary>
    Public ReadOnly Property Addons(addOnsDir As Specialized.StringCollection, letterLibraryType As LetterLibraryType) As Addons
        Get

            If Not IsNothing(_License) Then
                Common.Helper.WriteToDebugLog("Licenseholder: " & _License.LicenseHolder, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)
                Common.Helper.WriteToDebugLog("Licensekey: " & If(String.IsNullOrEmpty(_License.LicenseKey), "(empty)", "(set)"), "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)

                If _Addons Is Nothing Then
                    _Addons = New Addons

                    Common.Helper.WriteToDebugLog("Loading addons ", "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)

                    _Addons.LoadAddons(addOnsDir)

                    ' Modules to drop are collected first and unloaded only after all three loops,
                    ' so the Readers, Writers and Extensions collections are not changed while
                    ' they are being enumerated.
                    Dim loRemoveTheseAddons As New ArrayList()
                    'For Readers
                    For Each l_aReaderClass As IReader In _Addons.Readers
                        Common.Helper.WriteToDebugLog("Loaded reader " & l_aReaderClass.ProductName, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)

                        ' A reader survives only if it is enabled and Activate accepts the current
                        ' license; Activate is not called for disabled readers.
                        If Not l_aReaderClass.Enabled Then
                            loRemoveTheseAddons.Add(l_aReaderClass)
                        Else
                            If Not l_aReaderClass.Activate(_License) Then
                                loRemoveTheseAddons.Add(l_aReaderClass)
                            End If
                        End If
                    Next

                    'For Writers
                    For Each l_aWriterClass As IWriter In _Addons.Writers
                        Common.Helper.WriteToDebugLog("Loaded writer " & l_aWriterClass.ProductName, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)

                        ' Writers must implement IFileWriter because WriteToFile works only with
                        ' file writers; a writer that is not a file writer is removed before
                        ' Enabled or Activate is checked.
                        If Not TypeOf l_aWriterClass Is IFileWriter Then
                            loRemoveTheseAddons.Add(l_aWriterClass)
                            Common.Helper.WriteToDebugLog("Not a filewriter " & l_aWriterClass.ProductName, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)
                        Else
                            If Not l_aWriterClass.Enabled Then
                                loRemoveTheseAddons.Add(l_aWriterClass)
                                Common.Helper.WriteToDebugLog("Writer not enabled " & l_aWriterClass.ProductName, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)
                            Else
                                If Not l_aWriterClass.Activate(_License) Then
                                    loRemoveTheseAddons.Add(l_aWriterClass)
                                    Common.Helper.WriteToDebugLog("No license for " & l_aWriterClass.ProductName, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)
                                End If
                            End If
                        End If

                    Next

                    'For Extensions
                    For Each l_aExtensionClass As IExtension In _Addons.Extensions
                        Common.Helper.WriteToDebugLog("Loaded extension " & l_aExtensionClass.ProductName, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)

                        ' Extensions are tested in the opposite order to readers: Activate is
                        ' called first, and Enabled is checked only when activation succeeds.
                        If Not l_aExtensionClass.Activate(_License) Then
                            loRemoveTheseAddons.Add(l_aExtensionClass)
                        Else
                            If Not l_aExtensionClass.Enabled Then
                                loRemoveTheseAddons.Add(l_aExtensionClass)
                            End If
                        End If
                    Next

                    For Each l_aAddonModule As Object In loRemoveTheseAddons
                        Common.Helper.WriteToDebugLog("Unloading " & CType(l_aAddonModule, IAddonModule).ProductName, "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)
                        _Addons.UnbloadAddon(CType(l_aAddonModule, IAddonModule))
                    Next

                End If
            Else
                ' Reading Addons before a license is resolved, or after it was rejected, only logs
                ' this line and returns without loading anything.
                Common.Helper.WriteToDebugLog("License info not initialized! ", "TCMEngine.Addons", _QBWebAppBus.DebugLogDir)
            End If
            Return _Addons
        End Get
    End Property

    ''' <summary>
    ''' Finds the server and database that the bus's data connection points to and builds _License
    ''' from the settings stored for that pair. The constructor ignores the returned result, so
    ''' success shows only in whether License is Nothing afterwards; _License stays Nothing when the
    ''' server lookup fails.
    ''' </summary>
    Private Function InitializeTCMEngine() As SBFunctionErrorResult
        Dim loReturnValue As SBFunctionErrorResult = New SBFunctionErrorResult
        Dim loServerInfo As TCMLicense.ciServerInfo = Nothing
        Using loConnection As SqlConnection = CType(_QBWebAppBus.DataDB, SBAppDataDB).CreateConnection(True)
            Dim loResult As SBFunctionResult(Of TCMLicense.ciServerInfo) = TCMLicense.ReturnDBAndServerInfo(loConnection)
            If Not loResult.HasError Then
                loServerInfo = loResult.ReturnValue
                ' Holder and key are both looked up by server and database name, so settings
                ' stored for one server/database pair do not apply to another.
                Dim licholder As String = _QBWebAppBus.Settings.TCMDBSettings.LicenseHolder(loServerInfo.Server, loServerInfo.DataBase)
                Dim licKey As String = _QBWebAppBus.Settings.TCMDBSettings(loServerInfo.Server, loServerInfo.DataBase)
                Common.Helper.WriteToDebugLog("Licenseholder: " & licholder, "TCMEngine.InitializeTCMEngine", _QBWebAppBus.DebugLogDir)
                Common.Helper.WriteToDebugLog("Licensekey: " & If(String.IsNullOrEmpty(licKey), "(empty)", "(set)"), "TCMEngine.InitializeTCMEngine", _QBWebAppBus.DebugLogDir)

                ' The checks that follow read the new object back through the License property.
                _License = New License(licholder, licKey, True, WEBAPPKEY, WEBAPPVALUE)

                ' A tampered license is discarded and logged; because _License becomes Nothing,
                ' the IsNot Nothing guard on the next check skips the validity test.
                If License.IsTamperedWith Then
                    _License = Nothing
                    Altalin.Utilities.EventLog.AddError(My.Resources.ERROR_TAMPEREDWITH_LICENSE, APPLICATION_DISPLAYNAME)
                    Common.Helper.WriteToDebugLog("License is tampered! ", "TCMEngine.InitializeTCMEngine", _QBWebAppBus.DebugLogDir)
                End If

                ' An invalid license is rejected only when both holder and key are non-empty; with
                ' either one blank, the invalid License object is kept and later passed to add-on
                ' activation. And evaluates both comparisons.
                If License IsNot Nothing AndAlso Not License.IsValid AndAlso (License.LicenseHolder <> "" And License.LicenseKey <> "") Then
                    _License = Nothing
                    Altalin.Utilities.EventLog.AddError(My.Resources.ERROR_INVALID_LICENSE, APPLICATION_DISPLAYNAME)
                    Common.Helper.WriteToDebugLog("License not valid! ", "TCMEngine.InitializeTCMEngine", _QBWebAppBus.DebugLogDir)
                End If

            End If
            ' Closed through SBDB before the Using block disposes it.
            SBDB.CloseConnection(loConnection)
        End Using

        Return loReturnValue
    End Function

    ''' <summary>
    ''' Created on first use and reused by every later WriteToFile call on this engine, so its
    ''' active flags carry over until the next call sets them again.
    ''' </summary>
    Friend ReadOnly Property ServerReader() As ServerReader
        Get
            If _ServerReader Is Nothing Then
                _ServerReader = New ServerReader
            End If
            Return _ServerReader
        End Get
    End Property

    Friend Property UseProjectReader() As Boolean
        Get
            Return bUseProjectReader
        End Get
        Set(ByVal value As Boolean)
            bUseProjectReader = value
        End Set
    End Property

    ''' <summary>
    ''' Exports one project to a new file and returns its full path, or an empty string on any
    ''' failure; fileEncoding is set through ByRef only on success. Failures are logged to the event
    ''' log, except Warnings results, which end the export without a log entry.
    ''' </summary>
    Public Function WriteToFile(ByRef fileWriter As IFileWriter, ByRef fileEncoding As Encoding, projectID As Integer, projectLetterLibraryID As Integer, tempDir As String) As String
        Dim writerWrapper As New FileWriterWrapper(fileWriter)
        Dim settings As New Altalin.Models.Connection.FileConnection
        ' The name is the value SBYle.YlePalautaTiedostoPolku returns for tempDir, followed
        ' directly by a new GUID and the writer's default extension; with extension xml it ends in
        ' the GUID plus .xml, so each call gets a different file.
        Dim fileName As String = SBYle.YlePalautaTiedostoPolku(tempDir) & Guid.NewGuid.ToString & "." & writerWrapper.FileDefaultExtension
        settings.FileName = fileName
        settings.FileType = writerWrapper.FileDefaultExtension

        ' Project-model writers need the model built before output is generated; for other writers
        ' no model is read, and the export stops below with an empty result.
        UseProjectReader = writerWrapper.IsProjectModelWriter
        ' Each reader part is switched on exactly when the writer has the matching output part
        ' active, and the V10 employer-expense cost group code comes from the database settings,
        ' so the model read next holds what this writer consumes.
        With Me.ServerReader
            .Active(PxWriterType.enuBuildingElement) = writerWrapper.BuildingElementWriterIsActive
            .Active(PxWriterType.enuChildComponent) = writerWrapper.ChildComponentWriterIsActive
            .Active(PxWriterType.enuComponent) = writerWrapper.ComponentWriterIsActive
            .Active(PxWriterType.enuItem) = writerWrapper.ItemWriterIsActive
            .Active(PxWriterType.enuChildItem) = writerWrapper.ChildItemWriterIsActive
            .Active(PxWriterType.enuByLocation) = writerWrapper.ByLocationWriterIsActive
            .Active(PxWriterType.enuBudgetTask) = writerWrapper.BudgetTaskWriterIsActive
            .Active(PxWriterType.enuProcurementPackage) = writerWrapper.ProcurementPackageWriterIsActive
            .Active(PxWriterType.enuGenericTaskAssignment) = writerWrapper.GenericTaskAssignmentWriterIsActive
            .LibraryCostReaderIsActive = writerWrapper.CostWriterIsActive
            .LibraryCostBreakdownReaderIsActive = writerWrapper.CostBreakdownWriterIsActive
            .LibraryGroupReaderIsActive = writerWrapper.GroupWriterIsActive
            .LibraryLaborReaderIsActive = writerWrapper.LaborWriterIsActive
            .V10EmployerExpenseCostGroupCode = _QBWebAppBus.Settings.TCMDBSettings.GetV10EmployerExpenseCostGroupCodeSetting
        End With

        Dim result As ProjectModelResult = Nothing

        If UseProjectReader Then
            result = Me.ServerReader.GetProjectModel(_QBWebAppBus, projectID, projectLetterLibraryID)
        End If

        With writerWrapper
            ' When Connect fails, the method returns without calling Disconnect, unlike every
            ' later exit.
            If .Connect(settings).ResultType = ResultType.Failed Then
                fileName = ""

                ' log the events
                EventLog.AddError(My.Resources.ERROR_WRITE_NO_CONNECTION_RESULT, APPLICATION_DISPLAYNAME)
                Return ""
            End If

            Dim writeResult As Result = Nothing

            If UseProjectReader Then
                writeResult = writerWrapper.GenerateProjectModelOutput(result.Payload)
            End If
            ' writeResult is Nothing whenever the writer is not a project-model writer, since no
            ' other generation path exists here, and that case is logged with the
            ' no-connection-result message.
            If writeResult Is Nothing Then
                ' log the events
                EventLog.AddError(My.Resources.ERROR_WRITE_NO_CONNECTION_RESULT, APPLICATION_DISPLAYNAME)
                writerWrapper.Disconnect()
                Return ""
            End If

            ' Failed, Empty and Warnings all end the export; any other result type falls through
            ' to writing.
            Select Case writeResult.ResultType
                Case ResultType.Failed
                    ' log the events
                    EventLog.AddError(My.Resources.ERROR_WRITE_CREATING_OUTPUT_FAILED, APPLICATION_DISPLAYNAME)
                    writerWrapper.Disconnect()
                    Return ""
                Case ResultType.Empty
                    ' log the events
                    EventLog.AddError(My.Resources.WARNING_CANNOT_WRITE_EMPTY_OUTPUT, APPLICATION_DISPLAYNAME)
                    writerWrapper.Disconnect()
                    Return ""
                Case ResultType.Warnings
                    writerWrapper.Disconnect()
                    Return ""
            End Select

            ' Write the output
            writeResult = writerWrapper.Write()

            ' The same checks are repeated on the actual write, except that Empty does not stop
            ' the export here.
            If writeResult Is Nothing Then
                ' log the events
                EventLog.AddError(My.Resources.WARNING_NO_WRITE_RESULT_WRITE_MAY_HAVE_FAILED, APPLICATION_DISPLAYNAME)
                writerWrapper.Disconnect()
                Return ""
            End If

            Select Case writeResult.ResultType
                Case ResultType.Failed
                    ' log the events
                    EventLog.AddError(My.Resources.ERROR_WRITING_FAILED, APPLICATION_DISPLAYNAME)
                    writerWrapper.Disconnect()
                    Return ""
                Case ResultType.Warnings
                    writerWrapper.Disconnect()
                    Return ""
            End Select

            ' Read from the writer before disconnecting and handed back to the caller through the
            ' ByRef parameter.
            fileEncoding = writerWrapper.FileEncoding
            writerWrapper.Disconnect()
            Return fileName

        End With

    End Function


End Class
