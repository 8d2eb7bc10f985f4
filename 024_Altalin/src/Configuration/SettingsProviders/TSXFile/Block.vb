' XML serialization model for a settings file. loadFromSource copies the writable sections of an
' in-memory settings block into the Sections list before saving, and saveToSource rebuilds a
' settings block of a chosen type from a deserialized file.
Imports System.Xml.Serialization

Imports Altalin.Enumerations

Namespace Configuration.SettingsProviders.TSXFile
<XmlRoot("AltalinSettings", Namespace:="http://www.altalin.example/Schemas/AltalinSettings", IsNullable:=False)> Public Class Block
    Private aSections As New ArrayList

    <XmlArray("Sections"), XmlArrayItem("Section", GetType(Section))> Public Property Sections() As ArrayList
        Get
            Sections = aSections
        End Get
        Set(Value As ArrayList)
            aSections = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only sections are skipped, so they never reach the file and are absent when it is read
    ''' back.
    ''' </summary>
    Friend Sub loadFromSource(ByRef Source As Altalin.Configuration.Settings.Block)
        For Each sSectionName As String In Source.SectionNames
            If Not Source.GetSection(sSectionName, True).IsReadOnly Then
                Dim Sect As New Section

                Sect.loadFromSource(Source.GetSection(sSectionName, True))

                Sections.Add(Sect)
            End If
        Next
    End Sub

    Friend Function saveToSource(ByVal BlockType As SettingsBlockType) As Altalin.Configuration.Settings.Block
        Dim AltalinSettingsBlock As New Altalin.Configuration.Settings.Block(BlockType)

        ' Sections keep their file order; each one is written into the section of the new block
        ' fetched under its name.
        For Each Item As Section In Sections
            Dim AltalinSettingsSection As Altalin.Configuration.Settings.Section = AltalinSettingsBlock.GetSection(Item.Name, True)

            Item.saveToSource(AltalinSettingsSection)
        Next

        saveToSource = AltalinSettingsBlock
    End Function

End Class
End Namespace
