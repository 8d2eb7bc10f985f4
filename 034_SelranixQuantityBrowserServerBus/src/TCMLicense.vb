' Reads which SQL Server and database a connection points to and decodes the licensed activation
' quantity stored for a license type. The quantity is stored encrypted in the All_Programs
' settings section, under a key chosen per license type. It is decrypted with a key built from the
' number of License table rows of that type plus the server and database names. The decrypted text
' must repeat that server and database before the number. Each step records a database error in
' the SBFunctionResult and skips the steps after it.
Imports Talnotec.AppFramework
Imports talnotec.Common.Bus
Imports System.Text
Imports System.Data.SqlClient
Imports talnotec.db

Public Class TCMLicense

    ''' <summary>
    ''' The numeric values are matched against the License table's LicenseType column, and each one
    ''' also selects a settings key; enuTCMProduction is 2.
    ''' </summary>
    Public Enum pnuLicenseRowType As Short
        enuiLinkProject = 0
        enuTCMBrowser = 1
        enuTCMProduction = 2
    End Enum

    Public Class clsBSettingsConstKey
        Public Const VMY_ALLPROGRAMS As String = "All_Programs"
        Public Const VMY_ILINKLICENSEQUANTITY As String = "iLinkProjectLicense"
        Public Const VMY_QBROWSERLICENSEQUANTITY As String = "QBrowserUserLicense"
        Public Const VMY_PRODUCTIONLICENSEQUANTITY As String = "ProductionUserLicense"
    End Class

    Public Class ciServerInfo
        Public Server As String
        Public DataBase As String
    End Class

    ''' <summary>
    ''' Maps a license type to the settings key holding its encrypted quantity; a value outside the
    ''' enum yields an empty string.
    ''' </summary>
    Public Shared Function GetSettingsKeyByLicenseType(ByVal vLicenseType As pnuLicenseRowType) As String
        Dim loReturnValue As String = ""
        Select Case vLicenseType
            Case pnuLicenseRowType.enuiLinkProject
                loReturnValue = clsBSettingsConstKey.VMY_ILINKLICENSEQUANTITY
            Case pnuLicenseRowType.enuTCMBrowser
                loReturnValue = clsBSettingsConstKey.VMY_QBROWSERLICENSEQUANTITY
            Case pnuLicenseRowType.enuTCMProduction
                loReturnValue = clsBSettingsConstKey.VMY_PRODUCTIONLICENSEQUANTITY
        End Select
        Return loReturnValue
    End Function


