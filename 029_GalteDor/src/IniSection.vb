''' <summary>
''' One named section of the XML settings store: SectionKey is written as an attribute and Values
''' holds the section's IniValue entries, which callers look up by key, read or replace by index,
''' and append to.
''' </summary>
Public Class IniSection
    <Xml.Serialization.XmlAttribute()> _
    Public SectionKey As String
    <Xml.Serialization.XmlArray("IniValues"), Xml.Serialization.XmlArrayItem(GetType(IniValue), ElementName:="IniValue")> _
    Public Values As New ArrayList


    ''' <summary>
    ''' Scans the entries in order and returns the index of the first whose Key equals vIniKey, or
    ''' -1 when none matches or the list is empty.
    ''' </summary>
    Friend Function FindValue(ByVal vIniKey As String) As Integer
        Dim iRetVal As Integer
        Dim iIndex As Long

        iRetVal = -1
        For iIndex = 0 To Values.Count - 1
            If Values.Item(CInt(iIndex)).Key = vIniKey Then
                iRetVal = CInt(iIndex)
                Exit For
            End If
        Next
        FindValue = iRetVal
    End Function
    Default Public Property ValueItem(ByVal Index As Integer) As IniValue
        Get
            Return CType(Values(Index), IniValue)
        End Get
        Set(ByVal value As IniValue)
            Values(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Stores a fresh IniValue with the same Key and Value, so later changes to the caller's object
    ''' do not reach the section.
    ''' </summary>
    Friend Sub AddValue(ByRef vIniValue As IniValue)
        Dim oIniValue As New IniValue
        oIniValue.Key = vIniValue.Key
        oIniValue.Value = vIniValue.Value

        Values.Add(oIniValue)
    End Sub

End Class
