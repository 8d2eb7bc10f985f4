' Holds the column values of one YleNimikkeisto row in public fields and turns them into SQL text,
' either an INSERT or an UPDATE, without running it. The caller creates the object, fills the
' fields, and calls one of the two builders. Each value passes through a SBWebYle formatting
' helper chosen by its type (string, number or boolean) before it is joined into the statement.
Namespace Admin
    '= Tehdään sekä upd että ins-lauseita varten
    Public Class ciLibraryType
        Private proApp As SBWebApp
        Private prMyClassName As String = "ciLibraryType"

        Public ID As String
        Public StandardiEhdokas_Alakohde_ID As Integer
        Public MuutosvarausHuomioidaanTarkkailussa As Boolean
        Public MuutosvarausLaskunSummiin As Boolean
        Public MuutosvarausLittera As String
        Public OletusLaskuKL As String
        Public OletusPalkkaKL As String
        Public PerustaUudetLitterat As Boolean
        Public LitteraJarjestelmaNumero As String
        Public SosiaaliKulunNayttoKL As String
        Public SosiaaliKuluLitteraTunnus As String
        Public KeskiTuntiAnsio As Double
        Public Tyyppi As Short
        Public KayttoLiittymaAsetus As Integer

        ''' <summary>
        ''' Key the row has now in the database, used only by ReturnUpdateSQL to find the row. Set
        ''' it before building an update; keeping it apart from ID lets an update change the key
        ''' itself.
        ''' </summary>
        Public OldID As String

        ''' <summary>
        ''' Takes the application object from SBWebModule.GWebApp and then runs SetDefaults. Any
        ''' defaults placed there are set before the caller assigns its own values, so the caller's
        ''' values win.
        ''' </summary>
        Public Sub New()
            proApp = SBWebModule.GWebApp
            SetDefaults()
        End Sub

        Private Sub SetDefaults()

        End Sub

        ''' <summary>
        ''' The INSERT has no column list, so the database matches the SELECT values to the table's
        ''' columns by position, and the AS names are labels only. Adding or moving a field means
        ''' keeping this order the same as the table's column order.
        ''' </summary>
        Public Function ReturnInsertSQL() As String
            Dim mySQL As New System.Text.StringBuilder

            mySQL.Append("INSERT INTO YleNimikkeisto SELECT ")
            mySQL.Append(SBWebYle.YLEFormatSQLS(ID, True) & " AS ID, ")
            mySQL.Append(SBWebYle.YLEFormatSQLN(StandardiEhdokas_Alakohde_ID, 3, , False) & " AS StandardiEhdokas_Alakohde_ID, ")
            mySQL.Append(CStr(SBWebYle.YLEFormatSQLTF(MuutosvarausHuomioidaanTarkkailussa)) & " AS MuutosvarausHuomioidaanTarkkailussa, ")
            mySQL.Append(CStr(SBWebYle.YLEFormatSQLTF(MuutosvarausLaskunSummiin)) & " AS MuutosvarausLaskunSummiin, ")
            mySQL.Append(SBWebYle.YLEFormatSQLS(MuutosvarausLittera, True) & " AS MuutosvarausLittera, ")
            mySQL.Append(SBWebYle.YLEFormatSQLS(OletusLaskuKL, True) & " AS OletusLaskuKL, ")
            mySQL.Append(SBWebYle.YLEFormatSQLS(OletusPalkkaKL, True) & " AS OletusPalkkaKL, ")
            mySQL.Append(CStr(SBWebYle.YLEFormatSQLTF(PerustaUudetLitterat)) & " AS PerustaUudetLitterat, ")
            mySQL.Append(SBWebYle.YLEFormatSQLS(LitteraJarjestelmaNumero, True) & " AS LitteraJarjestelmaNumero, ")
            mySQL.Append(SBWebYle.YLEFormatSQLS(SosiaaliKulunNayttoKL, True) & " AS SosiaaliKulunNayttoKL, ")
            mySQL.Append(SBWebYle.YLEFormatSQLS(SosiaaliKuluLitteraTunnus, True) & " AS SosiaaliKuluLitteraTunnus, ")
            mySQL.Append(SBWebYle.YLEFormatSQLN(KeskiTuntiAnsio, 5, , False) & " AS KeskiTuntiAnsio, ")
            mySQL.Append(SBWebYle.YLEFormatSQLN(Tyyppi, 3, , False) & " AS Tyyppi, ")
            ' Last item of the select list, so it has no trailing comma. A column added after it
            ' needs a comma appended here first.
            mySQL.Append(SBWebYle.YLEFormatN(KayttoLiittymaAsetus, 3, , 0) & " AS KayttoLiittymaAsetus ")

            Return mySQL.ToString
        End Function

        ''' <summary>
        ''' Sets every column, ID included, from the current field values, so fields the caller
        ''' never assigned overwrite stored data with their default values.
        ''' </summary>
        Public Function ReturnUpdateSQL() As String
            Dim mySQL As New System.Text.StringBuilder

            mySQL.Append("UPDATE YleNimikkeisto SET ")
            mySQL.Append("ID = " & SBWebYle.YLEFormatSQLS(ID, True))
            mySQL.Append(", StandardiEhdokas_Alakohde_ID = " & SBWebYle.YLEFormatSQLN(StandardiEhdokas_Alakohde_ID, 3, , False))
            mySQL.Append(", MuutosvarausHuomioidaanTarkkailussa = " & CStr(SBWebYle.YLEFormatSQLTF(MuutosvarausHuomioidaanTarkkailussa)))
            mySQL.Append(", MuutosvarausLaskunSummiin = " & CStr(SBWebYle.YLEFormatSQLTF(MuutosvarausLaskunSummiin)))
            mySQL.Append(", MuutosvarausLittera = " & SBWebYle.YLEFormatSQLS(MuutosvarausLittera, True))
            mySQL.Append(", OletusLaskuKL = " & SBWebYle.YLEFormatSQLS(OletusLaskuKL, True))
            mySQL.Append(", OletusPalkkaKL = " & SBWebYle.YLEFormatSQLS(OletusPalkkaKL, True))
            mySQL.Append(", PerustaUudetLitterat = " & CStr(SBWebYle.YLEFormatSQLTF(PerustaUudetLitterat)))
            mySQL.Append(", LitteraJarjestelmaNumero = " & SBWebYle.YLEFormatSQLS(LitteraJarjestelmaNumero, True))
            mySQL.Append(", SosiaaliKulunNayttoKL = " & SBWebYle.YLEFormatSQLS(SosiaaliKulunNayttoKL, True))
            mySQL.Append(", SosiaaliKuluLitteraTunnus = " & SBWebYle.YLEFormatSQLS(SosiaaliKuluLitteraTunnus, True))
            mySQL.Append(", KeskiTuntiAnsio = " & SBWebYle.YLEFormatSQLN(KeskiTuntiAnsio, 5, , False))
            mySQL.Append(", Tyyppi = " & SBWebYle.YLEFormatSQLN(Tyyppi, 3, , False))
            mySQL.Append(", KayttoLiittymaAsetus = " & SBWebYle.YLEFormatN(KayttoLiittymaAsetus, 3, , 0))
            ' Matches on OldID rather than ID, so the statement still finds the row when ID holds
            ' a new key.
            mySQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(OldID, True))

            Return mySQL.ToString
        End Function
    End Class
End Namespace
