' Reads the SQL Server name and current database name over a given connection, and uses them to
' check a stored, encrypted license value and return the activation count inside it.
' ReturnDBAndServerInfo asks for the instance name, falls back to the server name, then reads
' DB_NAME. ReturniLinkActivationQuantityFromDB reads the license setting and counts License rows
' through ReturnLicenseRowCount. It builds the decryption key with CreateCryptKey and expects the
' decrypted text to be server, then database, then a number. Each method passes errors back by
' copying SBErr into its own SBFunctionResult and skips later steps once an error is set.
Imports System.Data.SqlClient
Imports talnotec.Common.Bus

Namespace QuariRex
''' <summary>
''' Holds only Shared members, so callers use it without creating an instance.
''' </summary>
Public Class clsBLicenses

#Region " Functions & Subs "

    'Palauttaa palvelimen ja tietokannan tiedot
    Public Shared Function ReturnDBAndServerInfo(ByVal voConnection As SqlConnection) As SBFunctionResult(Of ciServerInfo)
        Dim loResult As New SBFunctionResult(Of ciServerInfo)
        ' Set only when the InstanceName query succeeds but returns empty or null, which SQL
        ' Server does for a default instance; this triggers the ServerName fallback below.
        Dim llSQLEmpty As Boolean
        Dim loReturnValue As New ciServerInfo
        'Palvelin
        'Instancen nimen hakua varten käytetään jotakin vanhempaa SQL-komentoa (eli SERVERPROPERTY('ServerName'))
        'SERVERPROPERTY('InstanceName') palauttaa null
        Dim loResult1 As SBFunctionResult(Of Object) = talnotec.db.SBDB.ReadOneValueFromDBWithQuery("SELECT SERVERPROPERTY('InstanceName')", voConnection)
        If Not loResult1.HasError() Then
            If SBWebYle.YLEOnkoArvoTyhjaTaiNull(loResult1.ReturnValue) Then
                llSQLEmpty = True    'Palvelimen tietoa ei saatu
            Else
                loReturnValue.Server = SBFormat.RecoToBus_S(loResult1.ReturnValue)
            End If
        Else
            loResult.SBErr.SetError(loResult1.SBErr)
        End If
        loResult1 = Nothing
        ' The fallback runs only after a successful but empty first query; if the first query
        ' failed, no further query is made.
        If Not loResult.HasError() Then
            If llSQLEmpty Then
                Dim loResult2 As SBFunctionResult(Of Object) = talnotec.db.SBDB.ReadOneValueFromDBWithQuery("SELECT SERVERPROPERTY('ServerName')", voConnection)
                If Not loResult2.HasError() Then
                    loReturnValue.Server = SBFormat.RecoToBus_S(loResult2.ReturnValue)
                Else
                    loResult.SBErr.SetError(loResult2.SBErr)
                End If
                loResult2 = Nothing
            End If
        End If
        'Tietokanta
        If Not loResult.HasError() Then
            Dim loResult3 As SBFunctionResult(Of Object) = talnotec.db.SBDB.ReadOneValueFromDBWithQuery("SELECT DB_NAME()", voConnection)
            If Not loResult3.HasError() Then
                loReturnValue.DataBase = SBFormat.RecoToBus_S(loResult3.ReturnValue)
            Else
                loResult.SBErr.SetError(loResult3.SBErr)
            End If
            loResult3 = Nothing
        End If
        ' The object is returned even when an error was set, so callers must check HasError first;
        ' fields whose query was skipped or failed stay Nothing.
        loResult.ReturnValue = loReturnValue
        Return loResult
    End Function

    'Palauttaa iLinkProjectin onnistuneen aktivoinnin määrän tietokannasta
    Public Shared Function ReturniLinkActivationQuantityFromDB(ByVal vServer As String, ByVal vDatabase As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Nullable(Of Integer))
        Dim loResult As New SBFunctionResult(Of Nullable(Of Integer))
        Dim lcLicense As String = ""    'iLinkProjectin lisenssiavain
        Dim lcLicenseValue, lcCryptKey As String
        Dim lnLicenseRowCount As Integer
        Dim lcRest As String
        ' A blank stored value leads to a Nothing result with no error, the same as a key that
        ' fails to match.
        Dim llResult1 As SBFunctionResult(Of String) = ciSettings.ReturnStringSettingValue("All_Programs", "iLinkProjectLicense", "", voConnection)
        If Not llResult1.HasError() Then
            lcLicense = llResult1.ReturnValue
        Else
            loResult.SBErr.SetError(llResult1.SBErr)
        End If
        llResult1 = Nothing
        If Not loResult.HasError() Then
            ' The row count is part of the decryption key, so adding or removing enuiLinkProject
            ' rows in License changes the key, and the stored value then no longer decrypts to the
            ' expected text.
            Dim llResult2 As SBFunctionResult(Of Integer) = ReturnLicenseRowCount(pnuLicenseRowType.enuiLinkProject, voConnection)
            If Not llResult2.HasError() Then
                lnLicenseRowCount = llResult2.ReturnValue
            Else
                loResult.SBErr.SetError(llResult2.SBErr)
            End If
            llResult2 = Nothing
        End If
        If Not loResult.HasError() Then
            If Len(Trim(lcLicense)) <> 0 Then
                ' For example, 3 license rows, server "SRV" and database "DB" give the key
                ' "3SRVDB".
                lcCryptKey = CreateCryptKey(vServer, vDatabase, lnLicenseRowCount)
                lcLicenseValue = SBCrypt.IB1300StringCrypt(lcLicense, lcCryptKey, SBCrypt.SBCryptModeEnum.enuDeCrypt)
                If Len(Trim(lcLicenseValue)) <> 0 Then
                    'Tarkistetaan, montako kertaa käytetyn palvelimen ja tietokannan yhdistelmällä on käytetty lisenssiä
                    'On varmistettava, että kyseessä on pyydetty palvelin/tietokanta-yhdistelmä
                    If Len(Trim(lcLicenseValue)) > Len(vServer) + Len(vDatabase) Then
                        ' With server "SRV" and database "DB", decrypted text "SRVDB5" passes both
                        ' prefix checks and leaves "5", giving 5; "SRVXX5" fails the database
                        ' check and gives Nothing.
                        If lcLicenseValue.Substring(0, Len(vServer)) = vServer Then
                            lcRest = lcLicenseValue.Substring(Len(vServer))
                            If lcRest.Substring(0, Len(vDatabase)) = vDatabase Then
                                lcRest = lcRest.Substring(Len(vDatabase))
                                ' Nothing here means no valid count for this server and database,
                                ' not an error; HasError stays False.
                                If IsNumeric(lcRest) Then
                                    loResult.ReturnValue = SBFormat.UiToBus_Int(lcRest)
                                Else
                                    loResult.ReturnValue = Nothing
                                End If
                            Else
                                loResult.ReturnValue = Nothing
                            End If
                        Else
                            loResult.ReturnValue = Nothing
                        End If
                    Else
                        loResult.ReturnValue = Nothing
                    End If
                Else
                    'Tyhjä avain
                    loResult.ReturnValue = Nothing
                End If
            Else
                'Tyhjä avain
                loResult.ReturnValue = Nothing
            End If
        End If
        ' If reading the setting or the row count failed, ReturnValue is never assigned and only
        ' the error is meaningful.
        Return loResult
    End Function

    'Palauttaa annetulla tyypillä määritettyjen lisenssirivien määrän tietokannasta
    Private Shared Function ReturnLicenseRowCount(ByVal vType As pnuLicenseRowType, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer)
        Dim loResult As New SBFunctionResult(Of Integer)
        Dim lcSQLStatement As New Text.StringBuilder
        lcSQLStatement.Append("SELECT Count(Code) FROM License ")
        ' The enum is cast to its integer value before formatting, so the WHERE clause holds only
        ' a number.
        lcSQLStatement.Append(" WHERE LicenseType = " & SBFormat.BusToSQL_Int(CInt(vType)))
        Dim llResult As SBFunctionResult(Of Object) = talnotec.db.SBDB.ReadOneValueFromDBWithQuery(lcSQLStatement.ToString(), voConnection)
        If Not llResult.HasError Then
            loResult.ReturnValue = SBFormat.RecoToBus_Int(llResult.ReturnValue)
        Else
            loResult.SBErr.SetError(llResult.SBErr)
        End If
        llResult = Nothing
        Return loResult
    End Function

    'Palauttaa lisenssin avaimen purussa käytettävän key-arvon
    Private Shared Function CreateCryptKey(ByVal vServer As String, ByVal vDataBase As String, ByVal vLicenseRowCount As Integer) As String
        ' The order is row count, then server, then database, with no separators; changing it
        ' stops existing license values from decrypting to the expected text.
        Return vLicenseRowCount.ToString & vServer & vDataBase
    End Function

    'Palauttaa annetulla yhteydellä TALOUDESTA käytettyjen AKTIVOITUJEN DRAROVO/Expressin Projektien määrän
    Public Shared Function ReturnActivatedExpressProjectCount(ByVal voConnection As SqlConnection) As SBFunctionResult(Of Integer)
        Dim loResult As New SBFunctionResult(Of Integer)
        Dim lcSQLStatement As New Text.StringBuilder
        lcSQLStatement.Append("SELECT Count(Projekti_ID) AS ActivatedCount FROM AsiakasKentta ")
        ' Counts rows where Tunnus is the text enuAKPROJLinked and ArvoN holds the true value;
        ' Count(Projekti_ID) skips rows with a null Projekti_ID and counts a repeated project ID
        ' once per row.
        lcSQLStatement.Append(" WHERE Tunnus = " & SBFormat.BusToSQL_S_DB("enuAKPROJLinked"))
        lcSQLStatement.Append(" AND ArvoN = " & SBFormat.BusToSQL_TF(True))
        Dim llResult As SBFunctionResult(Of Object) = talnotec.db.SBDB.ReadOneValueFromDBWithQuery(lcSQLStatement.ToString(), voConnection)
        If Not llResult.HasError Then
            loResult.ReturnValue = SBFormat.RecoToBus_Int(llResult.ReturnValue)
        Else
            loResult.SBErr.SetError(llResult.SBErr)
        End If
        llResult = Nothing
        Return loResult
    End Function

#End Region

#Region " Types "

    'Pitää sisällään palvelimen ja tietokannan nimen
    Public Class ciServerInfo
        ''' <summary>
        ''' Holds the instance name when SQL Server reports one, otherwise the server name.
        ''' </summary>
        Public Server As String
        Public DataBase As String
    End Class

    'Lisenssirivin tyyppi
    Public Enum pnuLicenseRowType As Short
        ''' <summary>
        ''' The value 0 is compared against License.LicenseType when counting rows, so the count
        ''' feeds the license decryption key.
        ''' </summary>
        enuiLinkProject = 0
    End Enum

#End Region

End Class
End Namespace
