Option Explicit On
Option Strict On

Imports System.Security.Cryptography
Imports talnotec.Common.Bus
Imports System.Text
Imports talnotec.db
Imports System.Data.SqlClient

''' <summary>
''' Stores and checks program activation in a SQL Server database, and builds and validates text
''' activation codes. Activation state is an encrypted "server + database + quantity" string saved
''' under a settings key for each license type. Its encryption key mixes the current count of
''' License rows of that type with the server and database names read from the connection. So
''' SetProgramActivationQuantityToDB must be rerun whenever those rows change, and
''' ReturnProgramActivationQuantityFromDB and CheckProgramActivation decode that string again. The
''' code half derives codes from a company name through LaskeKoodi and a set of digit, ASCII and
''' padding helpers, and PalautaLisenssiOikeudet recomputes a code to validate it and recover its
''' rights number.
''' </summary>
Public Class clsBLicenses

#Region "Program Activation"

    ''' <summary>
    ''' Maps a license type to the name under which its encrypted quantity is kept in the
    ''' "All_Programs" settings group. Alias members of pnuLicenseRowType share values, so they map
    ''' to the same key, and any other value gives an empty key.
    ''' </summary>
    Public Shared Function GetSettingsKeyByLicenseType(ByVal vLicenseType As pnuLicenseRowType) As String

        Dim vKey As String = ""

        Select Case vLicenseType
            Case pnuLicenseRowType.enuiLinkProject
                vKey = "iLinkProjectLicense"
            Case pnuLicenseRowType.enuTCMBrowser
                vKey = "QBrowserUserLicense"
            Case pnuLicenseRowType.enuTCMProduction
                vKey = "ProductionUserLicense"
        End Select

        Return vKey

    End Function

    ''' <summary>
    ''' Only the browser and production types have a ProgramAccessLog code; the iLink project type
    ''' and anything else give "". RepairProgramActivation never passes "" because iLink goes down
    ''' the AsiakasKentta path.
    ''' </summary>
    Public Shared Function GetProgramCodeByLicenseType(ByVal vLicenseType As pnuLicenseRowType) As String

        Dim vCode As String = ""

        Select Case vLicenseType
            Case pnuLicenseRowType.enuTCMBrowser
                vCode = "QBrowser"
            Case pnuLicenseRowType.enuTCMProduction
                vCode = "Production"
        End Select

        Return vCode

    End Function

    ''' <summary>
    ''' Recomputes the quantity for a type and stores it encrypted, stopping at the first error.
    ''' Example: two rows of the type with quantities summing to 15, server "SRV", database "DB"
    ''' give key "2SRVDB" and plain text "SRVDB15". The return value is the summed quantity.
    ''' </summary>
    Public Shared Function SetProgramActivationQuantityToDB(ByVal vLicenseType As pnuLicenseRowType, ByVal vServer As String, ByVal vDatabase As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer)

        Dim vrResult As New SBFunctionResult(Of Integer)
        Dim vCryptedValue As String
        Dim vLicenseRowCount As Integer
        Dim vCryptKey As String
        Dim vQuantity As Integer
        Dim vSettingsKey As String = GetSettingsKeyByLicenseType(vLicenseType)

        ' The row count is part of the key, so it has to be read from the same License rows whose
        ' quantity is stored; a later insert or delete of rows of this type makes the saved value
        ' use an outdated key.
        Dim vrCount = ReturnLicenseRowCount(vLicenseType, voConnection)

        If Not vrCount.HasError Then
            vLicenseRowCount = vrCount.ReturnValue
        Else
            vrResult.SBErr.SetError(vrCount.SBErr)
        End If

        vrCount = Nothing

        If Not vrResult.HasError Then

            Dim vrSum = ReturnLicenseRowQuantitySum(vLicenseType, voConnection)

            If Not vrSum.HasError Then
                vQuantity = vrSum.ReturnValue
            Else
                vrResult.SBErr.SetError(vrSum.SBErr)
            End If

            vrSum = Nothing

        End If

        If Not vrResult.HasError Then

            vCryptKey = CreateCryptKey(vServer, vDatabase, vLicenseRowCount)
            ' Server, database and quantity are joined with no separator; the reader removes the
            ' two names by their lengths, so both must be the same strings at read time.
            vCryptedValue = SBCrypt.IB1300StringCrypt(CreateCryptstring(vServer, vDatabase, vQuantity), vCryptKey, SBCrypt.SBCryptModeEnum.enuEncrypt)

            Dim vrSave = Admin.ciSettings.SaveStringSettingValue("All_Programs", vSettingsKey, vCryptedValue, voConnection)

            If Not vrSave.HasError Then
                vrResult.ReturnValue = vQuantity
            Else
                vrResult.SBErr.SetError(vrSave.SBErr)
            End If

            vrSave = Nothing

        End If

        Return vrResult

    End Function

    ''' <summary>
    ''' Counts projects marked by an AsiakasKentta row whose Tunnus is enuAKPROJLinked and whose
    ''' ArvoN is true; DeleteExpressProjectActivatedMark removes these marks.
    ''' </summary>
    Public Shared Function ReturnActivatedExpressProjectCount(ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer)

        Dim vrResult As New SBFunctionResult(Of Integer)
        Dim vSQL As New StringBuilder

        vSQL.Append("SELECT Count(Projekti_ID) AS ActivatedCount FROM AsiakasKentta ")
        vSQL.Append(" WHERE Tunnus = " & SBFormat.BusToSQL_S_DB("enuAKPROJLinked"))
        vSQL.Append(" AND ArvoN = " & SBFormat.BusToSQL_TF(True))

        Dim vRc = SBDB.ReadOneValueFromDBWithQuery(vSQL.ToString, voConnection)

        If Not vRc.HasError Then
            vrResult.ReturnValue = SBFormat.RecoToBus_Int(vRc.ReturnValue)
        Else
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        vRc = Nothing

        Return vrResult

    End Function

    ''' <summary>
    ''' Count(UserID) counts active rows with a non-null UserID, not distinct users.
    ''' </summary>
    Public Shared Function ReturnActiveProgramAccessLogCount(ByVal vProgramCode As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer)

        Dim vrResult As New SBFunctionResult(Of Integer)
        Dim vSQL As New StringBuilder

        vSQL.Append("SELECT Count(UserID) AS ActivatedCount FROM ProgramAccessLog ")
        vSQL.Append(" WHERE ProgramCode = " & SBFormat.BusToSQL_S_DB(vProgramCode))
        vSQL.Append(" AND Active = " & SBFormat.BusToSQL_TF(True))

        Dim vRc = SBDB.ReadOneValueFromDBWithQuery(vSQL.ToString, voConnection)

        If Not vRc.HasError Then
            vrResult.ReturnValue = SBFormat.RecoToBus_Int(vRc.ReturnValue)
        Else
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        vRc = Nothing

        Return vrResult

    End Function

    ''' <summary>
    ''' Removes every row for the program code, active or not.
    ''' </summary>
    Public Shared Function DeleteProgramAccessLog(ByVal vProgramCode As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim vrResult As New SBFunctionErrorResult
        Dim vSQL As New StringBuilder

        vSQL.Append("DELETE FROM ProgramAccessLog ")
        vSQL.Append(" WHERE ProgramCode = " & SBFormat.BusToSQL_S_DB(vProgramCode))

        Dim vRc = SBDB.SQLExecute(vSQL.ToString, voConnection)

        If vRc.HasError Then
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        vRc = Nothing

        Return vrResult

    End Function

    ''' <summary>
    ''' Deletes every mark with this Tunnus, whatever its ArvoN value, so inactive marks go too.
    ''' </summary>
    Public Shared Function DeleteExpressProjectActivatedMark(ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim vrResult As New SBFunctionErrorResult
        Dim vSQL As New StringBuilder

        vSQL.Append("DELETE FROM AsiakasKentta ")
        vSQL.Append(" WHERE Tunnus = " & SBFormat.BusToSQL_S_DB("enuAKPROJLinked"))

        Dim vRc = SBDB.SQLExecute(vSQL.ToString, voConnection)

        If vRc.HasError Then
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        vRc = Nothing

        Return vrResult

    End Function

    ''' <summary>
    ''' Removing the rows changes the row count used in the crypt key, so the stored quantity must
    ''' be rewritten afterwards, as RepairProgramActivation does.
    ''' </summary>
    Public Shared Function DeleteProgramLicenseRows(ByVal vType As pnuLicenseRowType, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim vrResult As New SBFunctionErrorResult
        Dim vSQL As New StringBuilder

        vSQL.Append("DELETE FROM License ")
        vSQL.Append(" WHERE LicenseType = " & SBFormat.BusToSQL_Int(CInt(vType)))

        Dim vRc = SBDB.SQLExecute(vSQL.ToString, voConnection)

        If vRc.HasError Then
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        vRc = Nothing

        Return vrResult

    End Function

    ''' <summary>
    ''' Reads server and database from the connection first; if that fails the decode is skipped and
    ''' the error is returned.
    ''' </summary>
    Public Shared Function ReturniLinkActivationQuantityFromDB(ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer?)

        Dim vrResult As New SBFunctionResult(Of Integer?)
        Dim vServer As String = ""
        Dim vDatabase As String = ""

        Dim vrInfo = ReturnDBAndServerInfo(voConnection)

        If Not vrInfo.HasError Then
            vServer = vrInfo.ReturnValue.Server
            vDatabase = vrInfo.ReturnValue.DataBase
        Else
            vrResult.SBErr.SetError(vrInfo.SBErr)
        End If

        vrInfo = Nothing

        If Not vrResult.HasError Then
            ' The whole result is replaced, so any error or value comes from the decode call.
            vrResult = ReturnProgramActivationQuantityFromDB(pnuLicenseRowType.enuiLinkProject, vServer, vDatabase, voConnection)
        End If

        Return vrResult

    End Function

    ''' <summary>
    ''' Returns the decoded quantity, or Nothing when the stored value is missing (for iLink) or
    ''' does not decode to the expected form. Example: key "2SRVDB" turns the stored text back into
    ''' "SRVDB15", the prefixes "SRV" and "DB" are checked and removed, and "15" becomes 15.
    ''' </summary>
    Public Shared Function ReturnProgramActivationQuantityFromDB(ByVal vLicenseType As pnuLicenseRowType, ByVal vServer As String, ByVal vDatabase As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer?)

        Dim vrResult As New SBFunctionResult(Of Integer?)
        Dim vCryptedValue As String = ""
        Dim vDecryptedValue As String
        Dim vCryptKey As String
        Dim vLicenseRowCount As Integer
        Dim vQuantityText As String
        Dim vSettingsKey As String = GetSettingsKeyByLicenseType(vLicenseType)

        Dim vrSetting = Admin.ciSettings.ReturnStringSettingValue("All_Programs", vSettingsKey, "", voConnection)

        If Not vrSetting.HasError Then
            vCryptedValue = vrSetting.ReturnValue
        Else
            vrResult.SBErr.SetError(vrSetting.SBErr)
        End If

        vrSetting = Nothing

        If Not vrResult.HasError Then

            Dim vrCount = ReturnLicenseRowCount(vLicenseType, voConnection)

            If Not vrCount.HasError Then
                vLicenseRowCount = vrCount.ReturnValue
            Else
                vrResult.SBErr.SetError(vrCount.SBErr)
            End If

            vrCount = Nothing

        End If

        If Not vrResult.HasError Then

            ' A blank setting means nothing was stored. For iLink that gives Nothing (not
            ' activated). For the other types it gives 0, which CheckProgramActivation counts as
            ' activated.
            If Len(Trim(vCryptedValue)) <> 0 Then

                ' The key must be built from the same row count that was used when the value was
                ' saved.
                vCryptKey = CreateCryptKey(vServer, vDatabase, vLicenseRowCount)
                vDecryptedValue = SBCrypt.IB1300StringCrypt(vCryptedValue, vCryptKey, SBCrypt.SBCryptModeEnum.enuDecrypt)

                If Len(Trim(vDecryptedValue)) <> 0 Then

                    ' Requires at least one character beyond the two prefixes, which also keeps
                    ' the following Substring calls within the string.
                    If Len(Trim(vDecryptedValue)) > Len(vServer) + Len(vDatabase) Then

                        ' Plain = comparison under the default binary compare, so the server name
                        ' must match case exactly.
                        If vDecryptedValue.Substring(0, Len(vServer)) = vServer Then

                            vQuantityText = vDecryptedValue.Substring(Len(vServer))

                            If vQuantityText.Substring(0, Len(vDatabase)) = vDatabase Then

                                vQuantityText = vQuantityText.Substring(Len(vDatabase))

                                ' Text after the prefixes that is not numeric yields Nothing
                                ' rather than an error.
                                If IsNumeric(vQuantityText) Then
                                    vrResult.ReturnValue = SBFormat.UiToBus_Int(vQuantityText)
                                Else
                                    vrResult.ReturnValue = Nothing
                                End If
                            Else
                                vrResult.ReturnValue = Nothing
                            End If
                        Else
                            vrResult.ReturnValue = Nothing
                        End If
                    Else
                        vrResult.ReturnValue = Nothing
                    End If
                Else
                    vrResult.ReturnValue = Nothing
                End If

            ElseIf vLicenseType = pnuLicenseRowType.enuiLinkProject Then
                vrResult.ReturnValue = Nothing
            Else
                vrResult.ReturnValue = 0
            End If

        End If

        Return vrResult

    End Function

    ''' <summary>
    ''' Count(Code) counts License rows of the type with a non-null Code; this number goes into the
    ''' crypt key.
    ''' </summary>
    Private Shared Function ReturnLicenseRowCount(ByVal vType As pnuLicenseRowType, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer)

        Dim vrResult As New SBFunctionResult(Of Integer)
        Dim vSQL As New StringBuilder

        vSQL.Append("SELECT Count(Code) FROM License ")
        vSQL.Append(" WHERE LicenseType = " & SBFormat.BusToSQL_Int(CInt(vType)))

        Dim vRc = SBDB.ReadOneValueFromDBWithQuery(vSQL.ToString, voConnection)

        If Not vRc.HasError Then
            vrResult.ReturnValue = SBFormat.RecoToBus_Int(vRc.ReturnValue)
        Else
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        vRc = Nothing

        Return vrResult

    End Function

    ''' <summary>
    ''' Sums Quantity over the type's rows; with no rows SQL returns NULL, which RecoToBus_Int
    ''' converts.
    ''' </summary>
    Private Shared Function ReturnLicenseRowQuantitySum(ByVal vType As pnuLicenseRowType, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer)

        Dim vrResult As New SBFunctionResult(Of Integer)
        Dim vSQL As New StringBuilder

        vSQL.Append("SELECT SUM(Quantity) FROM License ")
        vSQL.Append(" WHERE LicenseType = " & SBFormat.BusToSQL_Int(CInt(vType)))

        Dim vRc = SBDB.ReadOneValueFromDBWithQuery(vSQL.ToString, voConnection)

        If Not vRc.HasError Then
            vrResult.ReturnValue = SBFormat.RecoToBus_Int(vRc.ReturnValue)
        Else
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        vRc = Nothing

        Return vrResult

    End Function

    ''' <summary>
    ''' Example: count 3, server "SRV", database "DB" gives "3SRVDB".
    ''' </summary>
    Private Shared Function CreateCryptKey(ByVal vServer As String, ByVal vDataBase As String, ByVal vLicenseRowCount As Integer) As String

        Return vLicenseRowCount.ToString & vServer & vDataBase

    End Function

    ''' <summary>
    ''' This key has no row count, so values saved with it do not depend on how many License rows
    ''' exist.
    ''' </summary>
    Private Shared Function CreateCryptKey(ByVal vServer As String, ByVal vDataBase As String) As String

        Return vServer & vDataBase

    End Function

    Private Shared Function CreateCryptstring(ByVal vServer As String, ByVal vDataBase As String, ByVal vQuantity As Integer) As String

        Return vServer & vDataBase & CStr(vQuantity)

    End Function

    ''' <summary>
    ''' Prefers the instance name and falls back to the server name, then adds the current database
    ''' name.
    ''' </summary>
    Public Shared Function ReturnDBAndServerInfo(ByVal voConnection As SqlConnection) As SBFunctionResult(Of ciServerInfo)

        Dim vrResult As New SBFunctionResult(Of ciServerInfo)
        Dim vUseServerName As Boolean
        Dim voServerInfo As New ciServerInfo

        Dim vrInstance = SBDB.ReadOneValueFromDBWithQuery("SELECT SERVERPROPERTY('InstanceName')", voConnection)

        If Not vrInstance.HasError Then
            ' A default instance returns NULL here, so ServerName is read instead; for a named
            ' instance Server holds only the instance name.
            If SBYle.YLEOnkoArvoTyhjaTaiNull(vrInstance.ReturnValue) Then
                vUseServerName = True
            Else
                voServerInfo.Server = SBFormat.RecoToBus_S(vrInstance.ReturnValue)
            End If
        Else
            vrResult.SBErr.SetError(vrInstance.SBErr)
        End If

        vrInstance = Nothing

        If Not vrResult.HasError Then

            If vUseServerName Then

                Dim vrServer = SBDB.ReadOneValueFromDBWithQuery("SELECT SERVERPROPERTY('ServerName')", voConnection)

                If Not vrServer.HasError Then
                    voServerInfo.Server = SBFormat.RecoToBus_S(vrServer.ReturnValue)
                Else
                    vrResult.SBErr.SetError(vrServer.SBErr)
                End If

                vrServer = Nothing

            End If

        End If

        If Not vrResult.HasError Then

            Dim vrDatabase = SBDB.ReadOneValueFromDBWithQuery("SELECT DB_NAME()", voConnection)

            If Not vrDatabase.HasError Then
                voServerInfo.DataBase = SBFormat.RecoToBus_S(vrDatabase.ReturnValue)
            Else
                vrResult.SBErr.SetError(vrDatabase.SBErr)
            End If

            vrDatabase = Nothing

        End If

        ' ReturnValue is set even after an error, so it may be only partly filled; callers test
        ' HasError first.
        vrResult.ReturnValue = voServerInfo

        Return vrResult

    End Function

    ''' <summary>
    ''' The iLink project is always listed. Browser and production are listed only when their
    ''' settings value is non-blank, so a failed read leaves that program out while the other read
    ''' still runs.
    ''' </summary>
    Public Shared Function ReturnEnteredProgramActivation(ByVal voConnection As SqlConnection) As SBFunctionResult(Of List(Of pnuLicenseRowType))

        Dim vrResult As New SBFunctionResult(Of List(Of pnuLicenseRowType))
        Dim voPrograms As New List(Of pnuLicenseRowType)

        voPrograms.Add(pnuLicenseRowType.enuiLinkProject)

        Dim vSettingsKey As String = GetSettingsKeyByLicenseType(pnuLicenseRowType.enuTCMBrowser)

        Dim vrBrowser = Admin.ciSettings.ReturnStringSettingValue("All_Programs", vSettingsKey, "", voConnection)

        If Not vrBrowser.HasError(vrResult.SBErr) AndAlso Len(Trim(vrBrowser.ReturnValue)) <> 0 Then
            voPrograms.Add(pnuLicenseRowType.enuTCMBrowser)
        End If

        vSettingsKey = GetSettingsKeyByLicenseType(pnuLicenseRowType.enuTCMProduction)

        Dim vrProduction = Admin.ciSettings.ReturnStringSettingValue("All_Programs", vSettingsKey, "", voConnection)

        If Not vrProduction.HasError(vrResult.SBErr) AndAlso Len(Trim(vrProduction.ReturnValue)) <> 0 Then
            voPrograms.Add(pnuLicenseRowType.enuTCMProduction)
        End If

        vrResult.ReturnValue = voPrograms

        Return vrResult

    End Function

    ''' <summary>
    ''' True when the quantity decoded or defaulted to 0, False when it came back Nothing.
    ''' </summary>
    Public Shared Function CheckProgramActivation(ByVal voConnection As SqlConnection, ByVal vLicenseType As pnuLicenseRowType, ByVal viServerInfo As ciServerInfo) As SBFunctionResult(Of Boolean)

        Dim vrResult As New SBFunctionResult(Of Boolean)

        Dim vrQuantity = ReturnProgramActivationQuantityFromDB(vLicenseType, viServerInfo.Server, viServerInfo.DataBase, voConnection)

        If Not vrQuantity.HasError Then
            If vrQuantity.ReturnValue.HasValue Then
                vrResult.ReturnValue = True
            Else
                vrResult.ReturnValue = False
            End If
        Else
            vrResult.SBErr.SetError(vrQuantity.SBErr)
        End If

        Return vrResult

    End Function

    ''' <summary>
    ''' With vCheckAll True, all three types are checked; with False, checking stops after the first
    ''' type that fails. voErrorPrograms must be an existing list, and failing types are appended in
    ''' the order iLink, browser, production.
    ''' </summary>
    Public Shared Function CheckAllProgramActivations(ByVal voConnection As SqlConnection, ByVal vCheckAll As Boolean, ByVal voErrorPrograms As List(Of pnuLicenseRowType)) As SBFunctionResult(Of Boolean)

        Dim vrResult As New SBFunctionResult(Of Boolean)
        Dim voServerInfo As ciServerInfo = Nothing

        vrResult.ReturnValue = True

        Dim vrInfo = ReturnDBAndServerInfo(voConnection)

        If Not vrInfo.HasError Then

            voServerInfo = vrInfo.ReturnValue

            ' Both names must be non-blank because they form the crypt key and the expected prefix
            ' of the decrypted text; otherwise error -999999 is set and no type is checked.
            If Not (Len(Trim(voServerInfo.Server)) <> 0 And Len(Trim(voServerInfo.DataBase)) <> 0) Then
                vrResult.SBErr.SetError(-999999, Resources.Resource.ERR00018)
            End If
        Else
            vrResult.SBErr.SetError(vrInfo.SBErr)
        End If

        vrInfo = Nothing

        If Not vrResult.HasError Then

            ' ReturnValue is still True at this point, so the iLink check always runs when there
            ' is no error.
            If vCheckAll OrElse vrResult.ReturnValue Then

                Dim vriLink = CheckProgramActivation(voConnection, pnuLicenseRowType.enuiLinkProject, voServerInfo)

                If Not vriLink.HasError(vrResult.SBErr) AndAlso Not vriLink.ReturnValue Then
                    voErrorPrograms.Add(pnuLicenseRowType.enuiLinkProject)
                    vrResult.ReturnValue = False
                End If

            End If

        End If

        If Not vrResult.HasError Then

            ' Runs when every type is requested or no earlier type has failed.
            If vCheckAll OrElse vrResult.ReturnValue Then

                Dim vrBrowser = CheckProgramActivation(voConnection, pnuLicenseRowType.enuTCMBrowser, voServerInfo)

                If Not vrBrowser.HasError(vrResult.SBErr) AndAlso Not vrBrowser.ReturnValue Then
                    voErrorPrograms.Add(pnuLicenseRowType.enuTCMBrowser)
                    vrResult.ReturnValue = False
                End If

            End If

        End If

        If Not vrResult.HasError Then

            If vCheckAll OrElse vrResult.ReturnValue Then

                Dim vrProduction = CheckProgramActivation(voConnection, pnuLicenseRowType.enuTCMProduction, voServerInfo)

                If Not vrProduction.HasError(vrResult.SBErr) AndAlso Not vrProduction.ReturnValue Then
                    voErrorPrograms.Add(pnuLicenseRowType.enuTCMProduction)
                    vrResult.ReturnValue = False
                End If

            End If

        End If

        Return vrResult

    End Function

#End Region

#Region "Code Calculation"


#Region "Enums"
    ''' <summary>
    ''' Powers of two, so values combine as bit flags in a rights number; for example, iLink project
    ''' plus production is 1 + 4 = 5.
    ''' </summary>
    Public Enum pnuActivationCodeRight As Short

        enuiLinkProject = 1
        enuTCMBrowser = 2
        enuTCMProduction = 4

        enuiLinkProject2 = 32
        enuTCMBrowser2 = 64
        enuTCMProduction2 = 128


        enuTCMProductionJydacomIntegration = 256
        enuTCMProductionProcurementIntegration = 512

    End Enum

    ''' <summary>
    ''' Values 0, 1 and 2 are what License.LicenseType holds. The aliases share those values, so
    ''' Select Case on enuTCMBrowser also matches eniTCMBrowserLicense.
    ''' </summary>
    Public Enum pnuLicenseRowType As Short
        enuiLinkProject = 0
        enuTCMBrowser = 1
        enuTCMProduction = 2
        ' Other names the pages use.
        eniTCMBrowserLicense = enuTCMBrowser
        eniTCMProductionLicense = enuTCMProduction
        Production = enuTCMProduction
        ProductionPlan = enuTCMProduction
    End Enum

    ''' <summary>
    ''' Only enuNoPrograms is used; Hex of it gives "0", the first character of the iLink activation
    ''' code.
    ''' </summary>
    Private Enum pnuType0CodeProgramRights1

        enuNoPrograms = 0
        enuiLinkProject = 1
        enuExpressServer = 2

    End Enum

    Private Enum pnuType0CodeProgramRights2

        enuNoPrograms = 0

    End Enum
#End Region

    ''' <summary>
    ''' Filled by ReturnDBAndServerInfo; both fields stay Nothing until read, and
    ''' CheckAllProgramActivations rejects blank values.
    ''' </summary>
    Public Class ciServerInfo
        Public Server As String
        Public DataBase As String
    End Class

#Region "Create Activation Code"

    ''' <summary>
    ''' First character of the name plus the last two digits of its ASCII total. Example: "AB" gives
    ''' 65 + 66 = 131, so "A31". An empty name gives "0".
    ''' </summary>
    Private Shared Function LaskeKoodiYrityksenNimesta(ByVal vCompany As String) As String


        Dim viSelite As Integer
        Dim vTemp1 As String
        Dim vTemp2 As Long
        Dim vdestvalue As String

        vdestvalue = vCompany
        vTemp2 = 0

        For viSelite = 1 To Len(vdestvalue)
            vTemp2 = vTemp2 + Asc(Mid(vdestvalue, viSelite, 1))
        Next viSelite

        vTemp1 = Left(vdestvalue, 1) & Right(vTemp2.ToString, 2)

        LaskeKoodiYrityksenNimesta = vTemp1

    End Function

    ''' <summary>
    ''' Splits text into groups of valiVali characters counted from the right, separated by spaces.
    ''' Example: ("ABCDEFG", 3) builds "EFG ", then "BCD EFG ", then "A BCD EFG ", and the trim
    ''' gives "A BCD EFG". Text no longer than valiVali comes back with only trimming applied.
    ''' </summary>
    Public Shared Function STRTavutaOikea(ByVal valiTeksti As String, ByVal valiVali As Integer) As String

        Dim viTeksti As String
        Dim viPalasena As String

        viTeksti = valiTeksti
        viPalasena = ""

        If Len(valiTeksti) > valiVali Then

            Do While Len(Trim(viTeksti)) <> 0
                If Len(viTeksti) >= valiVali Then
                    viPalasena = Right(viTeksti, valiVali) & " " & viPalasena
                    viTeksti = Left(viTeksti, Len(viTeksti) - valiVali)
                Else
                    viPalasena = viTeksti & " " & viPalasena
                    viTeksti = ""
                End If
            Loop
        Else
            viPalasena = valiTeksti
        End If
        STRTavutaOikea = RTrim(LTrim(viPalasena))

    End Function

    ''' <summary>
    ''' Calculates iLink project activation code.
    ''' </summary>
    Public Shared Function CalculateiLinkProjectActivationCode(ByVal vCompany As String, ByVal vServerName As String, ByVal vDBName As String, ByVal vRight As Long, ByVal vQuantityToActivate As Integer, ByVal vQuantityInDB As Integer, ByVal vLicenseKey As String) As String

        ' The code is "0", a company code, four random characters, the type digit, "0", the server
        ' and database codes, seven hex digits of rights, two four-digit hex quantities and a
        ' check digit.
        Dim viProgramRights As String
        Dim viStr1 As String
        Dim viStr2 As String
        Dim vType As Integer

        'activationcode tyyppi
        If Len(vLicenseKey) >= 25 Then
            ' Type 2 marks license keys of 25 or more characters, the same threshold
            ' PalautaLisenssiOikeudet uses to pick the long format.
            vType = 2
        Else
            vType = 1
        End If

        'koodillepoistotapa
        Dim viType2 As Integer = 0

        viProgramRights = Hex(pnuType0CodeProgramRights1.enuNoPrograms)

        'Yrityksen koodi
        viStr1 = LaskeKoodiYrityksenNimesta(vCompany)

        'random
        viStr2 = CreateRandomString()

        'serverin koodi
        Dim viStr3 As String = CalculateStringCode(vServerName)

        'databasen koodi
        Dim viStr4 As String = CalculateStringCode(vDBName)

        'oikeudet
        Dim viStr5 As String = YLETaytaMerkillaVasemmalta(Hex(vRight), "0", 7)

        'määritellyt määrät
        Dim viStr6 As String = YLETaytaMerkillaVasemmalta(Hex(vQuantityToActivate + 10000), "0", 4)
        ' The 10000 offset keeps small quantities at four hex digits: 5 becomes 10005, which is
        ' "2715". Quantities of 55536 or more give five hex digits, and padding keeps only the
        ' rightmost four.
        Dim viStr7 As String = YLETaytaMerkillaVasemmalta(Hex(vQuantityInDB + 10000), "0", 4)

        'final code
        Dim vFinalCode As String = viProgramRights & viStr1 & viStr2 & vType & viType2 & viStr3 & viStr4 & viStr5 & viStr6 & viStr7

        'add last number
        Dim viLastNumber As String = LaskeTarkisteNumero(vFinalCode)

        ' The check digit is computed over everything before it.
        Return vFinalCode & viLastNumber

    End Function

    ''' <summary>
    ''' Encrypts the license key and holder with the server+database key and saves them under
    ''' "LicenseKey" and "LicenseHolder". The holder is saved only after the key was saved
    ''' successfully.
    ''' </summary>
    Public Shared Function SetLicenseKeyAndCompanyToDB(ByVal vServer As String, ByVal vDatabase As String, ByVal vLicenseKey As String, ByVal vLicenseHolder As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Boolean)

        Dim vrResult As New SBFunctionResult(Of Boolean)

        If Not vrResult.HasError Then

            Dim vCryptedValue As String
            Dim vCryptKey As String = CreateCryptKey(vServer, vDatabase)

            vCryptedValue = SBCrypt.IB1300StringCrypt(vLicenseKey, vCryptKey, SBCrypt.SBCryptModeEnum.enuEncrypt)

            Dim vrSaveKey = Admin.ciSettings.SaveStringSettingValue("All_Programs", "LicenseKey", vCryptedValue, voConnection)

            If Not vrSaveKey.HasError Then

                vCryptedValue = SBCrypt.IB1300StringCrypt(vLicenseHolder, vCryptKey, SBCrypt.SBCryptModeEnum.enuEncrypt)

                Dim vrSaveHolder = Admin.ciSettings.SaveStringSettingValue("All_Programs", "LicenseHolder", vCryptedValue, voConnection)

                If Not vrSaveHolder.HasError Then
                    vrResult.ReturnValue = True
                Else
                    vrResult.SBErr.SetError(vrSaveHolder.SBErr)
                End If

                vrSaveHolder = Nothing
            Else
                vrResult.SBErr.SetError(vrSaveKey.SBErr)
            End If

            vrSaveKey = Nothing

        End If

        Return vrResult

    End Function


#Region "Utility Functions"

    ''' <summary>
    ''' Randomize reseeds from the system timer, and the loop runs for counter values 0 to 3, giving
    ''' four characters. The result differs on each call, so an activation code cannot be rebuilt
    ''' later from its inputs.
    ''' </summary>
    Private Shared Function CreateRandomString() As String

        Dim viStr1 As String
        Dim viInt1 As Integer
        Dim viLng1 As Long

        viStr1 = ""

        Randomize()

        'random olla kirjainta
        Do While viLng1 <= 3

            viInt1 = CInt(26 * Rnd() + 65)

            viStr1 = viStr1 & Chr(viInt1)

            viLng1 = viLng1 + 1

        Loop

        CreateRandomString = viStr1

    End Function

    ''' <summary>
    ''' Keeps only the last digit of the value LaskeNumerotTekstistaYhteensa returns for the code.
    ''' </summary>
    Private Shared Function LaskeTarkisteNumero(ByVal vKoodi As String) As String

        Dim viStr1 As String

        viStr1 = Right(LaskeNumerotTekstistaYhteensa(vKoodi).ToString, 1)

        LaskeTarkisteNumero = viStr1

    End Function

    ''' <summary>
    ''' First character, last three digits of the ASCII total padded to three, second character and
    ''' last character. Example: "SQL" gives 83 + 81 + 76 = 240, so "S240QL". A single character "A"
    ''' gives "A065A" (five characters), and blank text gives "000000".
    ''' </summary>
    Private Shared Function CalculateStringCode(ByVal vString As String) As String

        Dim viStr1 As String
        Dim viStr2 As String
        Dim viTotalNumberValueOfString As Long
        Dim viSelite As Integer

        viStr1 = vString

        If Len(Trim(viStr1)) = 0 Then
            CalculateStringCode = YLETaytaMerkillaVasemmalta("", "0", 6)
            Exit Function

        End If

        'total numbers
        For viSelite = 1 To Len(viStr1)
            viTotalNumberValueOfString = viTotalNumberValueOfString + Asc(Mid(viStr1, viSelite, 1))
        Next viSelite

        viStr2 = Left(viStr1, 1) & YLETaytaMerkillaVasemmalta(Right(viTotalNumberValueOfString.ToString, 3), "0", 3) & Mid(viStr1, 2, 1) & Right(viStr1, 1)

        CalculateStringCode = viStr2

    End Function

    ''' <summary>
    ''' Pads on the left up to valiPituus and then keeps the rightmost valiPituus characters.
    ''' Examples: ("ABC", "0", 5) gives "00ABC", and ("123456", "0", 4) gives "3456".
    ''' </summary>
    Private Shared Function YLETaytaMerkillaVasemmalta(ByVal valiTeksti As String, ByVal valiMerkki As String, ByVal valiPituus As Integer) As String

        Dim viTeksti As String

        'voi taytta myos monella merkilla -> syota mervkit muodossa -> "012345"
        viTeksti = valiTeksti

        Do While Len(viTeksti) < valiPituus
            viTeksti = valiMerkki & viTeksti
        Loop

        YLETaytaMerkillaVasemmalta = Right(viTeksti, valiPituus)

    End Function
#End Region

#End Region

#End Region

#Region "Activate Functions"


    ''' <summary>
    ''' Values are inlined through the SBFormat converters in an INSERT…SELECT. A new row changes
    ''' the row count in the crypt key, so the caller must then rewrite the quantity with
    ''' SetProgramActivationQuantityToDB.
    ''' </summary>
    Public Shared Function InsertLicense(ByVal vCode As String, ByVal vActivationCode As String, ByVal vQuantity As Integer, ByVal vLicenseType As pnuLicenseRowType, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim vrResult As New SBFunctionErrorResult
        Dim vSQL As New StringBuilder

        vSQL.Append("INSERT INTO License(Code, ActivationCode, Quantity, LicenseType)")
        vSQL.Append(" SELECT ")

        vSQL.Append(SBFormat.BusToSQL_S_DB(vCode) & " AS Code" & ", ")
        vSQL.Append(SBFormat.BusToSQL_S_DB(vActivationCode) & " AS ActivationCode" & ", ")
        vSQL.Append(SBFormat.BusToSQL_Int(vQuantity) & " AS Quantity" & ", ")
        vSQL.Append(SBFormat.BusToSQL_Short(CShort(vLicenseType)) & " AS LicenseType" & " ")

        Dim vRc = SBDB.SQLExecute(vSQL.ToString, voConnection)

        If vRc.HasError Then
            vrResult.SBErr.SetError(vRc.SBErr)
        End If

        Return vrResult

    End Function

    ''' <summary>
    ''' Deletes the type's License rows, then its usage marks, then rewrites the encrypted quantity.
    ''' Each step runs only if the previous ones had no error.
    ''' </summary>
    Public Shared Function RepairProgramActivation(ByVal vLicenseType As pnuLicenseRowType, ByVal voConnection As SqlConnection, ByVal viServerInfo As ciServerInfo) As SBFunctionErrorResult

        Dim vrResult As New SBFunctionErrorResult

        Dim vrDelete = DeleteProgramLicenseRows(vLicenseType, voConnection)

        If vrDelete.HasError Then
            vrResult.SBErr.SetError(vrDelete.SBErr)
        End If

        vrDelete = Nothing

        Select Case vLicenseType
            Case pnuLicenseRowType.enuiLinkProject
                If Not vrResult.HasError Then
                    ' The result object is replaced by the mark deletion's result.
                    vrResult = DeleteExpressProjectActivatedMark(voConnection)
                End If
            Case pnuLicenseRowType.enuTCMBrowser, pnuLicenseRowType.enuTCMProduction
                If Not vrResult.HasError Then
                    vrResult = DeleteProgramAccessLog(GetProgramCodeByLicenseType(vLicenseType), voConnection)
                End If
        End Select

        If Not vrResult.HasError Then

            ' The key is now built from the row count after the deletion above.
            Dim vrSet = SetProgramActivationQuantityToDB(vLicenseType, viServerInfo.Server, viServerInfo.DataBase, voConnection)

            If vrSet.HasError Then
                vrResult.SBErr.SetError(vrSet.SBErr)
            End If

        End If

        Return vrResult

    End Function


#End Region

#Region "Check Activation"
    ''' <summary>
    ''' Returns the rights number, or -1 for a code of ten characters or fewer or one that fails
    ''' validation. Punctuation and spaces are removed from the company name first, so "A.B. Oy" and
    ''' "AB Oy" both become "ABOy".
    ''' </summary>
    Public Shared Function PalautaLisenssiOikeudet(ByVal vKoodi As String, ByVal vYritys As String) As Long

        vYritys = PoistaKaannosMerkit(vYritys)

        Dim vOikeudet As Long = -1

        If Len(vKoodi) > 10 Then
            If Len(vKoodi) >= 25 Then
                vOikeudet = PalautaOikeudet2(vKoodi, vYritys)
            Else
                vOikeudet = PalautaOikeudet(vKoodi, vYritys)
            End If
        End If

        Return vOikeudet

    End Function

    ''' <summary>
    ''' The short format is ten leading characters, a number, and a check digit. The number is taken
    ''' from position 11 up to but not including the last character, so for a 16-character code that
    ''' is positions 11 to 15. Subtracting the value from the first ten characters gives the rights.
    ''' The code is then rebuilt with LaskeKoodi and must match exactly, and any conversion error
    ''' jumps to L0 and returns -1.
    ''' </summary>
    Private Shared Function PalautaOikeudet(ByVal vKoodi As String, ByVal vYritys As String) As Long

        On Error GoTo L0

        Dim viSumma As Long
        Dim viOikeudet As Long

        viSumma = LaskeNumerotTekstistaYhteensa(Left(vKoodi, 10))
        viOikeudet = CInt(Mid(vKoodi, 11, Len(vKoodi) - 11)) - viSumma

        If vKoodi = LaskeKoodi(vYritys, "IH" & CStr(viOikeudet), 0, True, "", False) Then
            PalautaOikeudet = viOikeudet
        Else
            PalautaOikeudet = -1
        End If

        Exit Function

L0:
        PalautaOikeudet = -1

    End Function

    ''' <summary>
    ''' Grouping spaces are removed first. The number then lies between position 11 and the last
    ''' seven characters (the check digit plus a six-character suffix). The rights are rebuilt as
    ''' "ES" plus eight padded digits, and the original last six characters are passed as the suffix
    ''' so the recomputed code can match.
    ''' </summary>
    Private Shared Function PalautaOikeudet2(ByVal vKoodi As String, ByVal vYritys As String) As Long

        On Error GoTo L0

        vKoodi = PoistaTavutus(vKoodi)

        Dim viSumma As Long
        Dim viOikeudet As Long

        viSumma = LaskeNumerotTekstistaYhteensa(Left(vKoodi, 10))
        viOikeudet = CLng(Mid(vKoodi, 11, Len(vKoodi) - 11 - 6)) - viSumma

        If vKoodi = LaskeKoodi(vYritys, "ES" & YLETaytaMerkillaVasemmalta(CStr(viOikeudet), "0", 8), 0, True, Right(vKoodi, 6), True) Then
            PalautaOikeudet2 = viOikeudet
        Else
            PalautaOikeudet2 = -1
        End If

        Exit Function

L0:
        PalautaOikeudet2 = -1

    End Function

    ''' <summary>
    ''' Builds a code from a name and a key. Each character of the uppercased, punctuation-free text
    ''' adds its ASCII value to a running total and contributes a piece to the code. The pieces are
    ''' joined in reverse order, and the last three digits of the total are appended. The long form
    ''' then shapes the result into ten characters, a rights code, a check digit and the optional
    ''' suffix; the short form keeps five characters from each end.
    ''' </summary>
    Public Shared Function LaskeKoodi(ByVal vNimi As String, ByVal vPerusAvain As String, ByVal vKayttoOikeudet As Integer, ByVal vPitkaAvain As Boolean, ByVal vAddToEndOfCode As String, ByVal vUseStandardLength As Boolean) As String

        Dim vKoodi As String = Nothing
        Dim vTempAvain As String
        Dim viSelite As Integer
        Dim vAvainMerkki As String
        Dim vTempKoodi As String
        Dim viKoodi As Long
        Dim viLastNumber As Long

        vAvainMerkki = PalautaAvain(vPerusAvain, vKayttoOikeudet)

        vTempAvain = UCase(PoistaKaannosMerkit(vNimi & vAvainMerkki))

        For viSelite = 1 To Len(vTempAvain)

            viKoodi = viKoodi + Asc(Mid(vTempAvain, viSelite, 1))

            vTempKoodi = ""

            ' Letters in the listed set become their paired letter. Any other character becomes
            ' its ASCII value plus its position, padded to three digits; for example, "B" at
            ' position 1 gives 66 + 1 = 67, so "067". Str adds a leading sign space, which LTrim
            ' removes.
            Select Case Mid(vTempAvain, viSelite, 1)
                Case "A" : vTempKoodi = "F"
                Case "E" : vTempKoodi = "L"
                Case "I" : vTempKoodi = "M"
                Case "F" : vTempKoodi = "A"
                Case "L" : vTempKoodi = "E"
                Case "M" : vTempKoodi = "I"
                Case "S" : vTempKoodi = "E"
                Case "N" : vTempKoodi = "K"
                Case "K" : vTempKoodi = "N"
                Case "O" : vTempKoodi = "C"
                Case "C" : vTempKoodi = "O"

                Case Else
                    vTempKoodi = LTrim(Str(Asc(Mid(vTempAvain, viSelite, 1)) + viSelite))

                    Do While Len(vTempKoodi) <= 2
                        vTempKoodi = "0" & vTempKoodi
                    Loop

            End Select

            ' Prepending each piece reverses the character order in the code.
            vKoodi = vTempKoodi & vKoodi

        Next viSelite

        vKoodi = vKoodi & Right(CStr(viKoodi), 3)

        If vPitkaAvain Then

            ' Pads with trailing zeros so the rightmost ten characters below always exist.
            Do While Len(vKoodi) < 10

                vKoodi = vKoodi & "0"

            Loop

            If vUseStandardLength Then
                ' In standard length the rights code is padded or cut to exactly eight digits,
                ' which PalautaOikeudet2 relies on when it slices the code.
                vKoodi = Right(vKoodi, 10) & YLETaytaMerkillaVasemmalta(LaskeOikeusAsteKoodi(vKoodi, vPerusAvain), "0", 8)
            Else
                vKoodi = Right(vKoodi, 10) & LaskeOikeusAsteKoodi(vKoodi, vPerusAvain)

            End If


            If Len(Trim(vAddToEndOfCode)) <> 0 Then

                ' The suffix is folded into the check digit through its weighted ASCII total, so a
                ' changed suffix gives a different check digit.
                viLastNumber = CLng(Right(CStr(LaskeNumerotTekstistaYhteensa(vKoodi) + CountAsciiCodeTotalFromCode(vAddToEndOfCode)), 1))

            Else
                viLastNumber = CLng(Right(CStr(LaskeNumerotTekstistaYhteensa(vKoodi)), 1))
            End If

            vKoodi = vKoodi & CStr(viLastNumber) & vAddToEndOfCode
        Else
            ' Short form: the first five and last five characters, or the whole code when it is
            ' shorter than ten.
            vKoodi = Left(vKoodi, 5) & Right(vKoodi, 5)

        End If

        Return vKoodi

    End Function

    ''' <summary>
    ''' Right(…, Len - 2) drops the two-letter prefix and adds the remaining number; "ES00000123"
    ''' adds 123. A non-numeric remainder makes CInt throw, which the On Error handlers of
    ''' PalautaOikeudet and PalautaOikeudet2 turn into -1.
    ''' </summary>
    Private Shared Function LaskeOikeusAsteKoodi(ByVal vKoodi As String, ByVal vPerusAvain As String) As String
        Dim vStr As Long

        vStr = LaskeNumerotTekstistaYhteensa(Left(vKoodi, 10)) + CInt(Right(vPerusAvain, Len(vPerusAvain) - 2))

        LaskeOikeusAsteKoodi = CStr(vStr)

    End Function

    ''' <summary>
    ''' Example: ("ih5", 0) gives "IH50".
    ''' </summary>
    Public Shared Function PalautaAvain(ByVal vPerusAvain As String, ByVal vKayttoOikeudet As Long) As String

        PalautaAvain = UCase(vPerusAvain) & vKayttoOikeudet.ToString

    End Function

    ''' <summary>
    ''' Removes dots, commas, spaces, hyphens and apostrophes; "A-B. Oy" becomes "ABOy".
    ''' </summary>
    Private Shared Function PoistaKaannosMerkit(ByVal valiTeksti As String) As String

        Dim viStr1 As String

        viStr1 = valiTeksti.Replace(".", "").Replace(",", "").Replace(" ", "").Replace("-", "").Replace("'", "")

        PoistaKaannosMerkit = viStr1

    End Function

    Private Shared Function LaskeNumerotTekstistaYhteensa(ByVal vPerusAvain As String) As Long

        Dim vTemp As Long
        Dim viSelite As Integer

        vTemp = 0

        For viSelite = 1 To Len(vPerusAvain)

            If IsNumeric(CStr(Mid(CStr(viSelite), 1))) Then vTemp = vTemp + CLng(Mid(CStr(viSelite), 1))

        Next viSelite

        LaskeNumerotTekstistaYhteensa = vTemp

    End Function

    ''' <summary>
    ''' Each character's ASCII value is weighted by its position; "AB" gives 65×1 + 66×2 = 197.
    ''' </summary>
    Private Shared Function CountAsciiCodeTotalFromCode(ByVal vCode As String) As Long

        Dim i As Integer
        Dim vTemp As Long

        For i = 1 To Len(vCode)

            vTemp += Asc(Mid(vCode, i, 1)) * i

        Next i

        Return vTemp

    End Function

    ''' <summary>
    ''' Removes only the spaces at Len-5, Len-11, Len-17 and Len-23, the separators between
    ''' five-character groups counted from the right, as STRTavutaOikea produces with width 5.
    ''' Example: "ABCDE FGHIJ" has its space at 6 = 11 - 5 and becomes "ABCDEFGHIJ". Other spaces,
    ''' including any further left than four groups, are kept.
    ''' </summary>
    Public Shared Function PoistaTavutus(ByVal vKoodi As String) As String

        Dim vStr As String
        Dim viSelite As Integer

        vStr = ""

        For viSelite = Len(vKoodi) To 1 Step -1

            If Mid(vKoodi, viSelite, 1) <> " " Then
                vStr = Mid(vKoodi, viSelite, 1) & vStr
            Else

                If Not (viSelite = Len(vKoodi) - 5 Or viSelite = Len(vKoodi) - 11 Or viSelite = Len(vKoodi) - 17 Or viSelite = Len(vKoodi) - 23) Then

                    vStr = Mid(vKoodi, viSelite, 1) & vStr

                End If

            End If

        Next viSelite

        PoistaTavutus = vStr

    End Function

#End Region

End Class
