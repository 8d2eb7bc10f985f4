' Keeps INI-style settings (section, key, value) in an IniSectionCollection that is persisted as
' XML. Load replaces the whole collection when the file exists; otherwise the current one stays,
' which is empty after construction. GetIniValue returns the caller's default when the section or
' key is absent. SetIniValue creates a missing section or key and overwrites an existing value.
' Changes reach disk only when Save is called.
Imports System.IO
Imports System.Xml.Serialization

Class clsBTCMSoapIniHandler

    ''' <summary>
    ''' In-memory settings that every method reads or changes; it is replaced as a whole by Load.
    ''' </summary>
    Private oCollection As IniSectionCollection

    Public Sub New()
        oCollection = New IniSectionCollection
    End Sub

    ''' <summary>
    ''' The file is overwritten only after serializing succeeds. Writing it is outside the Try, so a
    ''' write failure reaches the caller; a serialize error is shown in a message box and also reaches the caller.
    ''' </summary>
    Public Sub Save(ByVal vFile As String)
        Dim oSerializer As XmlSerializer
        Dim oWriter As System.IO.StreamWriter
        Dim oBuffer As New System.IO.MemoryStream
        oSerializer = New XmlSerializer(GetType(IniSectionCollection))
        oWriter = New System.IO.StreamWriter(oBuffer)
        Try
            oSerializer.Serialize(oWriter, oCollection)
            oWriter.Flush()
        Catch cEx As Exception
            MsgBox(cEx.Message & vbCrLf & cEx.Source & vbCrLf & cEx.StackTrace)
            Throw
        Finally
            oWriter.Close()
        End Try
        ' MemoryStream.ToArray still works after the writer has closed the stream, so the buffered
        ' XML can be written out here.
        File.WriteAllBytes(vFile, oBuffer.ToArray())
    End Sub
    Public Sub Load(ByVal vFile As String)
        ' A missing file is not an error; the collection is left as it was.
        If File.Exists(vFile) Then
            Dim oSerializer As XmlSerializer
            Dim oReader As StreamReader
            oSerializer = New XmlSerializer(GetType(IniSectionCollection))

            oReader = New StreamReader(vFile)

            Try
                ' If Deserialize throws, the old collection is kept, and Finally still closes the
                ' file.
                oCollection = CType(oSerializer.Deserialize(oReader), IniSectionCollection)
            Finally
                oReader.Close()
            End Try
        End If
    End Sub

    Public Function GetIniValue(ByVal vSection As String, ByVal vKey As String, ByVal vDefaultValue As String) As String
        Dim iSIndex As Integer
        Dim iVIndex As Integer
        Dim cSect As IniSection
        Dim sReturnVal As String

        ' Example: GetIniValue("Db", "Host", "local") with no "Db" section, or a "Db" section
        ' without "Host", returns "local".
        sReturnVal = vDefaultValue
        iSIndex = oCollection.FindSection(vSection)
        If iSIndex <> -1 Then
            cSect = oCollection(iSIndex)
            iVIndex = cSect.FindValue(vKey)
            If iVIndex <> -1 Then
                sReturnVal = cSect(iVIndex).Value
            End If

        End If

        GetIniValue = sReturnVal
    End Function

    Public Sub SetIniValue(ByVal vSection As String, ByVal vKey As String, ByVal vValue As String)
        Dim iSIndex As Integer
        Dim iVIndex As Integer
        Dim cSect As IniSection
        Dim cValue As New IniValue

        iSIndex = oCollection.FindSection(vSection)

        ' A missing section is added to the collection first and then gets the key like an
        ' existing one.
        If iSIndex = -1 Then
            cSect = New IniSection
            cSect.SectionKey = vSection
            oCollection.AddSection(cSect)
        Else
            cSect = oCollection(iSIndex)
        End If
        iVIndex = cSect.FindValue(vKey)
        If iVIndex = -1 Then
            cValue.Key = vKey
            cValue.Value = vValue
            ' AddValue stores a copy, so cValue itself is not kept by the section.
            cSect.AddValue(cValue)
        Else
            cSect(iVIndex).Value = vValue
        End If


    End Sub

End Class
