' Acts as a file-writer add-on that hands a project model and a target file name to
' ProcurementV10FileBuilder. The host first passes the model to GenerateProjectModelOutput and
' calls Connect, which checks the connection and keeps its file name. Write then reads those two
' stored fields, so it depends on both calls having run first. Failures come back as Result
' objects rather than exceptions. The rest of the class reports fixed file-dialog settings and
' on/off flags for two optional outputs.
Option Strict On
Option Explicit On
Imports Altalin.Configuration
Imports Altalin.WriterAdapter.Interfaces.Content
Imports Altalin.Models
Imports Altalin.Models.Project
Imports Altalin.Interfaces
Imports System.Text
Imports Altalin.Enumerations
Imports Altalin.Models.Filters
Imports Altalin.Models.Connection
Imports Altalin.Models.Configuration
Imports Altalin.WriterAdapter.Interfaces.Configuration
Imports System.Reflection
Public Class ProcurementV10Writer
    Implements IAdvancedFileWriter
    Implements IProjectModelWriter
    Implements IGenericTaskAssignmentWriter
    Implements ICostBreakdownWriter
    ''' <summary>
    ''' Set only by GenerateProjectModelOutput. It stays Nothing until that call, and Write passes
    ''' it to the builder as it is.
    ''' </summary>
    Dim oProjectModel As ProjectModel
    ''' <summary>
    ''' Written by Connect as soon as the connection is known to be a FileConnection. Write reads
    ''' it.
    ''' </summary>
    Dim sFileName As String
    ''' <summary>
    ''' Serves as ErrorSource on failed results and as the value of ProductName.
    ''' </summary>
    Private Const SOURCE As String = "Procurement V10 1.0 Writer"

    ''' <summary>
    ''' Only keeps a reference to the model; no output is produced until Write. The returned Result
    ''' is new and carries its default values.
    ''' </summary>
    Public Function GenerateProjectModelOutput(ByRef TheModel As ProjectModel) As Result Implements IProjectModelWriter.GenerateProjectModelOutput
        oProjectModel = TheModel
        Return New Result
    End Function
    Public ReadOnly Property TypeObject As Type Implements IAdvancedFileWriter.TypeObject
        Get
            Return Me.[GetType]
        End Get
    End Property

    Public Function Name(Locale As String) As String Implements IAddonModule.Name
        Return "Excel"
    End Function

    Public Function Description(Locale As String) As String Implements IAddonModule.Description
        Return "Writes procurement packages into V10 file format."
    End Function

    Public ReadOnly Property GUID As String Implements IAddonModule.GUID
        Get
            Return "E255A05D-10C6-4CA6-B3A4-D136DA4F3275"
        End Get
    End Property

    Public ReadOnly Property ProductName As String Implements IAddonModule.ProductName
        Get
            Return SOURCE
        End Get
    End Property

    Public ReadOnly Property DeveloperKey As String Implements IAddonModule.DeveloperKey
        Get
            Return "YOUR_DEVELOPER_KEY"
        End Get
    End Property

    Public ReadOnly Property Icon As Drawing.Icon Implements IAddonModule.Icon
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Enabled As Boolean Implements IAddonModule.Enabled
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The add-on activates exactly when the license reports right number 1024 as granted.
    ''' </summary>
    Public Function Activate(ByRef MainLicense As License) As Boolean Implements IAddonModule.Activate
        Return MainLicense.GetLicenseOptionByRightNumber(1024)
    End Function

    ''' <summary>
    ''' Runs the same checks as Connect and copies its outcome field by field. As a side effect, it
    ''' also replaces the stored file name.
    ''' </summary>
    Public Function TestConnection(ByRef TheConnection As ConnectionBase) As TestConnectionResult Implements IAdvancedFileWriter.TestConnection
        Dim oResult As New TestConnectionResult
        Dim oConnectResult As ConnectionResult = Connect(TheConnection)
        oResult.ResultType = oConnectResult.ResultType
        oResult.ErrorDescription = oConnectResult.ErrorDescription
        oResult.ErrorDetails = oConnectResult.ErrorDetails
        oResult.ErrorNumber = oConnectResult.ErrorNumber
        oResult.ErrorSource = oConnectResult.ErrorSource
        Return oResult
    End Function

    Public Function Connect(ByRef TheConnection As ConnectionBase) As ConnectionResult Implements IWriter.Connect
        Dim oResult = New ConnectionResult
        ' The connection type is checked before the file name. Any other ConnectionBase subtype
        ' fails here and leaves sFileName unchanged.
        If Not TypeOf TheConnection Is FileConnection Then
            oResult.ResultType = ResultType.Failed
            oResult.ErrorSource = SOURCE
            oResult.ErrorDescription = "Incorrect connection type"
            Return oResult
        End If

        ' The name is stored before it is validated. A failed empty-name check therefore still
        ' overwrites any file name kept from an earlier Connect.
        sFileName = DirectCast(TheConnection, FileConnection).FileName
        ' In Visual Basic, comparing with "" is also True when FileName is Nothing, so a missing
        ' name and an empty name both fail here.
        If sFileName = "" Then
            oResult.ResultType = ResultType.Failed
            oResult.ErrorSource = SOURCE
            oResult.ErrorDescription = "Missing file name"
            Return oResult
        End If

        oResult.ResultType = ResultType.OK
        Return oResult
    End Function

    ''' <summary>
    ''' Whatever Result the builder returns is passed on unchanged. Any exception it throws becomes
    ''' a Failed result that carries SOURCE and the exception details.
    ''' </summary>
    Public Function Write() As Result Implements IWriter.Write
        Dim oResult As New Result
        ' A new builder is created on each call, so this class keeps no builder state between
        ' writes.
        Dim ovWriter As New ProcurementV10FileBuilder
        Try
            oResult = ovWriter.WriteProcurementV10File(oProjectModel, sFileName)
        Catch e As Exception
            oResult.ResultType = ResultType.Failed
            oResult.ErrorSource = SOURCE
            oResult.SetException(e)
        End Try
        Return oResult
    End Function

    ''' <summary>
    ''' Nothing is held open between calls, so there is nothing to release and the result is always
    ''' OK.
    ''' </summary>
    Public Function Disconnect() As Result Implements IWriter.Disconnect
        Dim oResult As New ConnectionResult
        oResult.ResultType = ResultType.OK
        Return oResult
    End Function

