' Keeps database connection settings and a cached SqlClient connection string. The server,
' database, user, password and authentication setters each rebuild that string through
' CreateConnectionString, so it always follows the latest of those values. Two functions build
' separate connection strings for a master login. They fetch the login's user and password from
' ciSettings over a caller-supplied SqlConnection and return an SBFunctionResult that carries
' either the string or the lookup error. SBWebErr passes faults to its base class, and SBDebug
' steps through the characters of a string.
Namespace QuariRex
Public Class SBWebDbSettings
    Private prConnectionString As String
    Private prServer As String
    Private prDatabase As String
    Private prUser As String
    Private prPassword As String
    ''' <summary>
    ''' False by default, so until a caller sets IsAuthenticated the cached string uses the User ID
    ''' and password form.
    ''' </summary>
    Private _IsAuthenticated As Boolean = False
    ''' <summary>
    ''' Stored as a plain Integer with no check against the enums below, and it is not read by any
    ''' of the connection-string builders.
    ''' </summary>
    Private pryDatabaseType As Integer
    Private pryReturnCostInformation As Boolean
    Private pryReturnLaborInformation As Boolean
    Private pryDatabaseVersion As Integer
    Private pryCheckAssemblyClassificationReference As Boolean

    ''' <summary>
    ''' Every setter that changes a connection part calls this, so a value assigned directly through
    ''' ConnectionString lasts only until the next such setter runs.
    ''' </summary>
    Private Sub CreateConnectionString()
        prConnectionString = ReturnSQLClientConnectionString()
    End Sub

    Public Enum pnuADOTietokannanTyyppi As Integer
        ''' <summary>
        ''' Minus one lies outside the range of the real types, which start at zero.
        ''' </summary>
        pniNone = -1
        pniAccess = 0
        pniMicrosoftSQLServer = 1
        'Oletuksena Access
        'Nämä Tiedostotietokannat eivät välttämättä toimi erikoisempien ominaisuuksien kuten SQL92-kielen kanssa
        pniDBaseIII = 2
        pniDBaseIV = 3
        pniDBase5 = 4
        pniExcel3 = 5
        ''' <summary>
        ''' Shares the value 5 with pniExcel3, so the two names are interchangeable, and converting
        ''' 5 back to a name yields only one of them.
        ''' </summary>
        pniExcel4 = 5
        pniExcel95 = 6
        pniExcel97 = 7
        pniExcel2000 = 8
    End Enum

    ''' <summary>
    ''' Repeats the Access and SQL Server values of pnuADOTietokannanTyyppi, so an Integer converts
    ''' between the two enums unchanged.
    ''' </summary>
    Public Enum pnuDBMS As Integer
        Access = pnuADOTietokannanTyyppi.pniAccess
        SQLServer = pnuADOTietokannanTyyppi.pniMicrosoftSQLServer

    End Enum

    ''' <summary>
    ''' Returns a SqlClient-style string, for example "User ID=u;password=p;Initial Catalog=db;Data
    ''' Source = srv;Application Name=QuariRex;".
    ''' </summary>
    Public Function ReturnSQLClientConnectionString() As String
        Dim lcNew As System.Text.StringBuilder
        Dim lcResult As String

        lcNew = New System.Text.StringBuilder()
        ' In integrated mode no user or password is written. With Server "srv", Database "db" and
        ' IsAuthenticated True, the result is "Integrated Security=SSPI ;Initial Catalog=db;Data
        ' Source = srv;Application Name=QuariRex;".
        If IsAuthenticated Then
            lcNew.Append("Integrated Security=SSPI ;")
        Else
            lcNew.Append("User ID=" & Talnotec.Common.Bus.SBFormat.BusToSQL_S_DataTable(prUser) & ";")
            lcNew.Append("password=" & Talnotec.Common.Bus.SBFormat.BusToSQL_S_DataTable(prPassword) & ";")
        End If
        ' Database and server are appended as given, and only the user and password pass through
        ' BusToSQL_S_DataTable.
        lcNew.Append("Initial Catalog=" & prDatabase & ";")
        lcNew.Append("Data Source = " & prServer & ";")
        lcNew.Append("Application Name=QuariRex;")
        lcResult = lcNew.ToString()
        lcNew = Nothing
        Return lcResult
    End Function

    ''' <summary>
    ''' Builds an OLE DB string for the master database with the master login. It always uses a SQL
    ''' login, whatever IsAuthenticated says.
    ''' </summary>
    Public Function OleDBMasterDBConnectionString(ByVal voConnection As SqlClient.SqlConnection) As Talnotec.Common.Bus.SBFunctionResult(Of String)
        Dim lcResult As New Talnotec.Common.Bus.SBFunctionResult(Of String)
        Dim lcUser As String = ""
        Dim lcPW As String = ""
        Dim loResult As Talnotec.Common.Bus.SBFunctionResult(Of String)

        loResult = ciSettings.DBMasterUser(voConnection)
        If Not loResult.HasError() Then
            lcUser = loResult.ReturnValue
        Else
            lcResult.SBErr.SetError(loResult.SBErr)
        End If
        loResult = Nothing

        ' The password lookup runs even when the user lookup failed, so the errors of both lookups
        ' reach lcResult.SBErr.
        loResult = ciSettings.DBMasterUserPW(voConnection)
        If Not loResult.HasError() Then
            lcPW = loResult.ReturnValue
        Else
            lcResult.SBErr.SetError(loResult.SBErr)
        End If
        loResult = Nothing

        ' The string is built only when neither lookup failed. Otherwise ReturnValue keeps its
        ' initial value and callers must check HasError.
        If Not lcResult.HasError Then
            Dim lcCred As New System.Text.StringBuilder()
            ' AppendKeyValuePair writes key=value and puts a semicolon before every pair after the
            ' first. With user "u" and password "p", lcCred holds "User ID=u;password=p".
            System.Data.Common.DbConnectionStringBuilder.AppendKeyValuePair(lcCred, "User ID", lcUser)
            System.Data.Common.DbConnectionStringBuilder.AppendKeyValuePair(lcCred, "password", lcPW)
            lcResult.ReturnValue = "Provider=MSDataShape;Data Provider=SQLOLEDB.1;Application Name=QuariRex;" &
                                    lcCred.ToString() & ";" &
                                    "Initial Catalog=master;Data Source = " & prServer & ";"
        End If
        Return lcResult
    End Function

    ''' <summary>
    ''' Matches OleDBMasterDBConnectionString in its lookups and error handling, but it emits
    ''' SqlClient syntax and takes the catalog from vDB. It always uses the master login's
    ''' credentials, even when IsAuthenticated is set.
    ''' </summary>
    Public Function ReturnSQLClientMasterDBConnectionString(ByVal vDB As String, ByVal voConnection As SqlClient.SqlConnection) As Talnotec.Common.Bus.SBFunctionResult(Of String)
        Dim lcResult As New Talnotec.Common.Bus.SBFunctionResult(Of String)
        Dim lcUser As String = ""
        Dim lcPW As String = ""
        Dim lcNew As System.Text.StringBuilder
        Dim loResult As Talnotec.Common.Bus.SBFunctionResult(Of String)

        lcNew = New System.Text.StringBuilder()

        loResult = ciSettings.DBMasterUser(voConnection)
        If Not loResult.HasError() Then
            lcUser = loResult.ReturnValue
        Else
            lcResult.SBErr.SetError(loResult.SBErr)
        End If
        loResult = Nothing

        loResult = ciSettings.DBMasterUserPW(voConnection)
        If Not loResult.HasError() Then
            lcPW = loResult.ReturnValue
        Else
            lcResult.SBErr.SetError(loResult.SBErr)
        End If
        loResult = Nothing

        If Not lcResult.HasError Then
            lcNew.Append("User ID=" & Talnotec.Common.Bus.SBFormat.BusToSQL_S_DataTable(lcUser) & ";")
            lcNew.Append("password=" & Talnotec.Common.Bus.SBFormat.BusToSQL_S_DataTable(lcPW) & ";")
            ' vDB is inserted as given. Unlike the OLE DB variant, the catalog is not fixed to
            ' master.
            lcNew.Append("Initial Catalog=" & vDB & ";")
            lcNew.Append("Data Source = " & prServer & ";")
            lcNew.Append("Application Name=QuariRex;")
            lcResult.ReturnValue = lcNew.ToString()
        End If
        lcNew = Nothing
        Return lcResult
    End Function

    Public Property ConnectionString() As String
        Get
            Return prConnectionString
        End Get
        Set(value As String)
            prConnectionString = value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return prServer
        End Get
        Set(ByVal vNewValue As String)
            prServer = vNewValue
            CreateConnectionString()
        End Set
    End Property

    Public Property Database() As String
        Get
            Return prDatabase
        End Get
        Set(ByVal vNewValue As String)
            prDatabase = vNewValue
            CreateConnectionString()
        End Set
    End Property

    Public Property IsAuthenticated() As Boolean
        Get
            Return _IsAuthenticated
        End Get
        Set(ByVal vNewValue As Boolean)
            _IsAuthenticated = vNewValue
            CreateConnectionString()
        End Set
    End Property

    Public Property User() As String
        Get
            Return prUser
        End Get
        Set(ByVal vNewValue As String)
            prUser = vNewValue
            CreateConnectionString()
        End Set
    End Property

    Public Property Password() As String
        Get
            Return prPassword
        End Get
        Set(ByVal vNewValue As String)
            prPassword = vNewValue
            CreateConnectionString()
        End Set
    End Property

    ''' <summary>
    ''' Like the remaining properties below, this one only stores a value and does not touch the
    ''' cached connection string.
    ''' </summary>
    Public Property DatabaseType() As Integer
        Get
            Return pryDatabaseType
        End Get
        Set(ByVal value As Integer)
            pryDatabaseType = value
        End Set
    End Property

    Public Property DatabaseVersion() As Integer
        Get
            Return pryDatabaseVersion
        End Get
        Set(ByVal value As Integer)
            pryDatabaseVersion = value
        End Set
    End Property

    Public Property ReturnCostInformation() As Boolean
        Get
            Return pryReturnCostInformation
        End Get
        Set(ByVal value As Boolean)
            pryReturnCostInformation = value
        End Set
    End Property

    Public Property ReturnLaborInformation() As Boolean
        Get
            Return pryReturnLaborInformation
        End Get
        Set(ByVal value As Boolean)
            pryReturnLaborInformation = value
        End Set
    End Property


    Public Property CheckAssemblyClassificationReference() As Boolean
        Get
            Return pryCheckAssemblyClassificationReference
        End Get
        Set(value As Boolean)
            pryCheckAssemblyClassificationReference = value
        End Set
    End Property
