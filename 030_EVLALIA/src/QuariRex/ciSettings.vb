' Reads and writes per-section key/value settings in the YleSettings table, where each row is
' identified by section and key and holds a string value and a number value. Booleans share the
' number column. The readers return the caller's default when the stored value is empty or null.
' The writers update first and insert only when no row was updated, so a setting can be saved
' without checking whether it exists. Every method takes an open connection from the caller and
' reports failures through the SBErr of its returned result. DBMasterUser and DBMasterUserPW read
' global settings under All_Programs, the latter decrypting the stored value.
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace QuariRex
Public Class ciSettings
    ' String constants for the command of initializing applications' user settings' tables
    Public Const VMY_ALLPROGRAMS As String = "All_Programs"
    ''' <summary>
    ''' The readers take the table name from this constant, but the writers spell YleSettings
    ''' literally, so renaming the table means changing both.
    ''' </summary>
    Const VMY_SETTINGS_TAULU As String = "YleSettings"
    Const VMY_SETTINGS_KEY As String = "TCMKey"
    Const VMY_SETTINGS_SECTION As String = "TCMSection"
    ''' <summary>
    ''' Key passed to DeCrypt in DBMasterUserPW.
    ''' </summary>
    Const VMY_MASTERUSERCRYPTKEY As String = "<MASTER_USER_CRYPT_KEY>"

    Class clsBConstKey
        Public Const VMY_ILINKLICENSEQUANTITY As String = "iLinkProjectLicense"
        Public Const VMY_DEMANDPROJECTGROUP As String = "DemandProjectGroup"
        Public Const VMY_OLETUSNIMIKKEISTO As String = "Oletusnimikkeistö"
        Public Const VMY_OLETUSVALUUTTA As String = "OletusValuutta"
        Public Const VMY_OLETUSINDEKSI As String = "OletusIndeksi"
        Public Const VMY_OLETUSALV As String = "OletusAlv"
        Public Const VMY_KAYTALASKENTATAPANA_INSINOORIKATETTA As String = "KaytaLaskentatapanaInsinöörikatetta"
    End Class

    ''' <summary>
    ''' Retrieves a text-type settings value
    ''' from '*CH' (40 CHARACTER) - field
    '''</summary>
    '''<param name="vSection"></param>
    '''<param name="vKey"></param>
    '''<param name="vDefault">Tulo-arvo, palautusarvo jos tietueessa ei ole merkintää määrätystä avaimesta</param>
    Public Shared Function ReturnStringSettingValue(vSection As String, vKey As String, vDefault As String, voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Dim loResult As New SBFunctionResult(Of String)
        Dim loSQL = New Text.StringBuilder

        ' Section and key are embedded as quoted literals produced by BusToSQL_S_DB.
        loSQL.Append(" SELECT StringValue FROM " & VMY_SETTINGS_TAULU)
        loSQL.Append(" WHERE " & VMY_SETTINGS_SECTION & " = " & SBFormat.BusToSQL_S_DB(vSection))
        loSQL.Append(" AND " & VMY_SETTINGS_KEY & " = " & SBFormat.BusToSQL_S_DB(vKey))

        ' Only the first value of the query result is used.
        Dim loResult2 = SBDB.ReadOneValueFromDBWithQuery(loSQL.ToString, voConnection)

        If loResult2.HasError = False Then
            ' When the value is judged empty or null, vDefault is returned instead.
            If SBYle.YLEOnkoArvoTyhjaTaiNull(loResult2.ReturnValue) Then
                loResult.ReturnValue = vDefault
            Else
                loResult.ReturnValue = SBFormat.RecoToBus_S(loResult2.ReturnValue)
            End If
        Else
            ' vDefault is not applied on a query error, so callers must check HasError before
            ' using ReturnValue.
            loResult.SBErr.SetError(loResult2.SBErr)
        End If

        loResult2 = Nothing

        Return loResult
    End Function

    ''' <summary>
    ''' Retrieves a number setting value
    ''' from '*N ' (NUMBER) - field
    '''</summary>
    '''<param name="vSection"></param>
    '''<param name="vKey"></param>
    '''<param name="vDefault">Tulo-arvo, palautusarvo jos tietueessa ei ole merkintää määrätystä avaimesta</param>
    Public Shared Function ReturnNumberSettingValue(vSection As String, vKey As String, vDefault As Double, voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Double)
        Dim loResult As New SBFunctionResult(Of Double)
        Dim loSQL = New Text.StringBuilder

        ' Numbers and booleans share the NumberValue column, so one key can be read through either
        ' method.
        loSQL.Append(" SELECT NumberValue FROM " & VMY_SETTINGS_TAULU)
        loSQL.Append(" WHERE " & VMY_SETTINGS_SECTION & " = " & SBFormat.BusToSQL_S_DB(vSection))
        loSQL.Append(" AND " & VMY_SETTINGS_KEY & " = " & SBFormat.BusToSQL_S_DB(vKey))

        Dim loResult2 = SBDB.ReadOneValueFromDBWithQuery(loSQL.ToString, voConnection)

        If loResult2.HasError = False Then
            If SBYle.YLEOnkoArvoTyhjaTaiNull(loResult2.ReturnValue) Then
                loResult.ReturnValue = vDefault
            Else
                ' RecoToBus_Dbl converts the raw database value to a Double.
                loResult.ReturnValue = SBFormat.RecoToBus_Dbl(loResult2.ReturnValue)
            End If
        Else
            loResult.SBErr.SetError(loResult2.SBErr)
        End If

        loResult2 = Nothing

        Return loResult

    End Function

    ''' <summary>
    ''' Retrieves a boolean type setting value
    ''' from '*N ' (NUMBER) - field
    ''' '0'-Epätosi, '-1' or else = tosi
    '''</summary>
    '''<param name="vSection"></param>
    '''<param name="vKey"></param>
    '''<param name="vDefault">Tulo-arvo, palautusarvo jos tietueessa ei ole merkintää määrätystä avaimesta</param>
    Public Shared Function ReturnBooleanSettingValue(vSection As String, vKey As String, vDefault As Boolean, voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Dim loResult = New SBFunctionResult(Of Boolean)
        Dim loSQL = New Text.StringBuilder

        loSQL.Append(" SELECT NumberValue FROM " & VMY_SETTINGS_TAULU)
        loSQL.Append(" WHERE " & VMY_SETTINGS_SECTION & " = " & SBFormat.BusToSQL_S_DB(vSection))
        loSQL.Append(" AND " & VMY_SETTINGS_KEY & " = " & SBFormat.BusToSQL_S_DB(vKey))

        Dim loResult2 = SBDB.ReadOneValueFromDBWithQuery(loSQL.ToString, voConnection)

        If loResult2.HasError = False Then
            If SBYle.YLEOnkoArvoTyhjaTaiNull(loResult2.ReturnValue) Then
                loResult.ReturnValue = vDefault
            Else
                ' RecoToBus_TF turns the stored number into a Boolean; SaveBooleanSettingValue
                ' writes -1 for True.
                loResult.ReturnValue = SBFormat.RecoToBus_TF(loResult2.ReturnValue)
            End If
        Else
            loResult.SBErr.SetError(loResult2.SBErr)
        End If

        loResult2 = Nothing

        Return loResult

    End Function

    '''<summary>
    ''' Saves a text-type setting value
    ''' to '*CH.' (40 CHARACTER) - field
    '''</summary>
    '''<param name="vSection"></param>
    '''<param name="vKey"></param>
    '''<param name="vValue">Tallennettava arvo</param>
    Public Shared Function SaveStringSettingValue(vSection As String,
                                                  vKey As String,
                                                  vValue As String,
                                                  voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult
        Dim loSQL = New Text.StringBuilder

        ' Updating first means an existing row keeps its other column, and only the StringValue
        ' changes.
        loSQL.Append("UPDATE YleSettings SET ")
        ' The value passes through RecoToBus_S before quoting, the same conversion the reader
        ' applies on the way out.
        loSQL.Append(" StringValue = " & SBFormat.BusToSQL_S_DB(SBFormat.RecoToBus_S(vValue)))
        loSQL.Append(" WHERE " & VMY_SETTINGS_SECTION & " = " & SBFormat.BusToSQL_S_DB(vSection))
        loSQL.Append(" AND " & VMY_SETTINGS_KEY & " = " & SBFormat.BusToSQL_S_DB(vKey))

        Dim loResult2 = SBDB.SQLExecute(loSQL.ToString, voConnection)

        If loResult2.HasError = False Then
            ' ReturnValue is taken as the affected row count, and zero or less means no row exists
            ' for this section and key, so one is inserted.
            If loResult2.ReturnValue <= 0 Then
                loSQL = New Text.StringBuilder

                ' INSERT ... SELECT without a column list places the values by column position,
                ' not by the AS aliases, so the table's column order must match.
                loSQL.Append("INSERT INTO YleSettings SELECT ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(vSection) & " AS TCMSection, ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(vKey) & " AS TCMKey, ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(SBFormat.RecoToBus_S(vValue)) & " AS StringValue ")

                loResult2 = Nothing
                loResult2 = SBDB.SQLExecute(loSQL.ToString, voConnection)

                If loResult2.HasError Then
                    ' An insert failure is reported even though the update itself succeeded.
                    loResult.SBErr.SetError(loResult2.SBErr)

                End If
            End If

        Else
            loResult.SBErr.SetError(loResult2.SBErr)
        End If

        loResult2 = Nothing

        Return loResult

    End Function

    '''<summary>
    ''' Saves a number-type setting value to '*N ' (NUMBER) - field
    '''</summary>
    '''<param name="vSection"></param>
    '''<param name="vKey"></param>
    '''<param name="vValue">Tallennettava arvo</param>
    Public Shared Function SaveNumberSettingValue(ByVal vSection As String,
                                                  ByVal vKey As String,
                                                  ByVal vValue As Double,
                                                  ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult

        Dim loResult As New SBFunctionErrorResult
        Dim loSQL = New Text.StringBuilder

        loSQL.Append("UPDATE YleSettings SET ")
        ' BusToSQL_Dbl formats the Double as a SQL literal for both the update and the insert.
        loSQL.Append(" NumberValue = " & SBFormat.BusToSQL_Dbl(vValue))
        loSQL.Append(" WHERE " & VMY_SETTINGS_SECTION & " = " & SBFormat.BusToSQL_S_DB(vSection))
        loSQL.Append(" AND " & VMY_SETTINGS_KEY & " = " & SBFormat.BusToSQL_S_DB(vKey))

        Dim loResult2 = SBDB.SQLExecute(loSQL.ToString, voConnection)

        If loResult2.HasError = False Then
            If loResult2.ReturnValue <= 0 Then
                loSQL = New Text.StringBuilder

                loSQL.Append("INSERT INTO YleSettings SELECT ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(vSection) & " AS TCMSection, ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(vKey) & " AS TCMKey, ")
                ' Only section, key and number are supplied positionally, matching the string
                ' writer's three-value pattern.
                loSQL.Append(SBFormat.BusToSQL_Dbl(vValue) & " AS NumberValue ")

                loResult2 = Nothing
                loResult2 = SBDB.SQLExecute(loSQL.ToString, voConnection)

                If loResult2.HasError Then
                    loResult.SBErr.SetError(loResult2.SBErr)

                End If
            End If

        Else
            loResult.SBErr.SetError(loResult2.SBErr)
        End If

        loResult2 = Nothing

        Return loResult

    End Function

    '''<summary>
    ''' Saves a boolean-type setting value
    ''' to '*N ' (NUMBER) - field
    ''' '0'-Epätosi, '-1' or else = tosi
    '''</summary>
    '''<param name="vSection"></param>
    '''<param name="vKey"></param>
    '''<param name="vValue">Tallennettava arvo</param>
    Public Shared Function SaveBooleanSettingValue(vSection As String,
                                                   vKey As String,
                                                   vValue As Boolean,
                                                   voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult
        Dim loSQL = New Text.StringBuilder

        loSQL.Append("UPDATE YleSettings SET ")
        ' CInt(True) is -1 and CInt(False) is 0 in Visual Basic, so saving True stores -1, which
        ' ReturnBooleanSettingValue reads back as True.
        loSQL.Append(" NumberValue = " & SBFormat.BusToSQL_Int(CInt(vValue)))
        loSQL.Append(" WHERE " & VMY_SETTINGS_SECTION & " = " & SBFormat.BusToSQL_S_DB(vSection))
        loSQL.Append(" AND " & VMY_SETTINGS_KEY & " = " & SBFormat.BusToSQL_S_DB(vKey))

        Dim loResult2 = SBDB.SQLExecute(loSQL.ToString, voConnection)

        If loResult2.HasError = False Then
            If loResult2.ReturnValue <= 0 Then
                loSQL = New Text.StringBuilder

                loSQL.Append("INSERT INTO YleSettings SELECT ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(vSection) & " AS TCMSection, ")
                loSQL.Append(SBFormat.BusToSQL_S_DB(vKey) & " AS TCMKey, ")
                ' The insert stores the same -1 or 0 that the update writes.
                loSQL.Append(SBFormat.BusToSQL_Int(CInt(vValue)) & " AS NumberValue ")

                loResult2 = Nothing
                loResult2 = SBDB.SQLExecute(loSQL.ToString, voConnection)

                If loResult2.HasError Then
                    loResult.SBErr.SetError(loResult2.SBErr)

                End If
            End If
        Else
            loResult.SBErr.SetError(loResult2.SBErr)
        End If

        loResult2 = Nothing

        Return loResult
    End Function

    ''' <summary>
    ''' Database master user's user name
    '''</summary>
    Public Shared ReadOnly Property DBMasterUser(voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Get
            ' Falls back to GalteDor when no value is stored under All_Programs.
            Return ReturnStringSettingValue(VMY_ALLPROGRAMS, "DBMasterUser", "GalteDor", voConnection)
        End Get
    End Property

    ''' <summary>
    ''' Database master user's pw
    ''' </summary>
    Public Shared ReadOnly Property DBMasterUserPW(voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Get
            Dim loResult = New SBFunctionResult(Of String)
            Dim loCrypt = New clsSBCrypt()

            ' The fallback default is itself encrypted, so it goes through the same decryption as
            ' a stored value.
            Dim loResult2 = ReturnStringSettingValue(VMY_ALLPROGRAMS, "DBMasterUserAccess", "<encrypted-default-password>", voConnection)

            If loResult2.HasError = False Then
                Dim vsCrypt = loResult2.ReturnValue
                ' The stored string is decrypted with VMY_MASTERUSERCRYPTKEY, and the plain result
                ' is what callers receive.
                loResult.ReturnValue = loCrypt.DeCrypt(vsCrypt, VMY_MASTERUSERCRYPTKEY)
            Else
                ' On a read error no decryption is attempted and ReturnValue is left unset.
                loResult.SBErr.SetError(loResult2.SBErr)
            End If

            loResult2 = Nothing
            loCrypt = Nothing

            Return loResult

        End Get

    End Property

End Class
End Namespace
