' Stores and reads typed per-project settings in the AsiakasKentta table, where each row is keyed
' by a field code, a project id and an optional project section id, and it also reads a second
' YleCustomerField table keyed by a string id and a field code. Every typed setter funnels into
' SaveCustomerFieldDataRow, which first tries an update through the table adapter and inserts a
' new row only when that update touched nothing. Every typed getter goes through
' GetCustomerFieldDataRow or GetYleCustomerFieldDataRow, takes the first matching row and converts
' one value column with SBFormat. When no row matches, the getter returns a default value.
' Failures are never thrown to the caller; they are recorded in the SBErr of the returned result
' object, which callers must check.
Imports talnotec.Common.Bus
Imports talnotec.db
Imports System.Data.SqlClient

Public Class clsBCustomerField

    ''' <summary>
    ''' Column and table names used only when the insert SQL is built by hand. They must match the
    ''' real AsiakasKentta schema and the columns behind the table adapter. The INSERT text also
    ''' spells the table name literally, so a rename has to change both places.
    ''' </summary>
    Private Const VMY_CUSTOMERFIELD_TABLE = "AsiakasKentta"
    Private Const VMY_CUSTOMERFIELD_ID = "Asiakaskentta_ID"
    Private Const VMY_CUSTOMERFIELD_CODE = "Tunnus"
    Private Const VMY_CUSTOMERFIELD_PROJECTID = "Projekti_ID"
    Private Const VMY_CUSTOMERFIELD_STRINGVALUE = "ArvoS"
    Private Const VMY_CUSTOMERFIELD_NUMBERVALUE = "ArvoN"
    Private Const VMY_CUSTOMERFIELD_TYPE = "Tyyppi"
    Private Const VMY_CUSTOMERFIELD_PROJECTSECTIONID = "Alakohde_ID"
    Private Const VMY_CUSTOMERFIELD_DATE = "ArvoD"

    ''' <summary>
    ''' Type code written to the Tyyppi column next to the value. Integer and Double values are both
    ''' stored as dbDouble, so the code cannot tell them apart. Boolean values live in the numeric
    ''' ArvoN column, not in a separate column.
    ''' </summary>
    Public Enum pnuDAODataType
        dbText = 202
        dbDouble = 11
        dbDate = 7
        dbBoolean = 8
    End Enum

    ''' <summary>
    ''' Field codes written to and matched against the Tunnus column. Each constant's value is the
    ''' same as its name, so changing a value strands rows already saved under the old code, even if
    ''' every caller still compiles.
    ''' </summary>
    Public Class CustomerFields
        Public Const enuAKSST2GeArvode = "enuAKSST2GeArvode"
        Public Const enuAKSST2Index = "enuAKSST2Index"
        Public Const enuAKSST2OförutsättPros = "enuAKSST2OförutsättPros"
        Public Const enuAKSST3ByggledningKontrollPros = "enuAKSST3ByggledningKontrollPros"
        Public Const enuAKSST3KopieringPros = "enuAKSST3KopieringPros"
        Public Const enuAKSST3KvalitetsansvaringPros = "enuAKSST3KvalitetsansvaringPros"
        Public Const enuAKSST3ProjekteringPros = "enuAKSST3ProjekteringPros"
        Public Const enuAKSST3ProjektledningPros = "enuAKSST3ProjektledningPros"
        Public Const enuAKSST3ÖvrigtPros = "enuAKSST3ÖvrigtPros"
        Public Const enuAKSST4BygglovPros = "enuAKSST4BygglovPros"
        Public Const enuAKSST6ByggnadsKreditivByggKK = "enuAKSST6ByggnadsKreditivByggKK"
        Public Const enuAKSST6ByggnadsKreditivByggPros = "enuAKSST6ByggnadsKreditivByggPros"
        Public Const enuAKSST6ByggnadsKreditivProjekteringKK = "enuAKSST6ByggnadsKreditivProjekteringKK"
        Public Const enuAKSST6ByggnadsKreditivProjekteringPros = "enuAKSST6ByggnadsKreditivProjekteringPros"
        Public Const enuAKSST5BudgetreservPros = "enuAKSST5BudgetreservPros"
        Public Const enuAKSSALLoneglidningHinta = "enuAKSSALLoneglidningHinta"
        Public Const enuAKSSALObjektstypMaara = "enuAKSSALObjektstypMaara"
        Public Const enuAKSSALOvertidsHinta = "enuAKSSALOvertidsHinta"
        Public Const enuAKSSALOvertidsMaara = "enuAKSSALOvertidsMaara"
        Public Const enuAKSSALOvertidsYksikko = "enuAKSSALOvertidsYksikko"
        Public Const enuAKSSALReseersättningHinta = "enuAKSSALReseersättningHinta"
        Public Const enuAKSSALTraktHinta = "enuAKSSALTraktHinta"
        Public Const enuAKSSALTraktMaara = "enuAKSSALTraktMaara"
        Public Const enuAKSSALTraktYksikko = "enuAKSSALTraktYksikko"
        Public Const enuAKSSALUppmatningkostnaderHinta = "enuAKSSALUppmatningkostnaderHinta"
        Public Const enuAKSSALUppmatningkostnaderMaara = "enuAKSSALUppmatningkostnaderMaara"
        Public Const enuAKSSALUppmatningkostnaderYksikko = "enuAKSSALUppmatningkostnaderYksikko"
        Public Const enuAKSSPAArbetsledningArbetsledareHinta = "enuAKSSPAArbetsledningArbetsledareHinta"
        Public Const enuAKSSPAArbetsledningArbetsledareMaara = "enuAKSSPAArbetsledningArbetsledareMaara"
        Public Const enuAKSSPAArbetsledningArbetsledareSumma = "enuAKSSPAArbetsledningArbetsledareSumma"
        Public Const enuAKSSPAArbetsledningArbetsledareYksikko = "enuAKSSPAArbetsledningArbetsledareYksikko"
        Public Const enuAKSSPAArbetsledningKontoristHinta = "enuAKSSPAArbetsledningKontoristHinta"
        Public Const enuAKSSPAArbetsledningKontoristMaara = "enuAKSSPAArbetsledningKontoristMaara"
        Public Const enuAKSSPAArbetsledningKontoristSumma = "enuAKSSPAArbetsledningKontoristSumma"
        Public Const enuAKSSPAArbetsledningKontoristYksikko = "enuAKSSPAArbetsledningKontoristYksikko"
        Public Const enuAKSSPAArbetsledningPlatschefHinta = "enuAKSSPAArbetsledningPlatschefHinta"
        Public Const enuAKSSPAArbetsledningPlatschefMaara = "enuAKSSPAArbetsledningPlatschefMaara"
        Public Const enuAKSSPAArbetsledningPlatschefSumma = "enuAKSSPAArbetsledningPlatschefSumma"
        Public Const enuAKSSPAArbetsledningPlatschefYksikko = "enuAKSSPAArbetsledningPlatschefYksikko"
        Public Const enuAKSSPATelefonMMHinta = "enuAKSSPATelefonMMHinta"
        Public Const enuAKSSPATelefonMMMaara = "enuAKSSPATelefonMMMaara"
        Public Const enuAKSSPATelefonMMSumma = "enuAKSSPATelefonMMSumma"
        Public Const enuAKSSPATelefonMMYksikko = "enuAKSSPATelefonMMYksikko"
        Public Const enuAKSSPATraktOResorOvrigtHinta = "enuAKSSPATraktOResorOvrigtHinta"
        Public Const enuAKSSPATraktOResorOvrigtMaara = "enuAKSSPATraktOResorOvrigtMaara"
        Public Const enuAKSSPATraktOResorOvrigtSumma = "enuAKSSPATraktOResorOvrigtSumma"
        Public Const enuAKSSPATraktOResorOvrigtYksikko = "enuAKSSPATraktOResorOvrigtYksikko"
        Public Const enuAKSSPATraktOResorPlatschefHinta = "enuAKSSPATraktOResorPlatschefHinta"
        Public Const enuAKSSPATraktOResorPlatschefMaara = "enuAKSSPATraktOResorPlatschefMaara"
        Public Const enuAKSSPATraktOResorPlatschefSumma = "enuAKSSPATraktOResorPlatschefSumma"
        Public Const enuAKSSPATraktOResorPlatschefYksikko = "enuAKSSPATraktOResorPlatschefYksikko"
        Public Const enuAKSSPAUtsattningOchKontrollHinta = "enuAKSSPAUtsattningOchKontrollHinta"
        Public Const enuAKSSPAUtsattningOchKontrollMaara = "enuAKSSPAUtsattningOchKontrollMaara"
        Public Const enuAKSSPAUtsattningOchKontrollSumma = "enuAKSSPAUtsattningOchKontrollSumma"
        Public Const enuAKSSPAUtsattningOchKontrollYksikko = "enuAKSSPAUtsattningOchKontrollYksikko"
        Public Const enuAKSSALKeskituntiAnsio = "enuAKSSALKeskituntiAnsio"
        Public Const enuAKSSALKeskituntiAnsioValuutta = "enuAKSSALKeskituntiAnsioValuutta"
        Public Const enuAKSSALLoneglidningValuutta = "enuAKSSALLoneglidningValuutta"
        Public Const enuAKSSALOvertidsValuutta = "enuAKSSALOvertidsValuutta"
        Public Const enuAKSSALReseersättningValuutta = "enuAKSSALReseersättningValuutta"
        Public Const enuAKSSALTraktValuutta = "enuAKSSALTraktValuutta"
        Public Const enuAKSSALUppmatningkostnaderValuutta = "enuAKSSALUppmatningkostnaderValuutta"
        Public Const enuAKSSPAArbetsledningPlatschefValuutta = "enuAKSSPAArbetsledningPlatschefValuutta"
        Public Const enuAKSSPAArbetsledningArbetsledareValuutta = "enuAKSSPAArbetsledningArbetsledareValuutta"
        Public Const enuAKSSPAArbetsledningKontoristValuutta = "enuAKSSPAArbetsledningKontoristValuutta"
        Public Const enuAKSSPATraktOResorPlatschefValuutta = "enuAKSSPATraktOResorPlatschefValuutta"
        Public Const enuAKSSPATraktOResorOvrigtValuutta = "enuAKSSPATraktOResorOvrigtValuutta"
        Public Const enuAKSSPATelefonMMValuutta = "enuAKSSPATelefonMMValuutta"
        Public Const enuAKSSPAUtsattningOchKontrollValuutta = "enuAKSSPAUtsattningOchKontrollValuutta"
        Public Const enuAKSSLaajuustietoTunnus = "enuAKSSLaajuustietoTunnus"
        Public Const enuAKSSErittelyRiskiArbetalonerPros = "enuAKSSErittelyRiskiArbetalonerPros"
        Public Const enuAKSSErittelyRiskiPlatsadministrationPros = "enuAKSSErittelyRiskiPlatsadministrationPros"
        Public Const enuAKSSErittelyMuutosvarausEiKiinteatArbetalonerPros = "enuAKSSErittelyMuutosvarausEiKiinteatArbetalonerPros"
        Public Const enuAKSSErittelyMuutosvarausEiKiinteatPlatsadministrationPros = "enuAKSSErittelyMuutosvarausEiKiinteatPlatsadministrationPros"
        Public Const enuAKSSErittelyYleiskuluArbetalonerPros = "enuAKSSErittelyYleiskuluArbetalonerPros"
        Public Const enuAKSSErittelyYleiskuluPlatsadministrationPros = "enuAKSSErittelyYleiskuluPlatsadministrationPros"
        Public Const enuAKSSErittelyKateArbetalonerPros = "enuAKSSErittelyKateArbetalonerPros"
        Public Const enuAKSSErittelyKatePlatsadministrationPros = "enuAKSSErittelyKatePlatsadministrationPros"
        Public Const enuAKRMProjektinKuvienLatausPolku = "enuAKRMProjektinKuvienLatausPolku"
        Public Const enuAKROL_KustannustenMuutosVarausPros = "enuAKROL_KustannustenMuutosVarausPros"
        Public Const enuAKROL_MuuVarausPros = "enuAKROL_MuuVarausPros"
        Public Const enuAKOletusSijaintiTunnus = "enuAKOletusSijaintiTunnus"
        Public Const enuAKPROJNaytaPluskotiTiedot = "enuAKPROJNaytaPluskotiTiedot"
        Public Const enuAKPROJTavoitePaivays = "enuAKPROJTavoitePaivays"
        Public Const enuAKPROJRakennustekniikanKateKoodi = "enuAKPROJRakennustekniikanKateKoodi"
        Public Const enuAKPROJTalotekniikanKateKoodi = "enuAKPROJTalotekniikanKateKoodi"
        Public Const enuAKPROJLisatyotKoodi = "enuAKPROJLisatyotKoodi"
        Public Const enuAKPROJKustannustenMuutosvarausKoodi = "enuAKPROJKustannustenMuutosvarausKoodi"
        Public Const enuAKPROJMuuVarausKoodi = "enuAKPROJMuuVarausKoodi"
        Public Const enuAKPROJTalotekniikanKatePros = "enuAKPROJTalotekniikanKatePros"
        Public Const enuAKPROJOmistaja = "enuAKPROJOmistaja"
        Public Const enuAKPROJEstaTuplakoodit = "enuAKPROJEstaTuplakoodit"
        Public Const enuAKPROJKaytaIndeksiKorjausta = "enuAKPROJKaytaIndeksiKorjausta"
        Public Const enuAKPROJHankkeenOsoiteMaa = "enuAKPROJHankkeenOsoiteMaa"
        Public Const enuAKPROJHankkeenPohjoinenLeveys = "enuAKPROJHankkeenPohjoinenLeveys"
        Public Const enuAKPROJHankkeenItainenPituus = "enuAKPROJHankkeenItainenPituus"
        Public Const enuAKPROJLinked = "enuAKPROJLinked"
    End Class

    ''' <summary>
    ''' Field codes used as the vCustomerField lookup key for the YleCustomerField readers further
    ''' down, not for the AsiakasKentta methods.
    ''' </summary>
    Public Class YleCustomerFields
        Public Const enuCFNIMKustannustenMuutosvarausKoodi = "enuCFNIMKustannustenMuutosvarausKoodi"
        Public Const enuCFNIMLisatyotKoodi = "enuCFNIMLisatyotKoodi"
        Public Const enuCFNIMMuuVarausKoodi = "enuCFNIMMuuVarausKoodi"
        Public Const enuCFNIMRakennustekniikanKateKoodi = "enuCFNIMRakennustekniikanKateKoodi"
        Public Const enuCFNIMTalotekniikanKateKoodi = "enuCFNIMTalotekniikanKateKoodi"
    End Class


    ''' <summary>
    ''' Text setter: the string goes to ArvoS, and Nothing is passed for the numeric and date
    ''' columns. Type code dbText.
    ''' </summary>
    Public Shared Function SetCustomerField_S(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String, ByVal vValue As String) As SBFunctionErrorResult
        Dim vReturn As New SBFunctionErrorResult
        vReturn = SaveCustomerFieldDataRow(voConnection, vValue, Nothing, Nothing, vProjectID, vProjectSectionID, vCustomerField, pnuDAODataType.dbText)
        Return vReturn
    End Function

    ''' <summary>
    ''' Date setter: the value goes to ArvoD with type dbDate, and Nothing is passed for the string
    ''' and number columns.
    ''' </summary>
    Public Shared Function SetCustomerField_D(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String, ByVal vValue As Date) As SBFunctionErrorResult
        Dim vReturn As New SBFunctionErrorResult
        vReturn = SaveCustomerFieldDataRow(voConnection, Nothing, Nothing, vValue, vProjectID, vProjectSectionID, vCustomerField, pnuDAODataType.dbDate)
        Return vReturn
    End Function

    ''' <summary>
    ''' Double setter: the value goes to ArvoN with type dbDouble. GetCustomerField_Dbl is the
    ''' matching reader.
    ''' </summary>
    Public Shared Function SetCustomerField_Dbl(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String, ByVal vValue As Double) As SBFunctionErrorResult
        Dim vReturn As New SBFunctionErrorResult
        vReturn = SaveCustomerFieldDataRow(voConnection, Nothing, vValue, Nothing, vProjectID, vProjectSectionID, vCustomerField, pnuDAODataType.dbDouble)
        Return vReturn
    End Function

    ''' <summary>
    ''' Integer setter: the Integer is widened to Double and stored in ArvoN under dbDouble, exactly
    ''' like a Double. For example, 5 is saved as 5.0 and GetCustomerField_I reads it back through
    ''' RecoToBus_Int.
    ''' </summary>
    Public Shared Function SetCustomerField_I(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String, ByVal vValue As Integer) As SBFunctionErrorResult
        Dim vReturn As New SBFunctionErrorResult
        vReturn = SaveCustomerFieldDataRow(voConnection, Nothing, vValue, Nothing, vProjectID, vProjectSectionID, vCustomerField, pnuDAODataType.dbDouble)
        Return vReturn
    End Function

    ''' <summary>
    ''' Boolean setter: the flag is first formatted with BusToSQL_TF, and that result is turned into
    ''' a Double by UiToBus_Dbl. The number lands in ArvoN with type dbBoolean. GetCustomerField_TF
    ''' reverses this by passing ArvoN to RecoToBus_TF.
    ''' </summary>
    Public Shared Function SetCustomerField_TF(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String, ByVal vValue As Boolean) As SBFunctionErrorResult
        Dim vReturn As New SBFunctionErrorResult
        vReturn = SaveCustomerFieldDataRow(voConnection, Nothing, SBFormat.UiToBus_Dbl(SBFormat.BusToSQL_TF(vValue)), Nothing, vProjectID, vProjectSectionID, vCustomerField, pnuDAODataType.dbBoolean)
        Return vReturn
    End Function

    ''' <summary>
    ''' Upsert shared by all setters. It calls the matching update query with all three value
    ''' columns and the type code, and checks the affected row count. A count of zero means no row
    ''' exists for this code, project and section, so it builds and runs an INSERT. Any count above
    ''' zero skips the insert, including more than one. The returned result carries no value, only
    ''' SBErr.
    ''' </summary>
    Public Shared Function SaveCustomerFieldDataRow(ByVal voConnection As SqlConnection, ByVal vValueS As String, ByVal vValueN As Nullable(Of Double), ByVal vValueD As Nullable(Of Date), ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String, ByVal vType As Integer) As SBFunctionErrorResult

        Dim vReturn As New SBFunctionErrorResult
        Dim vRecords As Integer
        Dim vResult As SBFunctionResult(Of Long)
        Dim vId As Integer

        Try
            Using vTableAdapter As dsCustomerFieldTableAdapters.AsiakaskenttaTableAdapter = New dsCustomerFieldTableAdapters.AsiakaskenttaTableAdapter
                vTableAdapter.Connection = voConnection

                ' The section id decides which update query runs. With a value, the query also
                ' filters on Alakohde_ID. Without one, a separate adapter query is used that takes
                ' no section argument, so project-wide rows and section rows are written by
                ' different paths.
                If vProjectSectionID.HasValue Then
                    vRecords = vTableAdapter.UpdateAsiakaskenttaRow(vValueS, vValueN, vType, vValueD, vCustomerField, vProjectID, vProjectSectionID)
                Else
                    vRecords = vTableAdapter.UpdateQueryProjectsectionNull(vValueS, vValueN, vType, vValueD, vCustomerField, vProjectID)
                End If

                ' Worked case: the first SetCustomerField_Dbl(conn, 12, Nothing, code, 3.5)
                ' updates 0 rows, so this branch inserts a row with Projekti_ID 12, ArvoN 3.5,
                ' Tyyppi dbDouble and an unset section. A second call with 4.0 then updates that
                ' row and never reaches this branch.
                If vRecords = 0 Then
                    ' INSERT INTO ... SELECT has no column list, so SQL maps the selected values
                    ' by position, not by their AS aliases. The order of the appends below must
                    ' match the table's physical column order, or values land in the wrong
                    ' columns.
                    Dim vSQL As New System.Text.StringBuilder
                    vSQL.Append("INSERT INTO AsiakasKentta SELECT ")
                    ' The literal <INSERTID> token is handed, together with the table and id
                    ' column names, to SBDB.SQLExecuteInsertID. The id value is not computed in
                    ' this method, and vId is not read again here after the call.
                    vSQL.Append("<INSERTID> AS " & VMY_CUSTOMERFIELD_ID & ", ")
                    ' Every value is turned into an SQL literal by an SBFormat BusToSQL helper
                    ' rather than by a parameter. Nullable arguments such as vProjectSectionID,
                    ' vValueN and vValueD go straight to those helpers, including when they carry
                    ' no value.
                    vSQL.Append(SBFormat.BusToSQL_S_DB(vCustomerField) & " AS " & VMY_CUSTOMERFIELD_CODE & ", ")
                    vSQL.Append(SBFormat.BusToSQL_Int(vProjectID) & " AS " & VMY_CUSTOMERFIELD_PROJECTID & ", ")
                    vSQL.Append(SBFormat.BusToSQL_Int(vType) & " AS " & VMY_CUSTOMERFIELD_TYPE & ", ")
                    vSQL.Append(SBFormat.BusToSQL_Int(vProjectSectionID) & " AS " & VMY_CUSTOMERFIELD_PROJECTSECTIONID & ", ")
                    vSQL.Append(SBFormat.BusToSQL_Dbl(vValueN) & " AS " & VMY_CUSTOMERFIELD_NUMBERVALUE & ", ")
                    vSQL.Append(SBFormat.BusToSQL_Date(vValueD) & " AS " & VMY_CUSTOMERFIELD_DATE & ", ")
                    vSQL.Append(SBFormat.BusToSQL_S_DB(vValueS) & " AS " & VMY_CUSTOMERFIELD_STRINGVALUE)

                    ' A failed insert copies its error into the returned result; a successful
                    ' insert leaves vReturn without an error. The new id is not returned to the
                    ' caller.
                    vResult = SBDB.SQLExecuteInsertID(vSQL.ToString, VMY_CUSTOMERFIELD_TABLE, VMY_CUSTOMERFIELD_ID, vId, voConnection)
                    If vResult.HasError Then
                        vReturn.SBErr.SetError(vResult.SBErr)
                    End If
                End If

            End Using
        Catch vEX As SqlClient.SqlException
            ' SqlException and any other Exception are handled the same way: recorded in SBErr and
            ' not rethrown. The Using block has already disposed the adapter by the time either
            ' catch runs.
            vReturn.SBErr.SetError(vEX)
        Catch vEX As Exception
            vReturn.SBErr.SetError(vEX)
        End Try
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads ArvoS of the first matching row. A missing row gives String.Empty, so a stored empty
    ''' text and an absent field look the same to the caller. On a lookup error, the lookup's SBErr
    ''' is passed through and ReturnValue is left at its default.
    ''' </summary>
    Public Shared Function GetCustomerField_S(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String) As SBFunctionResult(Of String)
        Dim vReturn As New SBFunctionResult(Of String)
        Dim vCF As SBFunctionResult(Of dsCustomerField.AsiakaskenttaRow) = GetCustomerFieldDataRow(voConnection, vProjectID, vProjectSectionID, vCustomerField)
        If Not vCF.HasError Then
            If vCF Is Nothing OrElse vCF.ReturnValue Is Nothing Then
                vReturn.ReturnValue = String.Empty
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_S(vCF.ReturnValue.ArvoS)
            End If
        Else
            vReturn.SBErr = vCF.SBErr
        End If
        vCF = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads ArvoN and converts it with RecoToBus_Int, which pairs with SetCustomerField_I storing
    ''' integers as Double. For example, a stored 7.0 comes back as 7. A missing row gives 0.
    ''' </summary>
    Public Shared Function GetCustomerField_I(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String) As SBFunctionResult(Of Integer)
        Dim vReturn As New SBFunctionResult(Of Integer)
        Dim vCF As SBFunctionResult(Of dsCustomerField.AsiakaskenttaRow) = GetCustomerFieldDataRow(voConnection, vProjectID, vProjectSectionID, vCustomerField)
        If Not vCF.HasError Then
            If vCF Is Nothing OrElse vCF.ReturnValue Is Nothing Then
                vReturn.ReturnValue = 0
            Else
                'Integer arvoa ei ole aijemmin tallennettu, vaan käytetty Double arvoa ja konvertoitu Integeriksi.
                vReturn.ReturnValue = SBFormat.RecoToBus_Int(vCF.ReturnValue.ArvoN)
            End If
        Else
            vReturn.SBErr = vCF.SBErr
        End If
        vCF = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads ArvoN as a Double. A missing row also gives 0, so callers cannot distinguish an absent
    ''' field from a stored zero by the value alone.
    ''' </summary>
    Public Shared Function GetCustomerField_Dbl(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String) As SBFunctionResult(Of Double)
        Dim vReturn As New SBFunctionResult(Of Double)
        Dim vCF As SBFunctionResult(Of dsCustomerField.AsiakaskenttaRow) = GetCustomerFieldDataRow(voConnection, vProjectID, vProjectSectionID, vCustomerField)
        If Not vCF.HasError Then
            If vCF Is Nothing OrElse vCF.ReturnValue Is Nothing Then
                vReturn.ReturnValue = 0
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_Dbl(vCF.ReturnValue.ArvoN)
            End If
        Else
            vReturn.SBErr = vCF.SBErr
        End If
        vCF = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads ArvoD. A missing row yields Nothing, which for a VB Date is Date.MinValue (00:00 on 1
    ''' January of year 1), not a null, so callers must test for that value.
    ''' </summary>
    Public Shared Function GetCustomerField_D(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String) As SBFunctionResult(Of Date)
        Dim vReturn As New SBFunctionResult(Of Date)
        Dim vCF As SBFunctionResult(Of dsCustomerField.AsiakaskenttaRow) = GetCustomerFieldDataRow(voConnection, vProjectID, vProjectSectionID, vCustomerField)
        If Not vCF.HasError Then
            If vCF Is Nothing OrElse vCF.ReturnValue Is Nothing Then
                vReturn.ReturnValue = Nothing
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_Date(vCF.ReturnValue.ArvoD)
            End If
        Else
            vReturn.SBErr = vCF.SBErr
        End If
        vCF = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads the flag back from ArvoN through RecoToBus_TF, mirroring SetCustomerField_TF. A
    ''' missing row gives False, the same as a stored false.
    ''' </summary>
    Public Shared Function GetCustomerField_TF(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String) As SBFunctionResult(Of Boolean)
        Dim vReturn As New SBFunctionResult(Of Boolean)
        Dim vCF As SBFunctionResult(Of dsCustomerField.AsiakaskenttaRow) = GetCustomerFieldDataRow(voConnection, vProjectID, vProjectSectionID, vCustomerField)
        If Not vCF.HasError Then
            If vCF Is Nothing OrElse vCF.ReturnValue Is Nothing Then
                vReturn.ReturnValue = False
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_TF(vCF.ReturnValue.ArvoN)
            End If
        Else
            vReturn.SBErr = vCF.SBErr
        End If
        vCF = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Shared lookup for all AsiakasKentta getters. With a section id it filters by code, project
    ''' and section; otherwise it uses the adapter query that takes only code and project. Only the
    ''' first row of the returned table is used, in whatever order the query returns them. No match
    ''' yields Nothing, which each getter turns into its own default.
    ''' </summary>
    Public Shared Function GetCustomerFieldDataRow(ByVal voConnection As SqlConnection, ByVal vProjectID As Integer, ByVal vProjectSectionID As Nullable(Of Integer), ByVal vCustomerField As String) As SBFunctionResult(Of dsCustomerField.AsiakaskenttaRow)
        Dim vReturn As New SBFunctionResult(Of dsCustomerField.AsiakaskenttaRow)
        Try
            Using vTableAdapter As dsCustomerFieldTableAdapters.AsiakaskenttaTableAdapter = New dsCustomerFieldTableAdapters.AsiakaskenttaTableAdapter
                Dim vTable As dsCustomerField.AsiakaskenttaDataTable
                vTableAdapter.Connection = voConnection

                If vProjectSectionID.HasValue Then
                    vTable = vTableAdapter.GetDataByProjectFieldAndProjectSection(vCustomerField, vProjectID, vProjectSectionID)
                Else
                    vTable = vTableAdapter.GetDataByProjectAndField(vCustomerField, vProjectID)
                End If

                ' The row is cast to the typed AsiakaskenttaRow so getters can read ArvoS, ArvoN
                ' and ArvoD directly. Any extra matching rows are ignored.
                If vTable.Rows.Count > 0 Then
                    vReturn.ReturnValue = CType(vTable.Rows(0), dsCustomerField.AsiakaskenttaRow)
                Else
                    vReturn.ReturnValue = Nothing
                End If
                vTable = Nothing
            End Using
        Catch vEX As SqlClient.SqlException
            ' Errors are captured in SBErr instead of thrown. ReturnValue stays Nothing in that
            ' case, and the getters check HasError before touching it.
            vReturn.SBErr.SetError(vEX)
        Catch vEX As Exception
            vReturn.SBErr.SetError(vEX)
        End Try
        Return vReturn
    End Function

    ''' <summary>
    ''' Lookup for the YleCustomerField table, keyed by a string id and a field code such as the
    ''' YleCustomerFields constants. It returns the first matching row, Nothing when none matches,
    ''' and records any exception in SBErr. This class has no writer for this table.
    ''' </summary>
    Public Shared Function GetYleCustomerFieldDataRow(ByVal voConnection As SqlConnection, ByVal vYleNimikkeisto As String, ByVal vCustomerField As String) As SBFunctionResult(Of dsCustomerField.YleCustomerFieldRow)
        Dim vReturn As New SBFunctionResult(Of dsCustomerField.YleCustomerFieldRow)
        Try
            Using vTableAdapter As dsCustomerFieldTableAdapters.YleCustomerFieldTableAdapter = New dsCustomerFieldTableAdapters.YleCustomerFieldTableAdapter
                Dim vTable As dsCustomerField.YleCustomerFieldDataTable
                vTableAdapter.Connection = voConnection

                ' Unlike the AsiakasKentta lookup, there is no project or section dimension here;
                ' the string id and the code are the whole key.
                vTable = vTableAdapter.GetDataByYleNimikkeistoIDCode(vYleNimikkeisto, vCustomerField)

                If vTable.Rows.Count > 0 Then
                    vReturn.ReturnValue = CType(vTable.Rows(0), dsCustomerField.YleCustomerFieldRow)
                Else
                    vReturn.ReturnValue = Nothing
                End If
                vTable = Nothing
            End Using
        Catch vEX As SqlClient.SqlException
            vReturn.SBErr.SetError(vEX)
        Catch vEX As Exception
            vReturn.SBErr.SetError(vEX)
        End Try
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads the text column DataS of the matched Yle row. A missing row gives String.Empty, and a
    ''' lookup error is passed through in SBErr.
    ''' </summary>
    Public Shared Function GetYleCustomerField_S(ByVal voConnection As SqlConnection, ByVal vYleNimikkeistoID As String, ByVal vCustomerField As String) As SBFunctionResult(Of String)
        Dim vReturn As New SBFunctionResult(Of String)
        Dim vFunctionCall As SBFunctionResult(Of dsCustomerField.YleCustomerFieldRow) = GetYleCustomerFieldDataRow(voConnection, vYleNimikkeistoID, vCustomerField)
        If Not vFunctionCall.HasError Then
            If vFunctionCall Is Nothing OrElse vFunctionCall.ReturnValue Is Nothing Then
                vReturn.ReturnValue = String.Empty
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_S(vFunctionCall.ReturnValue.DataS)
            End If
        Else
            vReturn.SBErr = vFunctionCall.SBErr
        End If
        vFunctionCall = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads the numeric DataN column and converts it with RecoToBus_Int. A missing row gives 0.
    ''' </summary>
    Public Shared Function GetYleCustomerField_Int(ByVal voConnection As SqlConnection, ByVal vYleNimikkeistoID As String, ByVal vCustomerField As String) As SBFunctionResult(Of Integer)
        Dim vReturn As New SBFunctionResult(Of Integer)
        Dim vFunctionCall As SBFunctionResult(Of dsCustomerField.YleCustomerFieldRow) = GetYleCustomerFieldDataRow(voConnection, vYleNimikkeistoID, vCustomerField)
        If Not vFunctionCall.HasError Then
            If vFunctionCall Is Nothing OrElse vFunctionCall.ReturnValue Is Nothing Then
                vReturn.ReturnValue = 0
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_Int(vFunctionCall.ReturnValue.DataN)
            End If
        Else
            vReturn.SBErr = vFunctionCall.SBErr
        End If
        vFunctionCall = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads DataD. A missing row gives Nothing, which as a Date is Date.MinValue rather than a
    ''' null.
    ''' </summary>
    Public Shared Function GetYleCustomerField_D(ByVal voConnection As SqlConnection, ByVal vYleNimikkeistoID As String, ByVal vCustomerField As String) As SBFunctionResult(Of Date)
        Dim vReturn As New SBFunctionResult(Of Date)
        Dim vFunctionCall As SBFunctionResult(Of dsCustomerField.YleCustomerFieldRow) = GetYleCustomerFieldDataRow(voConnection, vYleNimikkeistoID, vCustomerField)
        If Not vFunctionCall.HasError Then
            If vFunctionCall Is Nothing OrElse vFunctionCall.ReturnValue Is Nothing Then
                vReturn.ReturnValue = Nothing
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_Date(vFunctionCall.ReturnValue.DataD)
            End If
        Else
            vReturn.SBErr = vFunctionCall.SBErr
        End If
        vFunctionCall = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads DataN as a Double. A missing row gives 0, the same as a stored zero.
    ''' </summary>
    Public Shared Function GetYleCustomerField_Dbl(ByVal voConnection As SqlConnection, ByVal vYleNimikkeistoID As String, ByVal vCustomerField As String) As SBFunctionResult(Of Double)
        Dim vReturn As New SBFunctionResult(Of Double)
        Dim vFunctionCall As SBFunctionResult(Of dsCustomerField.YleCustomerFieldRow) = GetYleCustomerFieldDataRow(voConnection, vYleNimikkeistoID, vCustomerField)
        If Not vFunctionCall.HasError Then
            If vFunctionCall Is Nothing OrElse vFunctionCall.ReturnValue Is Nothing Then
                vReturn.ReturnValue = 0
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_Dbl(vFunctionCall.ReturnValue.DataN)
            End If
        Else
            vReturn.SBErr = vFunctionCall.SBErr
        End If
        vFunctionCall = Nothing
        Return vReturn
    End Function

    ''' <summary>
    ''' Reads the flag from the numeric DataN column through RecoToBus_TF, the same encoding the
    ''' AsiakasKentta boolean uses. A missing row gives False.
    ''' </summary>
    Public Shared Function GetYleCustomerField_TF(ByVal voConnection As SqlConnection, ByVal vYleNimikkeistoID As String, ByVal vCustomerField As String) As SBFunctionResult(Of Boolean)
        Dim vReturn As New SBFunctionResult(Of Boolean)
        Dim vFunctionCall As SBFunctionResult(Of dsCustomerField.YleCustomerFieldRow) = GetYleCustomerFieldDataRow(voConnection, vYleNimikkeistoID, vCustomerField)
        If Not vFunctionCall.HasError Then
            If vFunctionCall Is Nothing OrElse vFunctionCall.ReturnValue Is Nothing Then
                vReturn.ReturnValue = False
            Else
                vReturn.ReturnValue = SBFormat.RecoToBus_TF(vFunctionCall.ReturnValue.DataN)
            End If
        Else
            vReturn.SBErr = vFunctionCall.SBErr
        End If
        vFunctionCall = Nothing
        Return vReturn
    End Function

End Class
