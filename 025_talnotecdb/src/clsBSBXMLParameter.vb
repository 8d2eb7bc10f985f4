' Builds XML fragments that list IDs, taken either from one column of a DataTable or from a Guid
' sequence. Each ID is copied into a one-column list table, which is serialized with WriteXml. The
' DocumentElement wrapper tags are then stripped, so the result is a run of sibling row elements
' rather than a rooted document. Both Guid overloads serialize through ReturnXMLFromDataTable,
' while the string variant writes through its own StringWriter.
Imports System.Data
Imports System.Text
Imports System.IO
Imports System.Xml
Imports talnotec.Common.Bus

Public Class clsBSBXmlParameter

    ''' <summary>
    ''' Converts each row's vIDFieldName value with SBFormat.RecoToBus_S into an "ID" column. An
    ''' empty input table is not turned into "" here, unlike the Guid path.
    ''' </summary>
    Public Shared Function MakeStringIDListXmlString(ByVal voDT As DataTable, ByVal vIDFieldName As String) As String

        Dim loIDListDT As New DataTable("SBGuidList")
        Dim loSW As New StringWriter

        loIDListDT.Columns.Add("ID")
        For Each loRow As DataRow In voDT.Rows
            loIDListDT.Rows.Add(SBFormat.RecoToBus_S(loRow(vIDFieldName)))
        Next

        loIDListDT.WriteXml(loSW)

        MakeStringIDListXmlString = loSW.ToString()
        ' Removing the root tags leaves one element per source row with no single root.
        MakeStringIDListXmlString = MakeStringIDListXmlString.Replace("<DocumentElement>", "")
        MakeStringIDListXmlString = MakeStringIDListXmlString.Replace("</DocumentElement>", "")

        loSW = Nothing

        loIDListDT = Nothing

    End Function

    Public Shared Function MakeGuidIDListXmlString(ByVal voDT As IEnumerable(Of Guid)) As String

        MakeGuidIDListXmlString = ""

        ' The Using block disposes the typed table once its XML has been captured.
        Using loIDListDT As New dsSBXmlParameter.SBGuidListDataTable

            For Each loBusGuid As Guid In voDT
                loIDListDT.AddSBGuidListRow(loBusGuid)
            Next
            MakeGuidIDListXmlString = clsBSBXmlParameter.ReturnXMLFromDataTable(loIDListDT)

        End Using

    End Function

    Public Shared Function MakeGuidIDListXmlString(ByVal voDT As DataTable, ByVal vIDFieldName As String) As String

        MakeGuidIDListXmlString = ""

        Dim loIDListDT As New dsSBXmlParameter.SBGuidListDataTable()

        For Each loRow As DataRow In voDT.Rows
            ' Each row's value is converted with SBFormat.RecoToBus_Guid before being added as a
            ' list row.
            loIDListDT.AddSBGuidListRow(SBFormat.RecoToBus_Guid(loRow(vIDFieldName)))
        Next

        MakeGuidIDListXmlString = clsBSBXmlParameter.ReturnXMLFromDataTable(loIDListDT)

        loIDListDT = Nothing

    End Function

    Public Shared Function ReturnXMLFromDataTable(ByVal voDataTable As DataTable) As String
        Dim loStringBuilder As New System.Text.StringBuilder()

        ' A table with zero rows yields "" instead of an empty wrapper element.
        If voDataTable.Rows.Count > 0 Then
            Dim loXmlWriterSetting As New System.Xml.XmlWriterSettings
            loXmlWriterSetting.OmitXmlDeclaration = True

            Dim loXmlWriter As XmlWriter = XmlWriter.Create(loStringBuilder, loXmlWriterSetting)

            voDataTable.WriteXml(loXmlWriter)

            ' Close flushes the writer into loStringBuilder; the Replace calls below would miss
            ' buffered output otherwise.
            loXmlWriter.Close()
            loXmlWriter = Nothing

            loStringBuilder = loStringBuilder.Replace("<DocumentElement>", "")
            loStringBuilder = loStringBuilder.Replace("</DocumentElement>", "")

            ReturnXMLFromDataTable = loStringBuilder.ToString()

        Else
            ReturnXMLFromDataTable = ""
        End If

        loStringBuilder = Nothing
    End Function

End Class
