' Holds one cost type's values and turns them into SQL text for the YLEKustannuslaji table; it
' runs no SQL itself. ReturnInsertSQL emits an INSERT ... SELECT whose ID is the literal
' placeholder <INSERTID>, which the caller must replace before running it. ReturnUpdateSQL sets
' every other column and matches the row on ID. Strings, numbers and Booleans go through the
' SBWebYle helpers YLEFormatSQLS, YLEFormatSQLN and YLEFormatSQLTF.
Imports GalteDor.Admin.SBWebYle
Imports talnotec.web
Namespace Admin
Public Class ciCostType
    Private proApp As SBWebApp
    Private prMyClassName As String = "ciCostType"

    'Ominaisuudet
    Public ID As Integer
    Public YleNimikkeisto_ID As String
    Public Tunnus As String
    Public Selite As String
    Public SosiaaliKuluPros As Double
    Public TyoKasittely As Boolean
    Public Nousuvaraus As Double
    Public TarkkailuSosiaalikulu As Double

    Public Sub New()
        proApp = SBWebModule.GWebApp : SetDefaults()
    End Sub

    Private Sub SetDefaults()
        'Tämä ei ole kuin void luokka ainoastaan palauttaa insert ja update sql komennon
    End Sub

    Public Function ReturnInsertSQL() As String
        Dim prlSB As New Text.StringBuilder

        ' No target column list is given, so the SELECT aliases must follow the table's column
        ' order.
        prlSB.Append("INSERT INTO YLEKustannuslaji SELECT ")
        prlSB.Append("<INSERTID> AS ID, ")
        prlSB.Append(YLEFormatSQLS(YleNimikkeisto_ID, True) & " AS YleNimikkeisto_ID, ")
        prlSB.Append(YLEFormatSQLS(Tunnus, True) & " AS Tunnus, ")
        prlSB.Append(YLEFormatSQLS(Selite, True) & " AS Selite, ")
        prlSB.Append(YLEFormatSQLN(SosiaaliKuluPros, 5, Nothing, False) & " AS SosiaaliKuluPros, ")
        prlSB.Append(YLEFormatSQLTF(TyoKasittely) & " AS TyoKasittely, ")
        prlSB.Append(YLEFormatSQLN(Nousuvaraus, 5, Nothing, False) & " AS Nousuvaraus, ")
        prlSB.Append(YLEFormatSQLN(TarkkailuSosiaalikulu, 5, Nothing, False) & " AS TarkkailuSosiaalikulu ")

        Return prlSB.ToString
    End Function

    Public Function ReturnUpdateSQL() As String
        Dim prlSB As New Text.StringBuilder

        prlSB.Append("UPDATE YLEKustannuslaji SET ")
        prlSB.Append("YleNimikkeisto_ID = " & YLEFormatSQLS(YleNimikkeisto_ID, True))
        prlSB.Append(", Tunnus = " & YLEFormatSQLS(Tunnus, True))
        prlSB.Append(", Selite = " & YLEFormatSQLS(Selite, True))
        prlSB.Append(", SosiaaliKuluPros = " & YLEFormatSQLN(SosiaaliKuluPros, 5, Nothing, False))
        prlSB.Append(", TyoKasittely = " & YLEFormatSQLTF(TyoKasittely))
        prlSB.Append(", Nousuvaraus = " & YLEFormatSQLN(Nousuvaraus, 5, Nothing, False))
        prlSB.Append(", TarkkailuSosiaalikulu = " & YLEFormatSQLN(TarkkailuSosiaalikulu, 5, Nothing, False))
        ' The ID is formatted with 20 as the second argument, where the other numbers use 5.
        prlSB.Append(" WHERE ID = " & YLEFormatSQLN(ID, 20, Nothing, False))

        Return prlSB.ToString
    End Function
End Class
End Namespace
