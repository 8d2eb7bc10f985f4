' Provides shared error reporting and a common base for the server's domain services. Each
' SBDomainException helper raises a RIA Services DomainException with a fixed numeric code and
' message, so clients receive a distinguishable code. The abstract base fixes the Entity Framework
' context type for its subclasses.
Imports System.Data.Entity
Imports Selranix.QuantityBrowser.Server.Bus

Public Class SBDomainException
    ''' <summary>
    ''' Always throws, so no helper here returns normally. The code travels as the exception's
    ''' ErrorCode next to the message.
    ''' </summary>
    Public Shared Sub ThrowException(vCode As Integer, vErrorMessage As String)
        Throw New System.ServiceModel.DomainServices.Server.DomainException(vErrorMessage, vCode)
    End Sub
    Public Shared Sub ThrowNoSessionException()
        ThrowException(-100002, "Invalid sessionId")
    End Sub
    Public Shared Sub ThrowServerError()
        ThrowException(-100001, "Server error")
    End Sub
    Public Shared Sub ThrowAuthenticationError()
        ThrowException(-100000, "Invalid username or password")
    End Sub
    ''' <summary>
    ''' Rights and limit errors use codes near -2000000, apart from the -1000xx range used for
    ''' session, login and server errors.
    ''' </summary>
    Public Shared Sub ThrowUserRestrictionExceededError()
        ThrowException(-2000001, "User restriction limit exceeded.")
    End Sub
    Public Shared Sub ThrowNoRightsToProgramError()
        ThrowException(-2000002, "No rights to use this application.")
    End Sub
    Public Shared Sub ThrowNoTCMUserRightEditBudget()
        ThrowException(-2000003, "No rights to edit budget")
    End Sub
    Public Shared Sub ThrowEmailFailedError()
        ThrowException(-100006, "Sending email failed.")
    End Sub
    Public Shared Sub ThrowDuplicateIDError()
        ThrowException(-100008, "Duplicate ID")
    End Sub
    Public Shared Sub ThrowLetterDeleteError()
        ThrowException(-100009, "Letter can't be deleted. Remove connections first.")
    End Sub
    Public Shared Sub ThrowOldDatabaseError()
        ThrowException(-100007, "Database version is older than the application.")
    End Sub
    Public Shared Sub ThrowInvalidCustomerCodeError()
        ThrowException(-100010, "Invalid customer code")
    End Sub
    Public Shared Sub ThrowInvalidGalteDorError()
        ThrowException(-100011, "Invalid GalteDor")
    End Sub
    Public Shared Sub ThrowIncorrectDatabaseCompatibilityLevel()
        ThrowException(-100012, "Incorrect Database Compatibility Level. Minimum SQL Server 2005 required.")
    End Sub

End Class

''' <summary>
''' The New constraint lets the Linq-to-Entities base create the ObjectContext itself.
''' </summary>
Public MustInherit Class QBDomainServiceBase(Of MyType As {System.Data.Objects.ObjectContext, New})
    Inherits System.ServiceModel.DomainServices.EntityFramework.LinqToEntitiesDomainService(Of MyType)

    ''' <summary>
    ''' Each subclass must map a session identifier to a context of its type.
    ''' </summary>
    Protected MustOverride Function GetObjectContextBySession(ByVal SessionID As String) As MyType
End Class
Public Class QBWSConst
    ''' <summary>
    ''' As a Const, this value is compiled into every caller.
    ''' </summary>
    Public Const APPNAME As String = "QBrowserWS"
End Class
