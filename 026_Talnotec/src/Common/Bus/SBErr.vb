Namespace Common.Bus
''' <summary>
''' Holds the current error's number, text, detail and user-facing message. Every SetError overload
''' ends in the three- or four-argument form, which raises AfterSetError once the fields are
''' updated.
''' </summary>
Public Class SBErr
    Implements IDisposable

    ''' <summary>
    ''' Standard Talnotec Errors
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TalnotecErrors
        ''' <summary>
        ''' Zero means no error. The named failures use large negative numbers, and the exception
        ''' overloads always report enuGeneralError.
        ''' </summary>
        enuNone = 0
        enuGeneralError = -999999
        enuSoapError = -999998
        enuFileNotExist = -999997
        enuRecordNotExist = -999996
        enuTooManyRecordExists = -999995
    End Enum

    ''' <summary>
    ''' Raised only by the two overridable SetError overloads, after all fields are assigned, so
    ''' handlers read the new values.
    ''' </summary>
    Public Event AfterSetError(sender As Object, e As EventArgs)
    Private prVirheNro As Integer
    Private prVirheTeksti As String
    ''' <summary>
    ''' Starts as "" so the UserFriendlyMessageText getter and ToString fall back to ErrorText until
    ''' a message is set.
    ''' </summary>
    Private prUserFriendlyMessageText As String = ""
    Private prVirheInfo As String
    Private prAppName As String
    ''' <summary>
    ''' Set only by the exception overloads of SetError. Clear does not reset it.
    ''' </summary>
    Private _Exception As Exception
    Public Sub New()
        ' Supplies a fixed default application name.
        Me.New("Talnotec")
    End Sub

    Public Sub New(ByVal vAppName As String)
        prVirheNro = 0
        prAppName = vAppName
    End Sub

    ''' <summary>
    ''' Resets the number and all texts but leaves AppName and Exception as they are, and raises no
    ''' event.
    ''' </summary>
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
        Set(ByVal vAppName As String)
            prAppName = vAppName
        End Set
    End Property

    Public Property ErrorInfo() As String
        Get
            Return prVirheInfo
        End Get
        Set(ByVal vVirheInfo As String)
            prVirheInfo = vVirheInfo
        End Set
    End Property

    Public Property ErrorNumber() As Integer
        Get
            Return prVirheNro
        End Get
        Set(ByVal vVirheNro As Integer)
            prVirheNro = vVirheNro
        End Set
    End Property

    Public Property UserFriendlyMessageText() As String
        Get
            ' Returns the user-facing text only when it is non-empty. Nothing or "" falls back to
            ' ErrorText.
            If prUserFriendlyMessageText Is Nothing = False Then
                If prUserFriendlyMessageText.Length > 0 Then
                    Return prUserFriendlyMessageText
                Else
                    Return prVirheTeksti
                End If
            Else
                Return prVirheTeksti
            End If

        End Get
        Set(ByVal value As String)
            prUserFriendlyMessageText = value
        End Set
    End Property

    Public Property ErrorText() As String
        Get
            Return prVirheTeksti
        End Get
        Set(ByVal vVirheTeksti As String)
            prVirheTeksti = vVirheTeksti
        End Set
    End Property

    Public Property Exception As Exception
        Get
            Return _Exception
        End Get
        Set(ByVal value As Exception)
            _Exception = value
        End Set
    End Property

    Public Overridable Sub SetError(ByVal vVirheNro As Integer, _
                                    ByVal vVirheTeksti As String, _
                                    ByVal vVirheTarkenne As String, _
                                    ByVal vUserFriendlyErrorText As String)
        prVirheNro = vVirheNro
        prVirheTeksti = vVirheTeksti
        prVirheInfo = vVirheTarkenne
        prUserFriendlyMessageText = vUserFriendlyErrorText
        RaiseEvent AfterSetError(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Resets the user-facing text to "" so readers fall back to ErrorText for this error.
    ''' </summary>
    Public Overridable Sub SetError(ByVal vVirheNro As Integer, _
                                    ByVal vVirheTeksti As String, _
                                    ByVal vVirheTarkenne As String)
        prVirheNro = vVirheNro
        prVirheTeksti = vVirheTeksti
        prVirheInfo = vVirheTarkenne
        prUserFriendlyMessageText = ""
        RaiseEvent AfterSetError(Me, New EventArgs)
    End Sub

    Public Sub SetError(ByVal vVirheNro As Integer, _
                        ByVal vVirheTeksti As String)
        SetError(vVirheNro, vVirheTeksti, "")
    End Sub

    Public Sub SetError(ByVal vSberr As SBErr)
        ' Reads the other instance's private fields directly. Its Exception and AppName are not
        ' copied.
        SetError(vSberr.prVirheNro, vSberr.prVirheTeksti, vSberr.ErrorInfo, vSberr.prUserFriendlyMessageText)
    End Sub

    ''' <summary>
    ''' Create Error info from Exception object
    ''' </summary>
    ''' <param name="voEx"></param>
    ''' <remarks></remarks>
    Public Sub SetError(ByVal voEx As Exception)
        ' Exception is stored before SetError runs, so AfterSetError handlers can read it.
        ' ErrorInfo receives the innermost exception's full ToString text.
        Exception = voEx
        SetError(TalnotecErrors.enuGeneralError, voEx.Message, voEx.GetBaseException().ToString())
    End Sub

    ''' <summary>
    ''' Create Error info from InvalidOperationException object. This for Isolated Storage
    ''' </summary>
    ''' <param name="voEx"></param>
    ''' <remarks></remarks>
    Public Sub SetError(ByVal voEx As InvalidOperationException)
        ' Overload resolution picks this for InvalidOperationException arguments. It stores the
        ' same values as the general Exception overload.
        Exception = voEx
        SetError(TalnotecErrors.enuGeneralError, voEx.Message, voEx.GetBaseException().ToString())
    End Sub

    ''' <summary>
    ''' Create Error info from IOException object.
    ''' </summary>
    ''' <param name="voEx"></param>
    ''' <remarks></remarks>
    Public Sub SetError(ByVal voEx As IO.IOException)
        Exception = voEx
        SetError(TalnotecErrors.enuGeneralError, voEx.Message, voEx.GetBaseException().ToString())
    End Sub

    Public Overrides Function ToString() As String
        If prUserFriendlyMessageText IsNot Nothing AndAlso prUserFriendlyMessageText.Length > 0 Then
            Return prUserFriendlyMessageText
        Else
            ' For text "Not found", empty info and number -999996, this gives "Not found", a CrLf,
            ' then "(-999996)".
            Return ErrorText & vbCrLf & ErrorInfo & "(" & ErrorNumber & ")"
        End If
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Flipped on the first Dispose call. Dispose releases nothing else.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' No Finalize because nothing unmanaged to clean up.

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Me.disposedValue = False Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' The class defines no finalizer, so this only follows the standard dispose pattern.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
