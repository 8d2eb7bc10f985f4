Option Explicit On   ' Require variable declarations.
Option Infer Off     ' Don't infer data type from assignment.

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports talnotec.Common.Dat
Imports talnotec.Common.Bus
Imports talnotec.db
Imports System.Xml
Imports System.Text
Imports System.Data.SqlClient

Namespace QuariRex
''' <summary>
''' Shared business helpers: membership checks for project calculations, the database version check,
''' user-rights checks, generating unique numbered codes, and reading values through DataView row
''' filters.
''' </summary>
Public Class clsBYle

#Region " Declarations "

    Private Enum pnuADOTietokannanTyyppi As Integer
        pniNone = -1
        pniAccess = 0 'Jet 2.5-3.0, Jet 3.51-4.0
        pniMicrosoftSQLServer = 1
        pniDBaseIII = 2
        pniDBaseIV = 3
        pniDBase5 = 4
        pniExcel3 = 5
        pniExcel4 = 5
        pniExcel95 = 6
        pniExcel97 = 7
        pniExcel2000 = 8
    End Enum
    ''' <summary>
    ''' Error from the last failing instance call; created in the constructor.
    ''' </summary>
    Public SBErr As SBWebErr
    ''' <summary>
    ''' Port used by the instance methods that query the database; the Shared methods take their own
    ''' SqlConnection instead.
    ''' </summary>
    Private proDBPort As SBWebDBPort

#End Region

