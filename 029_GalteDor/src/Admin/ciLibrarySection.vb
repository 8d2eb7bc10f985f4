' Holds one library section's values and builds INSERT and UPDATE SQL text for the
' YleNimikkeistoRyhma table. The INSERT uses the literal <INSERTID> as its ID, which the caller
' replaces; the UPDATE matches on ID. An empty or null YleAreaGroup_ID is written as SQL Null
' rather than as a formatted string. CoverGroup is formatted with 3 as the second argument, and
' the Boolean flags go through YLEFormatSQLTF.
Imports talnotec.web
Imports GalteDor.Admin.SBWebYle
Namespace Admin
Public Class ciLibrarySection
    Private proApp As SBWebApp
    Private prMyClassName As String = "ciLibrarySection"

    'Ominaisuudet
    Public ID As Long
    Public YleNimikkeisto_ID As String
    Public Tunnus As String
    Public Selite As String
    Public AluekorjausHuomioi As Boolean
    Public IndeksiHuomioi As Boolean
    Public MuutKustannuksetHuomioi As Boolean
    Public NaytaRakennusosalaskelmassa As Boolean
    Public YleAreaGroup_ID As String
    Public IncludeVAT As Boolean
    Public CoverGroup As Integer

    Public Sub New()
        proApp = SBWebModule.GWebApp : SetDefaults()
    End Sub

    Private Sub SetDefaults()
        'Tämä ei ole kuin void luokka ainoastaan palauttaa insert ja update sql komennon
    End Sub

    ''' <summary>
    ''' The aliases in this SELECT must follow the table's column order, because the INSERT names no
    ''' target columns.
    ''' </summary>
    Public Function ReturnInsertSQL() As String

        Dim prlSB As New Text.StringBuilder

        prlSB.Append("INSERT INTO YleNimikkeistoRyhma SELECT ")
        prlSB.Append("<INSERTID> AS ID, ")
        prlSB.Append(YLEFormatSQLS(YleNimikkeisto_ID, True) & " AS YleNimikkeisto_ID, ")
        prlSB.Append(YLEFormatSQLS(Tunnus, True) & " AS Tunnus, ")
        prlSB.Append(YLEFormatSQLS(Selite, True) & " AS Selite, ")
        prlSB.Append(YLEFormatSQLTF(AluekorjausHuomioi) & " AS AluekorjausHuomioi, ")
        prlSB.Append(YLEFormatSQLTF(IndeksiHuomioi) & " AS IndeksiHuomioi, ")
        prlSB.Append(YLEFormatSQLTF(MuutKustannuksetHuomioi) & " AS MuutKustannuksetHuomioi, ")
        prlSB.Append(YLEFormatSQLTF(NaytaRakennusosalaskelmassa) & " AS NaytaRakennusosalaskelmassa, ")
        ' YLEOnkoArvoTyhjaTaiNull decides between a literal Null and a formatted string, so an
        ' empty ID is never stored as an empty string.
        If YLEOnkoArvoTyhjaTaiNull(YleAreaGroup_ID) = True Then
            prlSB.Append("Null AS yleAreaGroup_ID, ")
        Else
            prlSB.Append(YLEFormatSQLS(YleAreaGroup_ID, True) & " AS YleAreaGroup_ID, ")
        End If
        ' CoverGroup comes before IncludeVAT here, matching the column order the INSERT relies on.
        prlSB.Append(YLEFormatSQLN(CoverGroup, 3, Nothing, False) & " AS CoverGroup, ")
        prlSB.Append(YLEFormatSQLTF(IncludeVAT) & " AS IncludeVAT ")
        Return prlSB.ToString
    End Function

    Public Function ReturnUpdateSQL() As String
        Dim prlSB As New Text.StringBuilder

        prlSB.Append("UPDATE YleNimikkeistoRyhma SET ")
        prlSB.Append("YleNimikkeisto_ID = " & YLEFormatSQLS(YleNimikkeisto_ID, True) & ", ")
        prlSB.Append("Tunnus = " & YLEFormatSQLS(Tunnus, True))
        prlSB.Append(", Selite = " & YLEFormatSQLS(Selite, True))
        prlSB.Append(", AluekorjausHuomioi = " & YLEFormatSQLTF(AluekorjausHuomioi))
        prlSB.Append(", IndeksiHuomioi = " & YLEFormatSQLTF(IndeksiHuomioi))
        prlSB.Append(", MuutKustannuksetHuomioi = " & YLEFormatSQLTF(MuutKustannuksetHuomioi))
        prlSB.Append(", NaytaRakennusosalaskelmassa = " & YLEFormatSQLTF(NaytaRakennusosalaskelmassa))
        ' Mirrors the insert: an empty or null area group clears the column to Null.
        If YLEOnkoArvoTyhjaTaiNull(YleAreaGroup_ID) = True Then
            prlSB.Append(", YleAreaGroup_ID = Null")
        Else
            prlSB.Append(", YleAreaGroup_ID = " & YLEFormatSQLS(YleAreaGroup_ID, True))
        End If
        prlSB.Append(", CoverGroup = " & YLEFormatSQLN(CoverGroup, 3, Nothing, False))
        prlSB.Append(", IncludeVAT = " & YLEFormatSQLTF(IncludeVAT))
        ' The Long ID is passed through the string formatter YLEFormatSQLS, unlike the numeric
        ' formatter used for ciCostType's ID.
        prlSB.Append(" WHERE ID = " & YLEFormatSQLS(ID, True))

        Return prlSB.ToString
    End Function
End Class
End Namespace
