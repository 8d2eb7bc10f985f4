' Reads and writes named settings kept in the YleSettings table, where each row is found by a
' section and a key and holds a StringValue and a NumberValue column. Instance members go through
' the application's DB object; the read opens and closes that connection around each query. Shared
' members take a caller's SqlConnection and return result objects that carry an error instead of
' throwing it back as a default. Every write runs an UPDATE first and, when no row was affected,
' an INSERT. Typed properties wrap these paths with fixed sections, keys and defaults, and the
' master-user password and backup key are encrypted before saving and decrypted after reading.
Imports GalteDor.clsBtyypit
Imports System.Data.SqlClient
Imports System.Text
Imports GalteDor.SBCrypt
Imports talnotec.common.Bus
Imports talnotec.db


Namespace Admin

    Public Class ciSettings
        ''' <summary>
        ''' Application object whose DB member runs every instance query; it is set only by the
        ''' constructor, so instance members need a non-Nothing voApp.
        ''' </summary>
        Dim proApp As SBWebApp
        Dim prMyClassName As String = "ciSettings"


        ''' <summary>
        ''' Section used only by OletusIndeksi, in both its getter and setter; the other instance
        ''' properties use VMY_ALLPROGRAMS, so the default index is stored under a different section
        ''' than the other defaults.
        ''' </summary>
        Const VMY_KAIKKIOHJELMAT As String = "Kaikki ohjelmat"
        Public Const VMY_ALLPROGRAMS As String = "All_Programs"
        Public Const VMY_TCMTUOTANTO As String = "TCMTuotanto"
        Const VMY_SETTINGS_TAULU As String = "YleSettings"
        Const VMY_SETTINGS_KEY As String = "TCMKey"
        Const VMY_SETTINGS_SECTION As String = "TCMSection"

        ' crypt-keyt salastusta varten
        Const VMY_MASTERUSERCRYPTKEY As String = "<MASTER_USER_CRYPT_KEY>"
        Public Const VMY_QBROWSERTEMPUSERCRYPTKEY As String = "<QBROWSER_TEMP_USER_CRYPT_KEY>"

        ''' <summary>
        ''' Instance members depend on voApp for database access; shared members do not use it.
        ''' </summary>
        Sub New(ByVal voApp As SBWebApp)
            proApp = voApp
        End Sub

        ''' -------------------------------------------------------------------------------------------------
        ''' <summary>   Haettaessa asetusehtona voidaan antaa tyypin tunniste. Oletuksena haetaan kentästä
        '''             StringValue funktion paluuarvo string, NumberValue:sta saadaan integer-, long- ja
        '''             double-arvoja ja näille voidaan saadun luvun lisäksi antaa palautusarvojen tyypin
        '''             tunniste. </summary>
        '''
        ''' <param name="vSection">         The section. </param>
        ''' <param name="vKey">             The key. </param>
        ''' <param name="vDefault">         The default. </param>
        ''' <param name="vType">            Optional palautusarvon tyypin tunniste. </param>
        '''
        ''' <returns>   A String. </returns>
        '''-------------------------------------------------------------------------------------------------
        <System.Diagnostics.DebuggerStepThrough()> _
        Public Function HaeAsetuksetArvo(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As Object, Optional ByVal vType As Object = Nothing) As String
            Dim lsSQL As String
            Dim loRead As SqlDataReader
            Dim lsResult As String

            ' SELECT * brings both value columns, so the same query serves string and numeric
            ' reads; YLEFormatSQLS turns section and key into SQL string literals.
            lsSQL = "SELECT * FROM YleSettings WHERE "
            lsSQL = lsSQL & "TCMSection = " & SBWebYle.YLEFormatSQLS(vSection, True)
            lsSQL = lsSQL & " AND TCMKey = " & SBWebYle.YLEFormatSQLS(vKey, True)

            ' The connection opened here is closed at the end on both the found and the not-found
            ' path.
            proApp.DB.OpenConnection()
            loRead = proApp.DB.FillDataReader(lsSQL)

            ' A missing reader and a missing row both return vDefault, converted to String by the
            ' assignment, so a numeric default such as 100 comes back as "100".
            If Not IsNothing(loRead) Then
                If loRead.Read Then
                    ' With no type given, the Select falls to Case Else and reads StringValue;
                    ' VariantType.String takes the same branch.
                    If IsNothing(vType) Then vType = VariantType.Variant

                    ' Integer, Long and Double read NumberValue through the matching RecoToBus
                    ' converter, and the number is then turned into the String result; for
                    ' example, vType = VariantType.Double takes the RecoToBus_Dbl branch. Only the
                    ' first returned row is read.
                    Select Case vType
                        Case VariantType.Integer
                            lsResult = RecoToBus_Int(loRead!NumberValue)
                        Case VariantType.Long
                            lsResult = RecoToBus_Long(loRead!NumberValue)
                        Case VariantType.Double
                            lsResult = RecoToBus_Dbl(loRead!NumberValue)
                        Case Else ' Oletuksena tulkitaan stringiksi
                            lsResult = RecoToBus_S(loRead!StringValue)
                    End Select
                Else
                    lsResult = vDefault
                End If
                loRead.Close()
            Else
                lsResult = vDefault
            End If
            loRead = Nothing
            proApp.DB.CloseConnection()

            HaeAsetuksetArvo = lsResult
        End Function

        ''' -------------------------------------------------------------------------------------------------
        ''' <summary>   Päivittää asetuksen arvon tai lisää asetuksen, jos sitä ei vielä ole. </summary>
        '''
        ''' <param name="vSection"> The section. </param>
        ''' <param name="vKey">     The key. </param>
        ''' <param name="vValue">   The value. </param>
        '''
        ''' <returns>   A Boolean. </returns>
        '''-------------------------------------------------------------------------------------------------
        <System.Diagnostics.DebuggerStepThrough()> _
        Public Function AsetaAsetuksetArvo(ByVal vSection As String, ByVal vKey As String, ByVal vValue As Object) As Boolean
            ' Starts True and becomes False only when one of the statements returns -1.
            Dim lbResult As Boolean = True
            Dim lsSQL As String
            Dim llResult As Long

            ' Päivitetään - jos tuloksena saadaan NOT -1 ja 0. Jos ei päivittynyt riviä eli palauttaa 0, 
            lsSQL = "UPDATE YleSettings SET "
            ' The same vValue is written to both columns, as a string literal and through
            ' YLEFormatSQLN, so a row saved here can be read back by HaeAsetuksetArvo as either a
            ' string or a number.
            lsSQL = lsSQL & "StringValue = " & SBWebYle.YLEFormatSQLS(vValue, True)
            lsSQL = lsSQL & ", NumberValue = " & SBWebYle.YLEFormatSQLN(vValue, 5, Nothing, False)
            lsSQL = lsSQL & " WHERE TCMSection = " & SBWebYle.YLEFormatSQLS(vSection, True)
            lsSQL = lsSQL & " AND TCMKey = " & SBWebYle.YLEFormatSQLS(vKey, True)
            ' The result decides the path: -1 counts as failure, 0 or less means no row matched
            ' and one is inserted, and a positive count means the update is done.
            llResult = proApp.DB.SQLExecute(lsSQL)
            If llResult <> -1 Then
                If llResult <= 0 Then ' Rivin lisäys
                    ' INSERT … SELECT has no column list, so values go in by position; the AS
                    ' aliases do not map columns, and the table's column order must be TCMSection,
                    ' TCMKey, StringValue, NumberValue.
                    lsSQL = "INSERT INTO YleSettings SELECT "
                    lsSQL = lsSQL & SBWebYle.YLEFormatSQLS(vSection, True) & " AS TCMSection, "
                    lsSQL = lsSQL & SBWebYle.YLEFormatSQLS(vKey, True) & " AS TCMKey, "
                    lsSQL = lsSQL & SBWebYle.YLEFormatSQLS(vValue, True) & " AS StringValue, "
                    lsSQL = lsSQL & SBWebYle.YLEFormatSQLN(vValue, 5, Nothing, False) & " AS NumberValue "

                    If proApp.DB.SQLExecute(lsSQL) = -1 Then
                        lbResult = False
                    End If
                End If
            Else
                lbResult = False
            End If

            AsetaAsetuksetArvo = lbResult
        End Function

        ''' -------------------------------------------------------------------------------------------------
        ''' <summary>   Gets or sets the hae oletus indeksi. </summary>
        '''
        ''' <value> The hae oletus indeksi. </value>
        '''-------------------------------------------------------------------------------------------------
        Public Property OletusIndeksi() As Double
            Get
                ' No row gives the default 100, which comes back as the string "100". YLEFormatN
                ' and CDbl turn the string into the Double result, so with no row the property
                ' yields 100.
                Dim lcOletusIndeksi As Double = 100
                Return CDbl(SBWebYle.YLEFormatN(Me.HaeAsetuksetArvo(VMY_KAIKKIOHJELMAT, "OletusIndeksi", lcOletusIndeksi, VariantType.Double), 5, , 0))
            End Get
            Set(ByVal value As Double)
                Me.AsetaAsetuksetArvo(VMY_KAIKKIOHJELMAT, "OletusIndeksi", value)
            End Set
        End Property

        ''' -------------------------------------------------------------------------------------------------
        ''' <summary>   Gets or sets the hae panos hinnaston paivitys tapa. </summary>
        '''
        ''' <value> The hae panos hinnaston paivitys tapa. </value>
        '''-------------------------------------------------------------------------------------------------
        Public Property YlePanosHinnastonPaivitysTapa() As enuYlePanosHinnastonPaivitysTapa
            Get
                ' The default is the enum's eniYlePanosHinnasto_ID member, read as an Integer from
                ' NumberValue. CInt converts the returned string, and the assignment turns it into
                ' the enum.
                Dim lcOletusIndeksi As enuYlePanosHinnastonPaivitysTapa = CInt(Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "YlePanosHinnastonPaivitysTapa", enuYlePanosHinnastonPaivitysTapa.eniYlePanosHinnasto_ID, VariantType.Integer))
                Return lcOletusIndeksi
            End Get
            Set(ByVal value As enuYlePanosHinnastonPaivitysTapa)
                ' The enum value is saved through AsetaAsetuksetArvo into both StringValue and
                ' NumberValue.
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "YlePanosHinnastonPaivitysTapa", value)
            End Set
        End Property

        ''' -------------------------------------------------------------------------------------------------
        ''' <summary>   Gets or sets oletus nimikkeisto. </summary>
        '''
        ''' <value> The oletus nimikkeisto. </value>
        '''-------------------------------------------------------------------------------------------------
        Public Property OletusNimikkeisto() As String
            Get
                ' The key contains "ö" and must match the stored key exactly; it is the same text
                ' as clsBConstKey.VMY_OLETUSNIMIKKEISTO. No row gives an empty string.
                Return Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "Oletusnimikkeistö", "", VariantType.String)
            End Get
            Set(ByVal Value As String)
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "Oletusnimikkeistö", value)
            End Set
        End Property


        Public Property OletusValuutta() As String
            Get
                ' Gives "EUR" when the row does not exist.
                Return Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "OletusValuutta", "EUR", VariantType.String)
            End Get

            Set(ByVal Value As String)
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "OletusValuutta", value)
            End Set
        End Property

        Public Property OletusAlv() As Double

            Get
                ' The setting is read from NumberValue; with no row the default 24 comes back as
                ' "24" and CDbl returns 24.
                Return CDbl(Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "OletusAlv", 24, VariantType.Double))
            End Get

            Set(ByVal Value As Double)
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "OletusAlv", value)
            End Set
        End Property

        Public Property OletusAlvProsOmaKohde() As Double

            Get
                ' No row gives 0.
                Return CDbl(Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "OletusAlvProsOmaKohde", 0, VariantType.Double))
            End Get

            Set(ByVal Value As Double)
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "OletusAlvProsOmaKohde", value)
            End Set
        End Property

        Public Property DBMasterUser() As String
            Get
                ' The key "DBMasterUser" and the default "GalteDor" are repeated in
                ' GetDBMasterUser, so change both together.
                Return Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "DBMasterUser", "GalteDor", VariantType.String)
            End Get
            Set(ByVal Value As String)
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "DBMasterUser", value)
            End Set
        End Property

        Public Property DBMasterUserPW() As String
            Get
                ' The password is kept under the key DBMasterUserAccess, not under the property's
                ' name; the same key is in clsBConstKey.VMY_MASTERUSERACCESS and in the shared
                ' GetDBMasterUserPW.
                Dim loCrypt As New clsSBCrypt
                Dim vsAccess As String

                vsAccess = Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "DBMasterUserAccess", "<ENCRYPTED_DEFAULT_MASTER_USER_PASSWORD>", VariantType.String)
                ' The value is always decrypted, including the encrypted default used when no row
                ' exists, so the default must be text encrypted with VMY_MASTERUSERCRYPTKEY.
                Return loCrypt.DeCrypt(vsAccess, VMY_MASTERUSERCRYPTKEY)

            End Get
            Set(value As String)
                Dim loCrypt As New clsSBCrypt

                ' Only the encrypted text is passed to AsetaAsetuksetArvo, which writes it into
                ' both value columns.
                Dim vsCrypted = loCrypt.Crypt(value, VMY_MASTERUSERCRYPTKEY)
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "DBMasterUserAccess", vsCrypted)
            End Set
        End Property
        ''' <summary>
        ''' Shared counterpart of the DBMasterUser getter using the caller's connection; a database
        ''' error comes back in the result rather than as the default.
        ''' </summary>
        Public Shared Function GetDBMasterUser(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)

            Return ReturnStringSettingValue(VMY_ALLPROGRAMS, "DBMasterUser", "GalteDor", voConnection)

        End Function

        ''' <summary>
        ''' Only StringValue is written, so an existing row keeps its NumberValue, and a new row
        ''' gets NULL there.
        ''' </summary>
        Public Shared Function SetDBMasterUser(ByVal vDBMasterUser As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult

            Return ciSettings.SaveStringSettingValue(VMY_ALLPROGRAMS, "DBMasterUser", vDBMasterUser, voConnection)

        End Function

        Public Shared Function GetDBMasterUserPW(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)

            Dim loResult As New SBFunctionResult(Of String)
            ' Uses the same key and encrypted default as the DBMasterUserPW property, so both read
            ' the same stored value.
            Dim vsAccess As SBFunctionResult(Of String) = ReturnStringSettingValue(VMY_ALLPROGRAMS, "DBMasterUserAccess", "<ENCRYPTED_DEFAULT_MASTER_USER_PASSWORD>", voConnection)

            ' Decryption runs only when the read reports no error; otherwise ReturnValue is left
            ' unset.
            If Not vsAccess.HasError(loResult.SBErr) Then
                Dim loCrypt As New clsSBCrypt
                loResult.ReturnValue = loCrypt.DeCrypt(vsAccess.ReturnValue, ciSettings.VMY_MASTERUSERCRYPTKEY)
            End If

            Return loResult

        End Function

        Public Shared Function SetDBMasterUserPW(ByVal vDBMasterUserPW As String, ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult

            Dim loCrypt As New clsSBCrypt
            ' Uses the same key as the DBMasterUserPW setter, so text saved here can be read by
            ' either getter.
            Dim vsAccess As String = loCrypt.Crypt(vDBMasterUserPW, ciSettings.VMY_MASTERUSERCRYPTKEY)

            Return SaveStringSettingValue(VMY_ALLPROGRAMS, "DBMasterUserAccess", vsAccess, voConnection)

        End Function

        Public Property BackupSecurityKey() As String
            Get
                Dim loCrypt As New clsSBCrypt
                Dim vsAccess As String

                ' As with the master password, the default is stored encrypted and is decrypted
                ' like a saved value.
                vsAccess = Me.HaeAsetuksetArvo(VMY_ALLPROGRAMS, "BackupSecurityKey", "<ENCRYPTED_DEFAULT_BACKUP_SECURITY_KEY>", VariantType.String)
                ' The same literal key appears in the setter below; the two must match for a saved
                ' key to be read back.
                Return loCrypt.DeCrypt(vsAccess, "<BACKUP_SECURITY_CRYPT_KEY>")
            End Get
            Set(ByVal value As String)
                Dim loCrypt As New clsSBCrypt

                Dim vsCrypted = loCrypt.Crypt(value, "<BACKUP_SECURITY_CRYPT_KEY>")
                Me.AsetaAsetuksetArvo(VMY_ALLPROGRAMS, "BackupSecurityKey", vsCrypted)
            End Set

        End Property


        Public Shared Function GetDemandProjectGroup(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)

            Dim loResult As New SBFunctionResult(Of Boolean)
            ' Reads NumberValue as a Boolean; no stored value gives False.
            Return ReturnBooleanSettingValue(VMY_ALLPROGRAMS, clsBConstKey.VMY_DEMANDPROJECTGROUP, False, voConnection)


        End Function

        Public Shared Function GetDemandWriteAccessToDeactivate(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)

            Dim loResult As New SBFunctionResult(Of Boolean)
            ' The stored key is the constant's value "DemandWriteAccessToDeactivateOldest"; no
            ' stored value gives False.
            Return ReturnBooleanSettingValue(VMY_ALLPROGRAMS, clsBConstKey.VMY_DEMANDWRITEACCESSTODEACTIVATEOLDEST, False, voConnection)

        End Function


        Public Shared Function GetUseProjectLevelRightInCC(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)

            Dim loResult As New SBFunctionResult(Of Boolean)
            ' The stored key is the constant's value "HankekohtainenSuojaus", not a name derived
            ' from this function.
            Return ReturnBooleanSettingValue(VMY_ALLPROGRAMS, clsBConstKey.VMY_USEPROJECTLEVELRIGHTSINCC, False, voConnection)

        End Function


        ''' <summary>
        ''' Haetaan merkkijonotyyppinen parametripalautusarvo
        ''' </summary>
        Public Shared Function ReturnStringSettingValue(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
            ' On a read error, the error is copied into SBErr and ReturnValue is not set; the
            ' caller must check the error before using the value.
            Dim loResult As New SBFunctionResult(Of String)
            Dim vsQuery As New StringBuilder

            vsQuery.Append(" SELECT StringValue FROM YleSettings")
            vsQuery.Append(" WHERE TCMSection = " & BusToSQL_S_DB(vSection))
            vsQuery.Append(" AND TCMKey = " & BusToSQL_S_DB(vKey))

            Dim loReturn As SBFunctionResult(Of Object)

            loReturn = SBDB.ReadOneValueFromDBWithQuery(vsQuery.ToString, voConnection)
            If Not loReturn.HasError Then
                ' A value that YLEOnkoArvoTyhjaTaiNull flags gives vDefault instead of the stored
                ' text.
                If YLEOnkoArvoTyhjaTaiNull(loReturn.ReturnValue) Then
                    loResult.ReturnValue = vDefault
                Else
                    loResult.ReturnValue = RecoToBus_S(loReturn.ReturnValue)
                End If

            Else
                loResult.SBErr.SetError(loReturn.SBErr)
            End If

            loReturn = Nothing

            Return loResult

        End Function


        Public Shared Function ReturnBooleanSettingValue(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As Boolean, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)

            Dim loResult As New SBFunctionResult(Of Boolean)
            Dim vsQuery As New StringBuilder

            ' Booleans are stored in NumberValue, the same column SaveBooleanSettingValue writes.
            vsQuery.Append(" SELECT NumberValue FROM YleSettings")
            vsQuery.Append(" WHERE TCMSection = " & BusToSQL_S_DB(vSection))
            vsQuery.Append(" AND TCMKey = " & BusToSQL_S_DB(vKey))

            Dim loReturn As talnotec.common.Bus.SBFunctionResult(Of Object)

            loReturn = talnotec.db.SBDB.ReadOneValueFromDBWithQuery(vsQuery.ToString, voConnection)
            If Not loReturn.HasError Then
                If YLEOnkoArvoTyhjaTaiNull(loReturn.ReturnValue) Then
                    loResult.ReturnValue = vDefault
                Else
                    ' RecoToBus_TF turns the stored number into the Boolean result.
                    loResult.ReturnValue = RecoToBus_TF(loReturn.ReturnValue)
                End If

            Else
                loResult.SBErr.SetError(loReturn.SBErr)
            End If

            loReturn = Nothing

            Return loResult
        End Function


        Public Shared Function ReturnNumberSettingValue(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As Double, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Double)

            Dim loResult As New SBFunctionResult(Of Double)
            Dim vsQuery As New StringBuilder

            ' Reads the same NumberValue column that SaveNumberSettingValue and
            ' SaveBooleanSettingValue write, so a Boolean key read here returns its stored number.
            vsQuery.Append(" SELECT NumberValue FROM YleSettings")
            vsQuery.Append(" WHERE TCMSection = " & BusToSQL_S_DB(vSection))
            vsQuery.Append(" AND TCMKey = " & BusToSQL_S_DB(vKey))

            Dim loReturn As talnotec.common.Bus.SBFunctionResult(Of Object)

            loReturn = talnotec.db.SBDB.ReadOneValueFromDBWithQuery(vsQuery.ToString, voConnection)
            If Not loReturn.HasError Then
                If YLEOnkoArvoTyhjaTaiNull(loReturn.ReturnValue) Then
                    loResult.ReturnValue = vDefault
                Else
                    loResult.ReturnValue = RecoToBus_Dbl(loReturn.ReturnValue)
                End If

            Else
                loResult.SBErr.SetError(loReturn.SBErr)
            End If

            loReturn = Nothing

            Return loResult
        End Function

        Public Shared Function SaveStringSettingValue(ByVal vSection As String, ByVal vKey As String, ByVal vValue As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult

            Dim loResult As New SBFunctionErrorResult
            Dim vsSQL As New StringBuilder

            vsSQL.Append("UPDATE YleSettings SET ")
            ' vValue passes through RecoToBus_S before BusToSQL_S_DB formats it as a literal.
            vsSQL.Append(" StringValue = " & BusToSQL_S_DB(RecoToBus_S(vValue)))
            vsSQL.Append(" WHERE TCMSection = " & BusToSQL_S_DB(vSection))
            vsSQL.Append(" AND TCMKey = " & BusToSQL_S_DB(vKey))

            Dim loReturn As talnotec.common.Bus.SBFunctionResult(Of Long)
            loReturn = talnotec.db.SBDB.SQLExecute(vsSQL.ToString, voConnection)
            If Not loReturn.HasError Then
                ' A count of 0 or less means no row matched section and key, so the row is
                ' inserted.
                If loReturn.ReturnValue <= 0 Then ' uusi rivi
                    vsSQL.Clear()
                    vsSQL.Append("INSERT INTO YleSettings SELECT ")
                    vsSQL.Append(BusToSQL_S_DB(vSection) & " AS TCMSection, ")
                    vsSQL.Append(BusToSQL_S_DB(vKey) & " AS TCMKey, ")
                    vsSQL.Append(BusToSQL_S_DB(RecoToBus_S(vValue)) & " AS StringValue, ")
                    ' A new string setting gets NULL in NumberValue, so ReturnNumberSettingValue
                    ' falls back to its default for this key.
                    vsSQL.Append("NULL AS NumberValue ")

                    ' loReturn now holds the INSERT result; only its error is copied, and the row
                    ' count is not checked.
                    loReturn = Nothing
                    loReturn = talnotec.db.SBDB.SQLExecute(vsSQL.ToString, voConnection)

                    If loReturn.HasError Then
                        loResult.SBErr.SetError(loReturn.SBErr)
                    End If
                End If

            Else
                ' A failed UPDATE stops here without trying the INSERT.
                loResult.SBErr.SetError(loReturn.SBErr)
            End If

            loReturn = Nothing
            Return loResult
        End Function
        ''' <summary>
        ''' Tallennetaan totuusarvotyyppinen parametri palautusarvo
        ''' </summary>
        Public Shared Function SaveBooleanSettingValue(ByVal vSection As String, ByVal vKey As String, ByVal vValue As Boolean, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
            Dim loResult As New SBFunctionErrorResult
            Dim vsSQL As New StringBuilder

            vsSQL.Append("UPDATE YleSettings SET ")
            ' CInt on a Boolean gives -1 for True and 0 for False, so True is stored as -1.
            vsSQL.Append(" NumberValue = " & BusToSQL_Int(CInt(vValue)))
            vsSQL.Append(" WHERE TCMSection = " & BusToSQL_S_DB(vSection))
            vsSQL.Append(" AND TCMKey = " & BusToSQL_S_DB(vKey))

            Dim loReturn As talnotec.common.Bus.SBFunctionResult(Of Long)

            loReturn = talnotec.db.SBDB.SQLExecute(vsSQL.ToString, voConnection)
            If Not loReturn.HasError Then
                If loReturn.ReturnValue <= 0 Then ' uusi rivi
                    vsSQL.Clear()
                    vsSQL.Append("INSERT INTO YleSettings SELECT ")
                    vsSQL.Append(BusToSQL_S_DB(vSection) & " AS TCMSection, ")
                    vsSQL.Append(BusToSQL_S_DB(vKey) & " AS TCMKey, ")
                    ' StringValue is NULL for a new row, so ReturnStringSettingValue gives its
                    ' default for this key.
                    vsSQL.Append("NULL AS StringValue, ")
                    vsSQL.Append(BusToSQL_Int(CInt(vValue)) & " AS NumberValue ")

                    loReturn = Nothing
                    loReturn = talnotec.db.SBDB.SQLExecute(vsSQL.ToString, voConnection)

                    If loReturn.HasError Then
                        loResult.SBErr.SetError(loReturn.SBErr)
                    End If
                End If
            Else
                loResult.SBErr.SetError(loReturn.SBErr)
            End If

            loReturn = Nothing
            Return loResult
        End Function

        ''' <summary>
        ''' Tallennetaan numeerinen parametri palautusarvo
        ''' </summary>
        Public Shared Function SaveNumberSettingValue(ByVal vSection As String, ByVal vKey As String, ByVal vValue As Double, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
            Dim loResult As New SBFunctionErrorResult
            Dim vsSQL As New StringBuilder

            vsSQL.Append("UPDATE YleSettings SET ")
            ' BusToSQL_Dbl formats the Double for the SQL text; the same formatting is used in the
            ' INSERT below.
            vsSQL.Append(" NumberValue = " & BusToSQL_Dbl(vValue))
            vsSQL.Append(" WHERE TCMSection = " & BusToSQL_S_DB(vSection))
            vsSQL.Append(" AND TCMKey = " & BusToSQL_S_DB(vKey))

            Dim loReturn As talnotec.common.Bus.SBFunctionResult(Of Long)

            loReturn = talnotec.db.SBDB.SQLExecute(vsSQL.ToString, voConnection)
            If Not loReturn.HasError Then
                ' As in the other save methods, 0 or fewer updated rows leads to an insert.
                If loReturn.ReturnValue <= 0 Then ' uusi rivi
                    vsSQL.Clear()
                    vsSQL.Append("INSERT INTO YleSettings SELECT ")
                    vsSQL.Append(BusToSQL_S_DB(vSection) & " AS TCMSection, ")
                    vsSQL.Append(BusToSQL_S_DB(vKey) & " AS TCMKey, ")
                    vsSQL.Append("NULL AS StringValue, ")
                    vsSQL.Append(BusToSQL_Dbl(vValue) & " AS NumberValue ")

                    loReturn = Nothing
                    loReturn = talnotec.db.SBDB.SQLExecute(vsSQL.ToString, voConnection)

                    If loReturn.HasError Then
                        loResult.SBErr.SetError(loReturn.SBErr)
                    End If
                End If
            Else
                ' An UPDATE error is returned without trying the INSERT.
                loResult.SBErr.SetError(loReturn.SBErr)
            End If

            loReturn = Nothing
            Return loResult
        End Function

        ' Vakioiden määrittely
        Public Class clsBConstKey
            ''' <summary>
            ''' Key names for settings. Several repeat literals used above (DBMasterUser,
            ''' DBMasterUserAccess, Oletusnimikkeistö, OletusValuutta, OletusIndeksi, OletusAlv), so
            ''' a change here must be matched there.
            ''' </summary>
            Public Const VMY_ILINKLICENSEQUANTITY = "iLinkProjectLicense"
            Public Const VMY_QBROWSERLICENSEQUANTITY = "QBrowserUserLicense"
            Public Const VMY_PRODUCTIONLICENSEQUANTITY = "ProductionUserLicense"
            Public Const VMY_MASTERUSER = "DBMasterUser"
            Public Const VMY_MASTERUSERACCESS = "DBMasterUserAccess"
            Public Const VMY_SAVEUSERSTOBUDGET = "SaveUsersToBudget"
            Public Const VMY_SAVEPROJECTRIGHTSTOBUDGET = "SaveProjectRightsToBudget"
            Public Const VMY_REMOVEPROJECTRIGHTS = "RemoveProjectRights"

            Public Const VMY_OLETUSNIMIKKEISTO = "Oletusnimikkeistö"
            Public Const VMY_OLETUSVALUUTTA = "OletusValuutta"
            Public Const VMY_OLETUSINDEKSI = "OletusIndeksi"
            Public Const VMY_OLETUSALV = "OletusAlv"
            ''' <summary>
            ''' The value contains "ö", and the stored key must match it character for character.
            ''' </summary>
            Public Const VMY_KAYTALASKENTATAPANA_INSINOORIKATETTA = "KaytaLaskentatapanaInsinöörikatetta"
            Public Const VMY_DEMANDPROJECTGROUP = "DemandProjectGroup"
            Public Const VMY_DEMANDWRITEACCESSTODEACTIVATEOLDEST = "DemandWriteAccessToDeactivateOldest"

            ''' <summary>
            ''' The stored key is this Finnish text; GetUseProjectLevelRightInCC reads it under
            ''' VMY_ALLPROGRAMS.
            ''' </summary>
            Public Const VMY_USEPROJECTLEVELRIGHTSINCC = "HankekohtainenSuojaus"
            Public Const VMY_SHIFTHOURS = "ShiftHours"
            Public Const VMY_LICENSEKEY = "LicenseKey"
            Public Const VMY_LICENSEHOLDER = "LicenseHolder"

        End Class

    End Class


End Namespace