#Region "Functions"

    Private Enum enuKUATietoKantaAukaisu
        Ok = 0
        VanhaVersio = 1
        UusiVersio = 2
        EiKUATyyppia = 3
        EiAuennut = 4
    End Enum

    ''' <summary>
    ''' Returns True when a Rakenne row exists with this Rakenne_ID under the given Alakohde_ID, and
    ''' False when the query returns an empty value. On a query error, the error is copied into the
    ''' result and ReturnValue keeps its default.
    ''' </summary>
    Public Shared Function DoesBuildingElementBelongToProjectCalculation(vRakenne_ID As Integer, vAlakohde_ID As Integer, voConnection As SqlConnection) As SBFunctionResult(Of Boolean)

        Dim loResult As New SBFunctionResult(Of Boolean)
        Dim lsSQL As New StringBuilder

        ' WITH (NOLOCK) reads without taking shared locks, so the check does not wait on
        ' concurrent writers.
        lsSQL.Append("SELECT Rakenne_ID FROM Rakenne WITH (NOLOCK) ")
        lsSQL.Append("WHERE Rakenne_ID = " & SBFormat.BusToSQL_Int(vRakenne_ID))
        lsSQL.Append(" AND Alakohde_ID = " & SBFormat.BusToSQL_Int(vAlakohde_ID))

        Dim loSQLResult As SBFunctionResult(Of Object)
        loSQLResult = SBDB.ReadOneValueFromDBWithQuery(lsSQL.ToString(), voConnection)
        If Not loSQLResult.HasError Then
            If Not SBYle.YLEOnkoArvoTyhjaTaiNull(loSQLResult.ReturnValue) Then
                loResult.ReturnValue = True
            Else
                loResult.ReturnValue = False
            End If
        Else
            loResult.SBErr.SetError(loSQLResult.SBErr)
        End If

        Return loResult

    End Function

    ''' <summary>
    ''' Same check as the building-element version, but against Maararivi rows matched on ID.
    ''' </summary>
    Public Shared Function DoesComponentBelongToProjectCalculation(vMaararivi_ID As Integer, vAlakohde_ID As Integer, voConnection As SqlConnection) As SBFunctionResult(Of Boolean)

        Dim loResult As New SBFunctionResult(Of Boolean)
        Dim lsSQL As New StringBuilder

        lsSQL.Append("SELECT ID FROM Maararivi WITH (NOLOCK) ")
        lsSQL.Append("WHERE ID = " & SBFormat.BusToSQL_Int(vMaararivi_ID))
        lsSQL.Append(" AND Alakohde_ID = " & SBFormat.BusToSQL_Int(vAlakohde_ID))

        Dim loSQLResult As SBFunctionResult(Of Object)
        loSQLResult = SBDB.ReadOneValueFromDBWithQuery(lsSQL.ToString(), voConnection)
        If Not loSQLResult.HasError Then
            If Not SBYle.YLEOnkoArvoTyhjaTaiNull(loSQLResult.ReturnValue) Then
                loResult.ReturnValue = True
            Else
                loResult.ReturnValue = False
            End If
        Else
            loResult.SBErr.SetError(loSQLResult.SBErr)
        End If

        Return loResult

    End Function

    ''' <summary>
    ''' Reads YleVersio from Yleinen and stores it in the session settings. Versions at or above
    ''' 400000 pass. A lower version passes only if its formatted text starts with the same
    ''' characters as 400000, excluding the last two digits. Otherwise it returns False and records
    ''' a version-mismatch error.
    ''' </summary>
    Public Function CheckDatabaseVersion(ByRef viSession As ciSession, voLogiWriter As clsBWriteLog) As Boolean

        Dim llDBVersio As Integer
        Dim llWSVersio As Integer
        Dim llMaxLen As Short
        Dim lxQualifiedName As System.Xml.XmlQualifiedName

        CheckDatabaseVersion = True

        llDBVersio = CInt(SBWebYle.YLEFormatN(proDBPort.ReadOneValueFromDB("YleVersio", "Yleinen", ""), enuBDataType.pnuInteger, 0, 0))
        viSession.puoDBSettings.DatabaseVersion = llDBVersio

        llWSVersio = 400000
        If llDBVersio < llWSVersio Then

            ' "400000" has length 6, so the first 4 characters are compared. For example, 399999
            ' gives "3999", which is not "4000", so the check fails.
            llMaxLen = CType(Len(SBWebYle.YLEFormatS(llWSVersio)) - 2, Short)

            If Left(SBWebYle.YLEFormatS(llDBVersio), llMaxLen) = Left(SBWebYle.YLEFormatS(llWSVersio), llMaxLen) Then

                CheckDatabaseVersion = True

            Else

                CheckDatabaseVersion = False
                lxQualifiedName = New Xml.XmlQualifiedName("Client.VersionMismatch")
                SBErr.AsetaVirhe(MY_DETAILERR_INVALIDDATABASEVERSION, "Invalid database version", _
                                lxQualifiedName, "Request version doesn't match server version", False)
                voLogiWriter.WriteLog("CheckDatabaseVersion", "Old database")

            End If

        Else

            CheckDatabaseVersion = True

        End If

    End Function

    ''' <summary>
    ''' Maps a right code to the matching flag in the session's DB settings. Any other code returns
    ''' False, the default for a Boolean function.
    ''' </summary>
    Public Function CheckUserRights(viSession As ciSession, vUserRights As Integer, voLogiWriter As clsBWriteLog) As Boolean

        voLogiWriter.WriteLog("CheckUserRights_Start")

        Select Case vUserRights
            Case pnuUserRights.COSTIFORMATION
                CheckUserRights = viSession.puoDBSettings.ReturnCostInformation

            Case pnuUserRights.LABORINFORMATION
                CheckUserRights = viSession.puoDBSettings.ReturnLaborInformation

        End Select

        voLogiWriter.WriteLog("CheckUserRights_End", CheckUserRights.ToString)

    End Function

    ''' <summary>
    ''' Makes vrKoodi unique in vTaulu.vKentta. If the plain code is unused, it stays as is;
    ''' otherwise the next number in parentheses is appended. Returns False on a query error, when
    ''' the number would reach 1000, or when the result exceeds vMaxLenght. vrKoodi is changed only
    ''' on success.
    ''' </summary>
    Public Function ReturnCodeWithOrderNumber(viSession As ciSession, ByRef vrKoodi As String, vWhere As String, _
        ByVal vTaulu As String, ByVal vKentta As String, _
        ByVal vMaxLenght As Integer, vPalautaValista As Boolean, voLogiWriter As clsBWriteLog) As Boolean

        'ei tarvitse viSession, mutta jotta laajennettavuus, kun moduuleja yhdistetty peräkkäin

        Dim lsWhere As String
        Dim lsSQL As String
        Dim lxoDSet As New System.Data.DataSet
        Dim lsKunto As String
        Dim lsValmisKoodi As String
        Dim llKIND As Integer
        Dim llKokoback As Integer
        Dim llSuluAuki As Integer
        Dim llSulkuKiin As Integer
        Dim llNumeroLoppu As Integer
        Dim llLuku As Boolean

        Dim llNumero As Integer

        lsValmisKoodi = ""
        llLuku = False
        lsSQL = "SELECT " & vTaulu & "." & vKentta
        lsSQL = lsSQL & " FROM " & vTaulu

        ' Selects both the exact code and codes of the form code(anything), where % is the LIKE
        ' wildcard.
        lsWhere = "( " & vTaulu & "." & vKentta & " LIKE(" & SBWebYle.YLEFormatSQLS(vrKoodi, True) & ") OR " & vTaulu & "." & vKentta & " LIKE(" & SBWebYle.YLEFormatSQLS(vrKoodi & "(%)", True) & ") )"

        ' vWhere is passed ByVal, so this combined condition stays local to the method.
        vWhere = SBWebYle.YLEYhdistaMJ(vWhere, lsWhere, " AND ")

        lsKunto = vTaulu & "." & vKentta
        lsSQL = SBWebYle.YLEYhdistaMJ(lsSQL, vWhere, " WHERE ")
        lsSQL = SBWebYle.YLEYhdistaMJ(lsSQL, lsKunto, " ORDER BY ")

        If proDBPort.FillDataset(lxoDSet, lsSQL, vTaulu) Then
            ReturnCodeWithOrderNumber = True

            'suurin numero
            llNumero = 0
            'koodit, joilla on järjestysluku
            lsKunto = vKentta & "=" & SBWebYle.YLEFormatSQLS(vrKoodi, True)
            ' The DefaultView RowFilter on the filled table does the matching in memory: first for
            ' the exact code, then for every other row.
            lxoDSet.Tables(vTaulu).DefaultView.RowFilter = lsKunto

            ' No exact match means the code is free and is used unchanged.
            If lxoDSet.Tables(vTaulu).DefaultView.Count < 1 Then 'ei ole
                llLuku = True
                lsValmisKoodi = vrKoodi
            Else
                ' Only the suffixed variants remain, for example "AB(1)" and "AB(3)" when the code
                ' is "AB".
                lxoDSet.Tables(vTaulu).DefaultView.RowFilter = vKentta & "<>" & SBWebYle.YLEFormatSQLS(vrKoodi, True)

                For llKIND = 0 To lxoDSet.Tables(vTaulu).DefaultView.Count - 1

                    lsKunto = CStr(lxoDSet.Tables(vTaulu).DefaultView(llKIND).Row(vKentta))

                    ' The loop finds the last "(" in the value. When no further "(" follows the
                    ' current one, that position is kept in llKokoback. A value without any "("
                    ' ends with llKokoback = 0 and is skipped.
                    llKokoback = 1
                    llSuluAuki = 1

                    Do While llSuluAuki <> 0

                        llSuluAuki = InStr(llSuluAuki, lsKunto, "(", CompareMethod.Text)
                        llSulkuKiin = InStr(llSuluAuki + 1, lsKunto, "(", CompareMethod.Text)

                        If llSulkuKiin = 0 Then

                            llKokoback = llSuluAuki
                            llSuluAuki = 0

                        Else

                            llSuluAuki = llSuluAuki + 1

                        End If

                    Loop

                    ' The number runs from just after the last "(" up to the next ")".
                    llNumeroLoppu = InStr(llKokoback + 1, lsKunto, ")", CompareMethod.Text)

                    If llKokoback <> 0 And llNumeroLoppu <> 0 Then

                        ' llSuluAuki is reused here to hold the parsed number; the highest number
                        ' found is kept.
                        llSuluAuki = CInt(SBWebYle.YLEFormatN(Mid(lsKunto, llKokoback + 1, llNumeroLoppu - llKokoback - 1), 20, 0, 0))

                        If llSuluAuki > llNumero Then
                            llNumero = llSuluAuki
                        End If

                    End If

                Next

                ' Example: the highest suffix is 3, so "AB(4)" is produced. A highest suffix of
                ' 999 would give 1000, which is refused.
                If llNumero + 1 < 1000 Then
                    lsValmisKoodi = vrKoodi & "(" & CStr(llNumero + 1) & ")"
                    llLuku = True
                Else
                    ReturnCodeWithOrderNumber = False
                    'virhe
                End If

            End If

        Else
            ReturnCodeWithOrderNumber = False
            SBErr.AsetaVirheO(proDBPort.SBErr)
            voLogiWriter.WriteLog("ReturnCodeWithOrderNumber", proDBPort.SBErr.VirheNro, proDBPort.SBErr.Virheteksti)
        End If

        ' The length limit is checked last, so a too-long code returns False and leaves vrKoodi
        ' unchanged.
        If llLuku Then
            If Len(lsValmisKoodi) > vMaxLenght Then
                ReturnCodeWithOrderNumber = False
            Else
                vrKoodi = lsValmisKoodi
            End If
        End If

        lxoDSet = Nothing

    End Function

    ''' <summary>
    ''' Counts the rows of vTable whose vColumn equals vValue and returns whether there are any. The
    ''' filter stays set on the table's DefaultView afterwards.
    ''' </summary>
    Public Function CheckValueFromDataset(ByVal voDS As DataSet, ByVal vValue As String, ByVal vColumn As String, ByVal vTable As String, ByRef vFilteredRowCount As Integer) As Boolean

        Dim lsKuntoo As String

        lsKuntoo = vColumn & "=" & SBWebYle.YLEFormatSQLS(vValue, True)
        voDS.Tables(vTable).DefaultView.RowFilter = lsKuntoo
        vFilteredRowCount = CInt(SBWebYle.YLEFormatN(voDS.Tables(vTable).DefaultView.Count, enuBDataType.pnuInteger, 0, 0))

        If vFilteredRowCount > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Applies vFilter and copies vColumn from the first matching row into vValue as an Integer. If
    ''' no row matches, it returns False and leaves vValue unchanged.
    ''' </summary>
    Public Function ReturnValueFromDataset(ByVal voDS As DataSet, ByVal vFilter As String, ByVal vColumn As String, ByVal vTable As String, ByRef vValue As Integer) As Boolean

        voDS.Tables(vTable).DefaultView.RowFilter = vFilter

        If SBWebYle.YLEFormatN(voDS.Tables(vTable).DefaultView.Count, enuBDataType.pnuInteger, 0, 0) > 0 Then
            vValue = CInt(SBWebYle.YLEFormatN(voDS.Tables(vTable).DefaultView.Item(0).Item(vColumn), enuBDataType.pnuInteger, 0, 0))
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' String overload of the same lookup.
    ''' </summary>
    Public Function ReturnValueFromDataset(ByVal voDS As DataSet, ByVal vFilter As String, ByVal vColumn As String, ByVal vTable As String, ByRef vValue As String) As Boolean

        voDS.Tables(vTable).DefaultView.RowFilter = vFilter

        If SBWebYle.YLEFormatN(voDS.Tables(vTable).DefaultView.Count, enuBDataType.pnuInteger, 0, 0) > 0 Then
            vValue = SBWebYle.YLEFormatS(voDS.Tables(vTable).DefaultView.Item(0).Item(vColumn))
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Every instance needs the DB port, which CheckDatabaseVersion and ReturnCodeWithOrderNumber
    ''' query.
    ''' </summary>
    Public Sub New(ByVal voDBPort As SBWebDBPort)

        SBErr = New SBWebErr
        proDBPort = voDBPort

    End Sub

#End Region

End Class
End Namespace