End Class

''' <summary>
''' The error class is shared with the admin site: its body is talnotec.Common.Web.SBWebErr (028).
''' </summary>
Public Class SBWebErr
    Inherits talnotec.Common.Web.SBWebErr

    ''' <summary>The service's callers also set a fault without the header flag; it is then False.</summary>
    Public Overloads Sub AsetaVirhe(ByVal vVirheNro As Long, ByVal vVirheTeksti As String, ByVal voFaultCode As System.Xml.XmlQualifiedName, ByVal vFaultString As String, Optional ByVal vHeaderException As Boolean = False)
        ' Passes every argument through unchanged. The optional flag defaults to False when a
        ' caller leaves it out.
        MyBase.AsetaVirhe(vVirheNro, vVirheTeksti, voFaultCode, vFaultString, vHeaderException)
    End Sub
End Class

Friend Class SBDebug
    Public Shared Sub DebugPrintStringCharAscii(ByVal vString As String)
        Dim I As Integer
        Dim s As String
        Dim lcChar As Char
        s = vString


        ' Indexes run from 0 to Length - 1, so an empty string skips the loop, and a Nothing
        ' argument fails at s.Length.
        For I = 0 To s.Length - 1
            lcChar = s.Chars(I)
        Next
    End Sub

End Class
End Namespace
