' Exports a project model as a text file through a writer plugin that the host drives through
' several interfaces. Activate keeps the license holder and answers from the license. Connect
' keeps the target file name. GenerateProjectModelOutput keeps the model. Write hands all three to
' JydacomFileBuilder, which does the actual output. All three must run before Write, or Write
' passes whatever the fields still hold, Nothing at first. The remaining members report fixed file
' settings and keep per-interface Active flags.
Imports System.Text
Imports Altalin
Imports Altalin.Configuration
Imports Altalin.Interfaces
Imports Altalin.Enumerations
Imports Altalin.Models
Imports Altalin.Models.Connection
Imports Altalin.Models.Project.Components
Imports Altalin.WriterAdapter.Interfaces.Configuration

Public Class JydacomWriter
    Implements IAdvancedFileWriter,
               WriterAdapter.Interfaces.Content.IProjectModelWriter,
               IBudgetTaskWriter,
               ICostBreakdownWriter,
               IChildComponentWriter,
               IChildItemWriter

    ''' <summary>
    ''' Set by Connect whenever the connection is a FileConnection, even when the name is empty.
    ''' Read only by Write.
    ''' </summary>
    Private sFileName As String
    ''' <summary>
    ''' Holds the model from the last GenerateProjectModelOutput call until Write passes it to the
    ''' builder.
    ''' </summary>
    Private oProjectModel As Models.Project.ProjectModel

    ''' <summary>
    ''' Back the Active properties of the four sub-writer interfaces, starting True. Only their own
    ''' getters and setters read or write them.
    ''' </summary>
    Private bActive_BudgetTaskWriter As Boolean = True
    Private bActive_CostBreakdownWriter As Boolean = True
    Private bActive_ChildComponentWriter As Boolean = True
    Private bActive_ChildItemWriter As Boolean = True

    ''' <summary>
    ''' Serves both as ProductName and as ErrorSource on every failed result, so errors can be
    ''' traced to this writer.
    ''' </summary>
    Const SOURCE As String = "Jydacom 1.0 Writer"

    ''' <summary>
    ''' Writes nothing itself. It only keeps the model for Write and returns an empty Result. A
    ''' second call replaces the kept model.
    ''' </summary>
    Public Function GenerateProjectModelOutput(ByRef TheModel As Models.Project.ProjectModel) As Models.Result Implements WriterAdapter.Interfaces.Content.IProjectModelWriter.GenerateProjectModelOutput
        oProjectModel = TheModel
        Return New Models.Result
    End Function

    Public ReadOnly Property TypeObject As Type Implements IAdvancedFileWriter.TypeObject
        Get
            Return Me.GetType
        End Get
    End Property

#Region "IFileWriter"

#Region "IWriter"

#Region "IExtension"

    Public ReadOnly Property Enabled() As Boolean Implements IFileWriter.Enabled

        Get
            Return True
        End Get

    End Property

    Public ReadOnly Property GUID() As String Implements IFileWriter.GUID

        Get
            Return "AB9312E3-1102-4BEC-B14A-EE705EB8BAF3"
        End Get

    End Property

    Public ReadOnly Property ProductName() As String Implements IFileWriter.ProductName

        Get
            Return SOURCE
        End Get

    End Property

    Public ReadOnly Property DeveloperKey() As String Implements IFileWriter.DeveloperKey

        Get
            Return "YOUR_DEVELOPER_KEY"
        End Get

    End Property

    Public Function Name(ByVal Locale As String) As String Implements IFileWriter.Name

        Return "Jydacom"

    End Function

    Public Function Description(ByVal Locale As String) As String Implements IFileWriter.Description

        Return "Writes budget tasks into Jydacom file format."

    End Function

    Public ReadOnly Property Icon() As System.Drawing.Icon Implements IFileWriter.Icon

        Get
            Return Nothing
        End Get

    End Property