#Region "Bus Logic"
    ''' <summary>
    ''' Fills ciServerInfo from scalar queries on the open connection. For a named instance, Server
    ''' receives only the instance name; for the default instance, where InstanceName is empty or
    ''' null, it receives SERVERPROPERTY('ServerName') instead. ReturnValue is assigned even when a
    ''' query failed, so a partly filled object comes back alongside the error.
    ''' </summary>
    Public Shared Function ReturnDBAndServerInfo(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of ciServerInfo)
        Dim loReturnValue As New SBFunctionResult(Of ciServerInfo)

        Dim lbIsDefaultInstance As Boolean
        Dim loServerInfo As New ciServerInfo

        Dim loIntermediateResult As SBFunctionResult(Of Object) = SBDB.ReadOneValueFromDBWithQuery("SELECT SERVERPROPERTY('InstanceName')", voConnection)
        If Not loIntermediateResult.HasError Then
            If SBYle.YLEOnkoArvoTyhjaTaiNull(loIntermediateResult.ReturnValue) Then
                lbIsDefaultInstance = True
            Else
                loServerInfo.Server = SBFormat.RecoToBus_S(loIntermediateResult.ReturnValue)
            End If
        Else
            loReturnValue.SBErr.SetError(loIntermediateResult.SBErr)
        End If
        loIntermediateResult = Nothing

        ' The ServerName query runs only for the default instance and only if the first query
        ' succeeded.
        If Not loReturnValue.HasError Then
            If lbIsDefaultInstance Then

                loIntermediateResult = SBDB.ReadOneValueFromDBWithQuery("SELECT SERVERPROPERTY('ServerName')", voConnection)
                If Not loIntermediateResult.HasError Then
                    loServerInfo.Server = SBFormat.RecoToBus_S(loIntermediateResult.ReturnValue)
                Else
                    loReturnValue.SBErr.SetError(loIntermediateResult.SBErr)
                End If
                loIntermediateResult = Nothing

            End If

        End If


        If Not loReturnValue.HasError Then
            loIntermediateResult = SBDB.ReadOneValueFromDBWithQuery("SELECT DB_NAME()", voConnection)
            If Not loIntermediateResult.HasError Then
                loServerInfo.DataBase = SBFormat.RecoToBus_S(loIntermediateResult.ReturnValue)
            Else
                loReturnValue.SBErr.SetError(loIntermediateResult.SBErr)
            End If
            loIntermediateResult = Nothing
        End If

        loReturnValue.ReturnValue = loServerInfo
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Opens its own connection from the connection string, resolves server and database on it,
    ''' then delegates to the overload that takes them; that overload's result replaces
    ''' loReturnValue entirely.
    ''' </summary>
    Public Shared Function ReturnProgramActivationQuantityFromDB(ByVal vLicensetype As pnuLicenseRowType, ByVal vConnectionString As String) As SBFunctionResult(Of Nullable(Of Integer))
        Dim loReturnValue As New SBFunctionResult(Of Nullable(Of Integer))
        Dim loServerInfo As ciServerInfo = Nothing


        Using loConnection As New SqlConnection

            SBDB.OpenConnection(loConnection, vConnectionString).HasError(loReturnValue.SBErr)

            If Not loReturnValue.HasError Then
                Dim loIntermediateResult As SBFunctionResult(Of ciServerInfo) = ReturnDBAndServerInfo(loConnection)
                If Not loIntermediateResult.HasError(loReturnValue.SBErr) Then
                    loServerInfo = loIntermediateResult.ReturnValue
                End If
            End If


            If Not loReturnValue.HasError Then
                loReturnValue = ReturnProgramActivationQuantityFromDB(vLicensetype, loServerInfo.Server, loServerInfo.DataBase, loConnection)
            End If

            SBDB.CloseConnection(loConnection)

        End Using

        Return loReturnValue

    End Function

    ''' <summary>
    ''' Returns the decoded quantity; it returns Nothing when the stored value does not decode to
    ''' the expected form, and a fixed value per type when nothing is stored. Example: server SRV,
    ''' database DB and 3 License rows give the key 3SRVDB; a decrypted text SRVDB25 is longer than
    ''' 3 + 2 characters, starts with SRV, then with DB, and leaves 25, which is numeric, so 25 is
    ''' returned.
    ''' </summary>
    Public Shared Function ReturnProgramActivationQuantityFromDB(ByVal vLicenseType As pnuLicenseRowType, ByVal vServer As String, ByVal vDatabase As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Nullable(Of Integer))
        Dim loReturnValue As New SBFunctionResult(Of Nullable(Of Integer))
        Dim lcAllUsedProgramsActivationQuantityValueFromDB As String = ""

        Dim lcActivationQuantityValueFromDB As String
        Dim lcCryptKeyBeforeCrypting As String
        Dim lnLicenseCount As Integer
        Dim lcUncryptedActivationValueFromDB As String
        Dim lcLicenseKey As String

        lcLicenseKey = GetSettingsKeyByLicenseType(vLicenseType)
        ' Reads the encrypted text from the All_Programs section under the per-type key chosen
        ' above.
        Dim loIntermediateResult As SBFunctionResult(Of String) = TCMDBSettings.ReturnStringSettingValue(clsBSettingsConstKey.VMY_ALLPROGRAMS, lcLicenseKey, "", voConnection)
        If Not loIntermediateResult.HasError Then
            lcAllUsedProgramsActivationQuantityValueFromDB = loIntermediateResult.ReturnValue
        Else
            loReturnValue.SBErr.SetError(loIntermediateResult.SBErr)
        End If
        loIntermediateResult = Nothing

        If Not loReturnValue.HasError Then
            ' The row count is part of the decryption key, so adding or removing License rows of
            ' this type changes the key the stored value is decrypted with.
            Dim loLicCountResult As SBFunctionResult(Of Integer) = ReturnLicenseRowCount(vLicenseType, voConnection)
            If Not loLicCountResult.HasError Then
                lnLicenseCount = loLicCountResult.ReturnValue
            Else
                loReturnValue.SBErr.SetError(loLicCountResult.SBErr)
            End If
            loLicCountResult = Nothing
        End If

        If Not loReturnValue.HasError Then


            ' Len returns an Integer that VB converts to Boolean here, so any non-blank stored
            ' text counts as present.
            If Len(Trim(lcAllUsedProgramsActivationQuantityValueFromDB)) Then

                lcCryptKeyBeforeCrypting = CreateCryptKey(vServer, vDatabase, lnLicenseCount)
                lcActivationQuantityValueFromDB = SBCrypt.IB1300StringCrypt(lcAllUsedProgramsActivationQuantityValueFromDB, lcCryptKeyBeforeCrypting, SBCrypt.SBCryptModeEnum.Decrypt)

                If Len(Trim(lcActivationQuantityValueFromDB)) Then
                    ' Requires at least one character beyond server plus database, leaving room
                    ' for the number.
                    If Len(Trim(lcActivationQuantityValueFromDB)) > Len(vServer) + Len(vDatabase) Then
                        If lcActivationQuantityValueFromDB.Substring(0, Len(vServer)) = (vServer) Then
                            lcUncryptedActivationValueFromDB = lcActivationQuantityValueFromDB.Substring(Len(vServer))
                            If lcUncryptedActivationValueFromDB.Substring(0, Len(vDatabase)) = (vDatabase) Then
                                lcUncryptedActivationValueFromDB = lcUncryptedActivationValueFromDB.Substring(Len(vDatabase))
                                ' Any mismatch of the server or database prefix, or a non-numeric
                                ' remainder, yields Nothing rather than an error.
                                If IsNumeric(lcUncryptedActivationValueFromDB) Then
                                    loReturnValue.ReturnValue = SBFormat.UiToBus_Int(lcUncryptedActivationValueFromDB)
                                Else
                                    loReturnValue.ReturnValue = Nothing
                                End If
                            Else
                                loReturnValue.ReturnValue = Nothing
                            End If
                        Else
                            loReturnValue.ReturnValue = Nothing
                        End If
                    Else
                        loReturnValue.ReturnValue = Nothing
                    End If
                Else
                    loReturnValue.ReturnValue = Nothing
                End If
            Else
                ' if license key from db is empty 

                If vLicenseType = pnuLicenseRowType.enuiLinkProject Then
                    loReturnValue.ReturnValue = Nothing
                Else
                    loReturnValue.ReturnValue = 0
                End If

            End If
        End If

        Return loReturnValue

    End Function

    ''' <summary>
    ''' Counts License rows whose LicenseType equals the enum's numeric value, for example 1 for
    ''' enuTCMBrowser; the count feeds CreateCryptKey.
    ''' </summary>
    Private Shared Function ReturnLicenseRowCount(ByVal vType As pnuLicenseRowType, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Integer)
        Dim loReturnValue As New SBFunctionResult(Of Integer)
        Dim lcQuery As New StringBuilder

        lcQuery.Append("SELECT Count(Code) FROM License ")
        lcQuery.Append(" WHERE LicenseType = " & SBFormat.BusToSQL_Int(vType))

        Dim loResult As SBFunctionResult(Of Object) = SBDB.ReadOneValueFromDBWithQuery(lcQuery.ToString, voConnection)
        If Not loResult.HasError Then
            loReturnValue.ReturnValue = SBFormat.RecoToBus_Int(loResult.ReturnValue)
        Else
            loReturnValue.SBErr.SetError(loResult.SBErr)
        End If
        loResult = Nothing
        Return loReturnValue

    End Function

    ''' <summary>
    ''' Joins count, server and database in that order with no separators: 3, SRV and DB give
    ''' 3SRVDB.
    ''' </summary>
    Private Shared Function CreateCryptKey(ByVal vServer As String, ByVal vDataBase As String, ByVal vLicenseRowCount As Integer) As String
        ' license count, server and database in this order
        Return vLicenseRowCount.ToString & vServer & vDataBase
    End Function
#End Region

End Class
