' Base outcome object for model operations: it defaults to success and records error text when
' something fails. SetException turns an exception into the failed state and fills the error
' fields, and ToString renders the filled fields as indented labelled lines for display or
' logging.
Imports Altalin.Enumerations

Namespace Models
    Public Class Result

        Private eResultType As ResultType = ResultType.OK
        Public Property ResultType() As ResultType
            Get
                Return eResultType
            End Get
            Set(ByVal value As ResultType)
                eResultType = value
            End Set
        End Property

        ''' <summary>
        ''' Marks the result failed and copies the exception's source and message; only the first
        ''' inner exception is recorded, as its source and message on two lines, and ErrorNumber is
        ''' left untouched.
        ''' </summary>
        Public Sub SetException(ByRef Ex As Exception)
            Me.ResultType = ResultType.Failed
            ErrorSource = Ex.Source
            ErrorDescription = Ex.Message
            ' Without an inner exception any earlier ErrorDetails value stays in place.
            If Not Ex.InnerException Is Nothing Then
                ErrorDetails = Ex.InnerException.Source & ControlChars.CrLf & Ex.InnerException.Message
            End If

        End Sub

        Private sErrorSource As String
        Public Property ErrorSource() As String
            Get
                Return sErrorSource
            End Get
            Set(ByVal value As String)
                sErrorSource = value
            End Set
        End Property

        Private sErrorNumber As String
        Public Property ErrorNumber() As String
            Get
                Return sErrorNumber
            End Get
            Set(ByVal value As String)
                sErrorNumber = value
            End Set
        End Property

        Private sErrorDescription As String
        Public Property ErrorDescription() As String
            Get
                Return sErrorDescription
            End Get
            Set(ByVal value As String)
                sErrorDescription = value
            End Set
        End Property

        Private sErrorDetails As String
        Public Property ErrorDetails() As String
            Get
                Return sErrorDetails
            End Get
            Set(ByVal value As String)
                sErrorDetails = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Dim sReturn As String = ""
            Const IndentSpaces As Integer = 5

            ' Unset fields are Nothing, which VB treats as equal to empty, so they are skipped.
            If ErrorSource <> "" Then
                sReturn &= Space(toStringIndentLevel * IndentSpaces) & "Source : " & ErrorSource
            End If

            If ErrorNumber <> "" Then
                ' A newline goes between lines only, never before the first one.
                If sReturn <> "" Then : sReturn &= vbNewLine : End If
                sReturn &= Space(toStringIndentLevel * IndentSpaces) & "Number : " & ErrorNumber
            End If

            If ErrorDescription <> "" Then
                If sReturn <> "" Then : sReturn &= vbNewLine : End If
                sReturn &= Space(toStringIndentLevel * IndentSpaces) & "Description : " & ErrorDescription
            End If

            If ErrorDetails <> "" Then
                If sReturn <> "" Then : sReturn &= vbNewLine : End If
                sReturn &= Space(toStringIndentLevel * IndentSpaces) & "Details : " & ErrorDetails
            End If

            ' A trailing newline is always added, so a result with no error fields returns just a
            ' newline.
            sReturn &= vbNewLine

            Return sReturn
        End Function

        Private iIndentLevel As Integer
        ''' <summary>
        ''' Each indent level adds five spaces before every line; level 2 gives 10 spaces.
        ''' </summary>
        Public Property toStringIndentLevel() As Integer
            Get
                Return iIndentLevel
            End Get
            Set(ByVal value As Integer)
                iIndentLevel = value
            End Set
        End Property

    End Class
End Namespace