#End Region

    ''' <summary>
    ''' Reads LicenseHolder before asking for the option, so a Nothing license raises here instead
    ''' of returning False. The Boolean is simply whatever the license reports for right number 256.
    ''' </summary>
    Public Function Activate(ByRef MainLicense As License) As Boolean Implements IFileWriter.Activate

        licenseHolder = MainLicense.LicenseHolder

        Activate = MainLicense.GetLicenseOptionByRightNumber(256)

    End Function

#Region "IConnectable"

    ''' <summary>
    ''' Goes through Connect, so a test also stores the file name as a side effect. It then copies
    ''' the five result fields one by one.
    ''' </summary>
    Public Function TestConnection(ByRef TheConnection As ConnectionBase) As TestConnectionResult Implements IFileWriter.TestConnection

        Dim oResult As New TestConnectionResult
        Dim oConnectResult As ConnectionResult

        oConnectResult = Connect(TheConnection)

        oResult.ResultType = oConnectResult.ResultType
        oResult.ErrorDescription = oConnectResult.ErrorDescription
        oResult.ErrorDetails = oConnectResult.ErrorDetails
        oResult.ErrorNumber = oConnectResult.ErrorNumber
        oResult.ErrorSource = oConnectResult.ErrorSource

        TestConnection = oResult

    End Function

    Public Function Connect(ByRef TheConnection As ConnectionBase) As ConnectionResult Implements IFileWriter.Connect

        Dim oResult As New ConnectionResult

        ' A non-file connection fails without touching sFileName, so any earlier name survives.
        If Not TypeOf TheConnection Is Altalin.Models.Connection.FileConnection Then

            'Cannot connect, given connection is not a FileConnection

            oResult.ResultType = ResultType.Failed
            oResult.ErrorSource = SOURCE
            oResult.ErrorDescription = "Incorrect connection type"

        Else

            sFileName = DirectCast(TheConnection, Altalin.Models.Connection.FileConnection).FileName

            ' VB string equality treats Nothing as equal to "", so a missing name also fails. By
            ' now sFileName has already been overwritten, so the previous name is lost.
            If sFileName = "" Then

                'Cannot connect, file name missing

                oResult.ResultType = ResultType.Failed
                oResult.ErrorSource = SOURCE
                oResult.ErrorDescription = "Missing file name"

            Else

                'Connection success

                oResult.ResultType = ResultType.OK

            End If

        End If

        Return oResult

    End Function

#End Region

#End Region

