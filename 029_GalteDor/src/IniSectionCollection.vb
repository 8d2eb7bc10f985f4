' Holds the ordered sections serialized to XML under an iLinkSettings root, each as an IniSection
' element; callers find a section's position with FindSection, then use the default indexer.
Imports System.Xml.Serialization

<XmlRoot("iLinkSettings", IsNullable:=False)> _
Public Class IniSectionCollection

    <XmlArray("IniSections"), XmlArrayItem(GetType(IniSection), ElementName:="IniSection")> _
    Public Sections As New ArrayList


    ''' <summary>
    ''' Adds a new IniSection built from the argument's key and values, so the caller's object
    ''' itself never enters the list.
    ''' </summary>
    Friend Sub AddSection(ByRef vIniSection As IniSection)
        Dim vIniNewSection As New IniSection
        vIniNewSection.SectionKey = vIniSection.SectionKey
        vIniNewSection.Values = vIniSection.Values
        Sections.Add(vIniNewSection)
    End Sub 'AddSection


    Default Public Property SectionItem(ByVal Index As Integer) As IniSection
        Get
            Return CType(Sections(Index), IniSection)
        End Get
        Set(ByVal Value As IniSection)
            Sections(Index) = Value
        End Set
    End Property 'SectionItem


    ''' <summary>
    ''' Returns the index of the first section with a matching key, or -1 when none matches.
    ''' </summary>
    Friend Function FindSection(ByVal vSectionKey As String) As Integer
        Dim vSectionIndex As Integer = -1
        For i As Integer = 0 To Sections.Count - 1
            If Sections(i).SectionKey = vSectionKey Then
                vSectionIndex = i
                Exit For
            End If
        Next
        Return vSectionIndex
    End Function 'FindSection

End Class
