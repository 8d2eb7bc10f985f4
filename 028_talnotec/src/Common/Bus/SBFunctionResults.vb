Namespace Common.Bus

#Region "Resulst type classes"

''' <summary>
''' Function and Function Result classes.
''' </summary>
Public MustInherit Class SBErrorResultBase
    Implements IDisposable

    ''' <summary>
    ''' Contains error information.
    ''' </summary>
    Public SBErr As New SBErr

    ''' <summary>
    ''' Method: HasError
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Returns Boolean True if there is an error.</remarks>
    Public Function HasError() As Boolean
        ' A nonzero ErrorNumber means an error, and 0 means success. This throws once Dispose has
        ' set SBErr to Nothing.
        Return Not SBErr.ErrorNumber = 0
    End Function

    ''' <summary>
    ''' Method: HasError
    ''' </summary>
    ''' <param Name="voErr"></param>
    ''' <returns></returns>
    ''' <remarks>Sets error to "voErr" [SBErr] if Errornumber <> 0, and returns boolean (True/False).</remarks>
    Public Function HasError(ByVal voErr As SBErr) As Boolean
        ' voErr is written only when this result has an error, so it must be non-null in that
        ' case.
        Dim vsboolean As Boolean = HasError()
        If vsboolean Then
            voErr.SetError(SBErr)
        End If
        Return vsboolean
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Sub New()
        MyBase.New()
    End Sub
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' After disposing, SBErr is Nothing and HasError can no longer be called.
        If Not Me.disposedValue Then
            If disposing Then
                If Not IsNothing(SBErr) Then
                    Me.SBErr.Dispose()
                End If
                Me.SBErr = Nothing

            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class

''' <summary>
''' A result that carries only error information, for functions with no other output.
''' </summary>
Public Class SBFunctionErrorResult
    Inherits SBErrorResultBase

End Class


''' <summary>
''' A worker outcome code, where 0 means OK.
''' </summary>
Public Class SBBackgroundWorkerResult
    Inherits SBGenericResultBase(Of SBBackgroundWorkerResultNumber)
    ''' <summary>
    ''' Enumeration: SBBackgroundWorkerResult.SBBackgroundWorkerResultNumber
    ''' </summary>
    ''' <remarks>Enumeration for SBBackgroundWorkerResult result numbers.</remarks>
    Public Enum SBBackgroundWorkerResultNumber
        OK = 0
        UserCancelled = 1
        ErrorOccured = 2
    End Enum
End Class

''' <summary>
''' ReturnValue holds the function output. It is the type's default unless a defaultValue is given.
''' </summary>
Public MustInherit Class SBGenericResultBase(Of GenericType)
    Inherits SBErrorResultBase
    Public ReturnValue As GenericType
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal defaultValue As GenericType)
        MyBase.new()
        Me.ReturnValue = defaultValue
    End Sub


    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        ' Assigning Nothing resets value types to their default, such as 0 or False.
        Me.ReturnValue = Nothing
    End Sub
End Class

Public Class SBFunctionResult(Of GenericType)
    Inherits SBGenericResultBase(Of GenericType)
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal defaultValue As GenericType)
        MyBase.new(defaultValue)
    End Sub
End Class
''' <summary>
''' A background task result that carries both a ReturnValue and an outcome code.
''' </summary>
Public Class SBFunctionResultBackgroundTask(Of ReturnValueType)
    Inherits SBGenericResultBase(Of ReturnValueType)
    Private _BackgroundResult As SBBackgroundWorkerResult.SBBackgroundWorkerResultNumber = SBBackgroundWorkerResult.SBBackgroundWorkerResultNumber.OK

    Public Property BackgroundResult() As talnotec.Common.Bus.SBBackgroundWorkerResult.SBBackgroundWorkerResultNumber
        Get
            ' An error in SBErr overrides any stored value, so ErrorOccured is reported even after
            ' OK or UserCancelled was set. The stored value comes back once ErrorNumber is 0
            ' again.
            If HasError() Then
                Return talnotec.Common.Bus.SBBackgroundWorkerResult.SBBackgroundWorkerResultNumber.ErrorOccured
            Else
                Return _BackgroundResult
            End If

        End Get
        Set(ByVal value As talnotec.Common.Bus.SBBackgroundWorkerResult.SBBackgroundWorkerResultNumber)
            _BackgroundResult = value
        End Set
    End Property
End Class

''' <summary>
''' Does not derive from SBErrorResultBase and is not disposable.
''' </summary>
Public Class SBSQLClientFunctionResult
    ''' <summary>
    ''' Contains error information.
    ''' </summary>
    Public SBSQLErr As New SBSQLErr
    Public ReturnValue As Long = 0
    Public Function HasError() As Boolean
        ' This checks the first SqlError's number, not GeneralErrorNumber.
        Return Not SBSQLErr.SQLErrorNumber = 0
    End Function
