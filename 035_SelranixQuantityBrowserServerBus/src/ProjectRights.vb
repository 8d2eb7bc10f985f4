' Answers project access questions for one project ID, using the data source stored at
' construction. Two checks open a new TCMEntities context from the "TCMModel" connection string on
' each call and close it before they return. The third check sends a scalar SQL query over a
' connection created by the same data source. The methods share no state except that data source,
' so they can be called in any order.
Imports System.Data.Common
Imports System.Data.SqlClient

Imports talnotec.Common.Model
Imports Talnotec.AppFramework
Imports talnotec.Common.Bus
Imports talnotec.db

Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Bus.Common

Public Class ProjectRights
    Implements IDisposable

#Region "Private properties"
    ''' <summary>
    ''' Dispose only drops this reference and never disposes the object, so the caller keeps
    ''' ownership of it.
    ''' </summary>
    Private _DataDB As SBAppDataEF
#End Region

#Region "Constructors"
    Sub New(ByVal voDataDB As SBAppDataEF)
        _DataDB = voDataDB
    End Sub

#End Region

#Region "Initializer/Destructor methods"

#End Region

#Region "Public methods"
    Public Function DoesUserHaveRightsToProject(ByVal vProjectID As Integer,
                                                ByVal vRightLevel As TCMCommonType.Rights.TCMProjectRights,
                                                ByVal vLoginWhere As String,
                                                ByVal vIsGalteDoristrator As Boolean) As Boolean
        Using vLDB = New TCMEntities(_DataDB.SourceProperties.EntityConnectionString("TCMModel"))
            ' The table function receives the right level as its integer value. Any returned row
            ' counts as access, so an empty result gives False.
            Dim voThisProjectraw = vLDB.fntbProjectWithUserAndID(CInt(vRightLevel), vLoginWhere, vIsGalteDoristrator, vProjectID)
            If ((From p In voThisProjectraw).Count > 0) Then Return True
        End Using
        Return False
    End Function
    Public Function IsProjectPublishedForProgram(ByVal vProjectID As Integer,
                                     ByVal vProgram_Code As String) As Boolean
        ' An unmatched program code leaves the mask at 0, so the AND test below is always 0 and
        ' the method returns False. Matching ignores case, so "qbrowser" selects 8.
        Dim vBitMask As Integer
        Select Case vProgram_Code.ToLower()
            Case "Production".ToLower()
                vBitMask = 4
            Case "QBrowser".ToLower()
                vBitMask = 8
        End Select

        Using vLDB = New TCMEntities(_DataDB.SourceProperties.EntityConnectionString("TCMModel"))
            ' OhjelmaTyyppi is treated as bit flags. For example, a value of 12 (4+8) passes for
            ' both "Production" and "QBrowser".
            If ((From p In vLDB.Projects
                 Where p.ProjectID = vProjectID And (p.OhjelmaTyyppi And vBitMask) <> 0
                 Select p).Count > 0) Then
                Return True
            End If
        End Using
        Return False
    End Function

    Public Function ReturnProjectRightLevel(ByVal vProjectID As Integer,
                                            ByVal vLoginWhere As String,
                                            ByVal vIsAdministrator As Boolean) As TCMCommonType.Rights.TCMProjectRights

        Using vSQLConnection = _DataDB.CreateConnection(True)
            ' The helpers turn each argument into an SQL literal, and the administrator flag is
            ' sent as a short.
            Dim vrawResult = SBDB.ReadOneValueFromDBWithQuery("SELECT dbo.fnscProjectRights(" & BusToSQL_Int(vProjectID) & "," & BusToSQL_S_DB(vLoginWhere) & "," & RecoToSQL_Short(vIsAdministrator, 0) & ")",
                                                                vSQLConnection)
            If Not vrawResult.HasError Then
                ReturnProjectRightLevel = RecoToBus_Int(vrawResult.ReturnValue)
            Else
                ' A failed read raises an exception with the result's text instead of returning a
                ' default right level.
                Throw New Exception(vrawResult.ToString)
            End If

            _DataDB.TerminateConnectionIF(vSQLConnection)
        End Using
    End Function
#End Region

#Region "Private methods"

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' This guard means a repeated Dispose call changes nothing.
        If Not Me.disposedValue Then
            _DataDB = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
