' Holds a single error state: a number, a text, a detail string and an optional user-facing text,
' plus an application name used as the event-log source. Every SetError overload ends in the
' three- or four-argument Overridable overload. That overload overwrites all four fields and then
' raises AfterSetError, so listeners always see the new state. Exception overloads pick the number
' from the exception: SqlException.Number, OleDbException.ErrorCode, enuSoapError for SOAP faults
' and enuGeneralError otherwise. The base exception's text becomes the detail. Clear resets the
' fields without raising the event.
Imports System.Windows.Forms
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices


Namespace Common.Bus

    Public Class SBErr
        Implements IDisposable


        ''' <summary>
        ''' Codes are large negatives. Zero means no error, which the constructor and Clear restore.
        ''' </summary>
        Public Enum TalnotecErrors

            enuNone = 0
            enuGeneralError = -999999
            enuSoapError = -999998
            enuFileNotExist = -999997
            enuRecordNotExist = -999996
            enuTooManyRecordExists = -999995

        End Enum


        Private prVirheNro As Integer
        Private prVirheTeksti As String
        ''' <summary>
        ''' Kept non-Nothing: it starts as "", and Clear, both setters and both core SetError
        ''' overloads store "" instead of Nothing. That lets the Length checks in
        ''' UserFriendlyMessageText and ToString run without a null test.
        ''' </summary>
        Private prUserFriendlyMessageText As String = ""
        Private prVirheInfo As String

        ''' <summary>
        ''' Used as the event-log source name when SetError is called with logging enabled.
        ''' </summary>
        Private prAppName As String

        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' Event for classes which catch SBErr error. 
        ' An event can be fired by the server and caught by a client by
        ' registering a method to receive the event.
        Public Event AfterSetError(sender As Object, e As EventArgs)


        ''' <summary>
        ''' Only the number is initialised here; text and detail stay Nothing until set.
        ''' </summary>
        Public Sub New(ByVal vAppName As String)
            prVirheNro = 0
            prAppName = vAppName
        End Sub

        Public Sub New()
            Me.New("Talnotec")
        End Sub


        Public Sub Clear()
            prVirheNro = 0
            prVirheTeksti = Nothing
            prUserFriendlyMessageText = ""
            prVirheInfo = Nothing
        End Sub


        Public Property AppName() As String
            Get
                Return prAppName
            End Get
            Set(ByVal value As String)
                prAppName = value
            End Set
        End Property

        Public Property ErrorInfo() As String
            Get
                Return prVirheInfo
            End Get
            Set(ByVal Value As String)
                prVirheInfo = Value
            End Set
        End Property


        Public Property ErrorNumber() As Integer
            Get
                Return prVirheNro
            End Get
            Set(ByVal Value As Integer)
                prVirheNro = Value
            End Set
        End Property


        Public Property UserFriendlyMessageText() As String
            Get
                ' An empty friendly text falls back to ErrorText. For example, after SetError(5,
                ' "Disk full") this returns "Disk full".
                If prUserFriendlyMessageText.Length > 0 Then
                    Return prUserFriendlyMessageText
                End If
                Return prVirheTeksti
            End Get
            Set(ByVal Value As String)
                ' Assigning Nothing stores "", which turns the fallback to ErrorText back on.
                prUserFriendlyMessageText = If(Value, "")
            End Set
        End Property

        Public Property ErrorText() As String
            Get
                Return prVirheTeksti
            End Get
            Set(ByVal Value As String)
                prVirheTeksti = Value
            End Set
        End Property


        Public Overridable Sub SetError(ByVal vVirheNro As Integer, ByVal vVirheTeksti As String, ByVal vVirheTarkenne As String, ByVal vUserFriendlyErrorText As String)

            prVirheNro = vVirheNro
            prVirheTeksti = vVirheTeksti
            prVirheInfo = vVirheTarkenne
            prUserFriendlyMessageText = If(vUserFriendlyErrorText, "")

            ' Alert all clients that are attached to the AfterSetError event
            RaiseEvent AfterSetError(Me, New EventArgs)
        End Sub

        ''' <summary>
        ''' The friendly text is cleared here, so one set by an earlier four-argument call does
        ''' not survive this overload.
        ''' </summary>
        Public Overridable Sub SetError(ByVal vVirheNro As Integer, ByVal vVirheTeksti As String, ByVal vVirheTarkenne As String)

            prVirheNro = vVirheNro
            prVirheTeksti = vVirheTeksti
            prVirheInfo = vVirheTarkenne
            prUserFriendlyMessageText = ""


            ' Alert all clients that are attached to the AfterSetError event
            RaiseEvent AfterSetError(Me, New EventArgs)
        End Sub

        Public Sub SetError(ByVal vVirheNro As Integer, ByVal vVirheTeksti As String)

            SetError(vVirheNro, vVirheTeksti, "")

        End Sub

        Public Sub SetError(ByVal vSberr As SBErr)

            ' Reads the other instance's private fields directly and copies all four values. Only
            ' this instance raises AfterSetError.
            SetError(vSberr.prVirheNro, vSberr.prVirheTeksti, vSberr.ErrorInfo, vSberr.prUserFriendlyMessageText)

        End Sub

        Public Sub SetError(ByVal vSberr As SBErr, ByVal vEventLogEnabled As Boolean, ByVal vEventType As EventLogEntryType)

            ' Only the number and text are passed on. The source's detail and friendly text are
            ' lost, because the next overload resets both.
            SetError(vSberr.prVirheNro, vSberr.prVirheTeksti, vEventLogEnabled, vEventType)

        End Sub

        ''' <summary>
        ''' AfterSetError fires before the log entry is written. The entry is the number, a space
        ''' and the text, e.g. "-999999 Timeout".
        ''' </summary>
        Public Sub SetError(ByVal vVirheNro As Integer, ByVal vVirheTeksti As String, ByVal vEventLogEnabled As Boolean, ByVal vEventType As EventLogEntryType)

            'Set error
            SetError(vVirheNro, vVirheTeksti, "")

            'Write error to event log
            Select Case vEventLogEnabled
                Case True
                    SBEventLog.WriteToEventLog(vVirheNro & " " & vVirheTeksti, prAppName, vEventType)
            End Select

        End Sub

        Public Sub SetError(ByVal voSoapEx As SoapException)

            Dim lcText As String

            'Get SOAP error description
            If voSoapEx.Detail IsNot Nothing AndAlso voSoapEx.Detail.ChildNodes.Count > 0 AndAlso voSoapEx.Detail.ChildNodes(0).Attributes IsNot Nothing AndAlso voSoapEx.Detail.ChildNodes(0).Attributes("Code") IsNot Nothing AndAlso voSoapEx.Detail.ChildNodes(0).Attributes("Message") IsNot Nothing Then
                ' A detail node with Code "E12" and Message "Bad input" gives "E12 Bad input". If
                ' the first child node lacks either attribute, the exception's own Message is
                ' used.
                lcText = voSoapEx.Detail.ChildNodes(0).Attributes("Code").Value & " " & voSoapEx.Detail.ChildNodes(0).Attributes("Message").Value
            Else
                lcText = voSoapEx.Message
            End If

            'Set error and store it to error object
            SetError(TalnotecErrors.enuSoapError, lcText, voSoapEx.GetBaseException.ToString)

        End Sub

        Public Sub SetError(ByVal voEx As System.Exception)

            'Find exact type of exception

            If TypeOf voEx Is SoapException Then
                ' CType gives each branch the static type that selects the specific overload.
                ' Without it, the call would resolve back to this Exception overload and recurse.
                SetError(CType(voEx, SoapException))

            ElseIf TypeOf voEx Is OleDbException Then
                SetError(CType(voEx, OleDbException))

            ElseIf TypeOf voEx Is SqlException Then
                ' InvalidOperationException, IOException and DataException are not tested here, so
                ' they take the general branch below. That branch stores the same enuGeneralError
                ' number and texts as their own overloads.
                SetError(CType(voEx, SqlException))

            Else
                'Call general error
                SetError(TalnotecErrors.enuGeneralError, voEx.Message, voEx.GetBaseException.ToString)

            End If

        End Sub

        Public Sub SetError(ByVal voEx As SqlException)

            SetError(voEx.Number, voEx.Message, voEx.GetBaseException.ToString)

        End Sub

        Public Sub SetError(ByVal voEx As OleDbException)

            SetError(voEx.ErrorCode, voEx.Message, voEx.GetBaseException.ToString)

        End Sub
        Public Sub SetError(ByVal voEx As InvalidOperationException)

            SetError(TalnotecErrors.enuGeneralError, voEx.Message, voEx.GetBaseException.ToString)

        End Sub

        Public Sub SetError(ByVal voEx As IOException)

            SetError(TalnotecErrors.enuGeneralError, voEx.Message, voEx.GetBaseException.ToString)

        End Sub

        Public Sub SetError(ByVal voEx As DataException)

            SetError(TalnotecErrors.enuGeneralError, voEx.Message, voEx.GetBaseException.ToString)

        End Sub


        Public Overrides Function ToString() As String

            Dim lcRv As String

            ' Friendly text, when present, replaces the technical form entirely.
            If prUserFriendlyMessageText.Length > 0 Then
                lcRv = prUserFriendlyMessageText
            Else
                ' The number follows the detail with no space. For example, text "Timeout", detail
                ' "at X" and number 5 give "Timeout", a line break, then "at X(5)".
                lcRv = ErrorText & vbCrLf & ErrorInfo & "(" & ErrorNumber & ")"
            End If

            Return lcRv
        End Function
        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' The class holds no disposable resources, so disposing only sets the flag.
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

End Namespace