#Region "IAdvancedFileWriter"

    ''' <summary>
    ''' Tells the host to confirm before replacing an existing file.
    ''' </summary>
    Public ReadOnly Property FileAskOverwrite As Boolean Implements IAdvancedFileWriter.FileAskOverwrite
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property FileDefaultExtension As String Implements IAdvancedFileWriter.FileDefaultExtension
        Get
            Return "xls"
        End Get
    End Property

    ''' <summary>
    ''' Uses file-dialog filter syntax, where the text shown to the user and the match pattern are
    ''' separated by a pipe. Locale is not used.
    ''' </summary>
    Public ReadOnly Property FileTypeFilter(Locale As String) As String Implements IAdvancedFileWriter.FileTypeFilter
        Get
            Return "MS Excel files (*.xls)|*.xls"
        End Get
    End Property

    Public ReadOnly Property FileEncondig As Encoding Implements IAdvancedFileWriter.FileEncondig
        Get
            Return Encoding.UTF8
        End Get
    End Property
#End Region

#Region "IGenericTaskAssignmentWriter"

    ''' <summary>
    ''' The task-assignment output starts switched on, and the host can toggle it through Active.
    ''' </summary>
    Dim bActive_GenericTaskAssignmentWriter As Boolean = True
    Public Property Active As Boolean Implements IGenericTaskAssignmentWriter.Active
        Get
            Return bActive_GenericTaskAssignmentWriter
        End Get
        Set(value As Boolean)
            bActive_GenericTaskAssignmentWriter = value
        End Set
    End Property

    ''' <summary>
    ''' Although private, this property is still reachable through the IGenericTaskAssignmentWriter
    ''' interface it implements.
    ''' </summary>
    Private ReadOnly Property Enabled1 As Boolean Implements IGenericTaskAssignmentWriter.Enabled
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property IsOption As Boolean Implements IGenericTaskAssignmentWriter.IsOption
        Get
            Return True
        End Get
    End Property
#End Region

#Region "ICostBreakdownWriter"

    Private _CostBreakdownWriterEnabled As Boolean = True
    ''' <summary>
    ''' The backing fields for Enabled3 and IsOption2 are never changed in this class, so both
    ''' always report True.
    ''' </summary>
    Private ReadOnly Property Enabled3 As Boolean Implements ICostBreakdownWriter.Enabled
        Get
            Return _CostBreakdownWriterEnabled
        End Get
    End Property

    Private _CostBreakdownWriterIsOption As Boolean = True
    Private ReadOnly Property IsOption2 As Boolean Implements ICostBreakdownWriter.IsOption
        Get
            Return _CostBreakdownWriterIsOption
        End Get
    End Property

    ''' <summary>
    ''' This flag has no initializer, so it starts False, unlike the task-assignment flag. Cost
    ''' breakdown output stays off until the host sets Active through ICostBreakdownWriter.
    ''' </summary>
    Private _CostBreakdownWriterActive As Boolean
    Private Property Active2 As Boolean Implements ICostBreakdownWriter.Active
        Get
            Return _CostBreakdownWriterActive
        End Get
        Set(value As Boolean)
            _CostBreakdownWriterActive = value
        End Set
    End Property

#End Region
End Class