End Class


Public Class SBSQLErr

#Region "SQL Error Codes"


    ''' <summary>
    ''' Enumeration: SBSQLErr.pnuCommonSQLError
    ''' </summary>
    ''' <remarks>List of common database errors.</remarks>
    Public Enum pnuCommonSQLError
        ''' <summary>
        ''' These values are not SQL Server numbers. IsCommonSQLError maps each of them to one or
        ''' more pnuSQLErrorCode values.
        ''' </summary>
        UserDoesNotExistInDatabase = 1
    End Enum

    ''' <summary>
    ''' Enumeration: SBSQLErr.pnuSQLErrorCode
    ''' </summary>
    ''' <remarks>SQL error codes.</remarks>
    Public Enum pnuSQLErrorCode
        ''' <summary>
        ''' These values are SQL Server error numbers, compared against SQLErrorNumber.
        ''' </summary>
        UserDoesNotExistInCurrentDatabase = 15008 'User does not exist in the current database.
        LoginIsAliasedOrMappedToOneOrMoreDatabase = 15175 'Cannot drop the login 'joku'. Remove it from the remote login alias list via sp_dropalias or permit this operation by setting the 'allow updates' option with sp_configure.
        Cannot_Action_Object_BecauseDoesNotExistOrNoPermission_SQL2005 = 15151 'Cannot drop the user 'XXX' because it does not exist or you do not have permission.
        CouldNotDropLoginCurrentlyLoggedIn = 15434 'Could not drop login 'XXX' as the user is currently logged in.
        NotValidLoginOrNoPermission = 15007
        LoginAlreadyExists = 15025
        UserAlreadyExistsInCurrentDatabase = 15023
        LoginAlreadyHasAccountUnderDifferentUserName = 15063 'Login already has an account under a different user name.
    End Enum

#End Region


    Private _SQLErrNumber As Integer = 0
    Public ReadOnly Property SQLErrorNumber() As Integer
        Get
            Return _SQLErrNumber
        End Get
    End Property

    Private _SQLErrMessage As String
    Public ReadOnly Property SQLErrorMessage() As String
        Get
            Return _SQLErrMessage
        End Get
    End Property


    Private _GeneralErrInfo As String = ""
    Public ReadOnly Property GeneralErrorInfo() As String
        Get
            Return _GeneralErrInfo
        End Get
    End Property
    Private _GeneralErrNumber As Integer = 0
    Public ReadOnly Property GeneralErrorNumber() As Integer
        Get
            Return _GeneralErrNumber
        End Get
    End Property

    Private _GeneralErrMessage As String = ""
    Public ReadOnly Property GeneralErrorMessage() As String
        Get
            Return _GeneralErrMessage
        End Get
    End Property


    Private _SQLErrors As System.Data.SqlClient.SqlErrorCollection = Nothing
    Public ReadOnly Property SQLErrors As System.Data.SqlClient.SqlErrorCollection
        Get
            Return _SQLErrors
        End Get
    End Property

    ''' <summary>
    ''' UserDoesNotExistInDatabase matches both 15008 and 15151. Any other vError returns False.
    ''' </summary>
    Public Function IsCommonSQLError(ByVal vError As pnuCommonSQLError) As Boolean
        Dim vsboolean As Boolean = False
        Select Case vError
            Case pnuCommonSQLError.UserDoesNotExistInDatabase
                Select Case SQLErrorNumber
                    Case pnuSQLErrorCode.UserDoesNotExistInCurrentDatabase, pnuSQLErrorCode.Cannot_Action_Object_BecauseDoesNotExistOrNoPermission_SQL2005
                        vsboolean = True
                End Select
            Case Else
                vsboolean = False
        End Select
        Return vsboolean
    End Function

    ''' <summary>
    ''' The SQL number and message come from the first entry in Errors, and the whole collection
    ''' stays in SQLErrors. GeneralErrorInfo holds the base exception's full text, including its
    ''' stack trace.
    ''' </summary>
    Public Sub SetError(ByVal voEx As System.Data.SqlClient.SqlException)
        _GeneralErrNumber = voEx.Number
        _GeneralErrMessage = voEx.Message
        _GeneralErrInfo = voEx.GetBaseException.ToString
        _SQLErrors = voEx.Errors
        _SQLErrNumber = voEx.Errors(0).Number
        _SQLErrMessage = voEx.Errors(0).Message
    End Sub

End Class

#End Region

End Namespace