#Region "ICleanableWriter"

    ''' <summary>
    ''' Filled by Activate and passed to the builder by Write. It stays Nothing if Activate never
    ''' ran.
    ''' </summary>
    Private Property licenseHolder As String

    ''' <summary>
    ''' Builds a fresh JydacomFileBuilder on each call. If the builder throws, the assignment never
    ''' happens, so the Failed result is the initial empty Result carrying SOURCE and the exception.
    ''' Otherwise the builder's own result is returned unchanged.
    ''' </summary>
    Public Function Write() As Result Implements IFileWriter.Write

        Dim oResult As Result = New Result
        Dim oWriter As JydacomFileBuilder = New JydacomFileBuilder

        Try

            oResult = oWriter.WriteJydacomFile(oProjectModel, sFileName, licenseHolder)

        Catch ex As System.Exception

            oResult.ResultType = ResultType.Failed
            oResult.ErrorSource = SOURCE
            oResult.SetException(ex)

        End Try

        Return oResult

    End Function

#End Region

#Region "IDisconnectable"

    ''' <summary>
    ''' Returns a ConnectionResult through the Result type. It clears nothing, so a later Write
    ''' still uses the last file name and model.
    ''' </summary>
    Public Function Disconnect() As Result Implements IFileWriter.Disconnect

        Return New ConnectionResult With {.ResultType = ResultType.OK}

    End Function

#End Region

#Region "IFileExtension"

    Public ReadOnly Property FileAskOverwrite() As Boolean Implements IFileWriter.FileAskOverwrite

        Get
            Return True
        End Get

    End Property

    ''' <summary>
    ''' Given without a leading dot, matching the pattern in FileTypeFilter.
    ''' </summary>
    Public ReadOnly Property FileDefaultExtension() As String Implements IFileWriter.FileDefaultExtension

        Get
            Return "txt"
        End Get

    End Property

    ''' <summary>
    ''' Uses the description|pattern pair form of a file dialog filter. Locale is ignored.
    ''' </summary>
    Public ReadOnly Property FileTypeFilter(ByVal Locale As String) As String Implements IFileWriter.FileTypeFilter

        Get
            Return "(*.txt)|*.txt"
        End Get

    End Property

    Public ReadOnly Property FileEncondig() As Encoding Implements IAdvancedFileWriter.FileEncondig

        Get
            ' The Windows code page 1252 the file is written in, so rows keep their lengths and
            ' the DOS letter codes their byte values.
            Return Encoding.GetEncoding(1252)
        End Get

    End Property

#End Region

#End Region 'IFileWriter

#Region "Budget & Cost Structure"

    ''' <summary>
    ''' The only public Active. The other three interfaces' Active and Enabled members are private,
    ''' numbered implementations that the host can reach only through the interface.
    ''' </summary>
    Public Property Active() As Boolean Implements IBudgetTaskWriter.Active

        Get
            Return bActive_BudgetTaskWriter
        End Get

        Set(ByVal value As Boolean)

            bActive_BudgetTaskWriter = value

        End Set

    End Property

    ''' <summary>
    ''' Enabled and IsOption for all four interfaces are constant True, so only the Active flags
    ''' vary.
    ''' </summary>
    Private ReadOnly Property Enabled1 As Boolean Implements IBudgetTaskWriter.Enabled

        Get
            Return True
        End Get

    End Property

    Private ReadOnly Property IsOption1 As Boolean Implements IBudgetTaskWriter.IsOption

        Get
            Return True
        End Get

    End Property

    ''' <summary>
    ''' Cost breakdown toggle, reachable through ICostBreakdownWriter only.
    ''' </summary>
    Private Property Active1 As Boolean Implements ICostBreakdownWriter.Active

        Get
            Return bActive_CostBreakdownWriter
        End Get

        Set(ByVal value As Boolean)

            bActive_CostBreakdownWriter = value

        End Set

    End Property

    Private ReadOnly Property Enabled2 As Boolean Implements ICostBreakdownWriter.Enabled

        Get
            Return True
        End Get

    End Property

    ''' <summary>
    ''' Public while the matching IsOption of the other three interfaces is private. The value is
    ''' the same True either way.
    ''' </summary>
    Public ReadOnly Property IsOption() As Boolean Implements ICostBreakdownWriter.IsOption

        Get
            Return True
        End Get

    End Property

    ''' <summary>
    ''' Child component toggle, reachable through IChildComponentWriter only.
    ''' </summary>
    Private Property Active2 As Boolean Implements IChildComponentWriter.Active

        Get
            Return bActive_ChildComponentWriter
        End Get

        Set(ByVal value As Boolean)

            bActive_ChildComponentWriter = value

        End Set

    End Property

    Private ReadOnly Property Enabled3 As Boolean Implements IChildComponentWriter.Enabled

        Get
            Return True
        End Get

    End Property

    Private ReadOnly Property IsOption4 As Boolean Implements IChildComponentWriter.IsOption

        Get
            Return True
        End Get

    End Property

    ''' <summary>
    ''' Child item toggle, reachable through IChildItemWriter only.
    ''' </summary>
    Private Property Active3 As Boolean Implements IChildItemWriter.Active

        Get
            Return bActive_ChildItemWriter
        End Get

        Set(ByVal value As Boolean)

            bActive_ChildItemWriter = value

        End Set

    End Property

    Private ReadOnly Property Enabled4 As Boolean Implements IChildItemWriter.Enabled

        Get
            Return True
        End Get

    End Property

    Private ReadOnly Property IsOption5 As Boolean Implements IChildItemWriter.IsOption

        Get
            Return True
        End Get

    End Property

#End Region

End Class
