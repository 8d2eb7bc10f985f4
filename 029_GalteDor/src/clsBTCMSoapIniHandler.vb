Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Keeps settings as sections of key/value pairs, stored as XML through XmlSerializer.
''' </summary>
Class clsBTCMSoapIniHandler

    Private oCollection As IniSectionCollection

    Public Sub New()
        oCollection = New IniSectionCollection
    End Sub

    ''' <summary>
    ''' The file is overwritten. Opening it is outside the Try, so an open failure reaches the
    ''' caller, while a serialize error is only shown in a message box.
    ''' </summary>
    Public Sub Save(ByVal vFile As String)
        Dim oSerializer As XmlSerializer
        Dim oWriter As System.IO.StreamWriter
        oSerializer = New XmlSerializer(GetType(IniSectionCollection))
        oWriter = New System.IO.StreamWriter(vFile)
        Try
            oSerializer.Serialize(oWriter, oCollection)
        Catch cEx As Exception
            MsgBox(cEx.Message & vbCrLf & cEx.Source & vbCrLf & cEx.StackTrace)

        End Try
        oWriter.Close()
    End Sub
    ''' <summary>
    ''' A missing file leaves the current collection unchanged. An existing file replaces it
    ''' entirely.
    ''' </summary>
    Public Sub Load(ByVal vFile As String)
        If File.Exists(vFile) Then
            Dim oSerializer As XmlSerializer
            Dim oReader As StreamReader
            oSerializer = New XmlSerializer(GetType(IniSectionCollection))

            oReader = New StreamReader(vFile)

            oCollection = CType(oSerializer.Deserialize(oReader), IniSectionCollection)

            oReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns vDefaultValue when the section or key is missing. The first match wins.
    ''' </summary>
    Public Function GetIniValue(ByVal vSection As String, ByVal vKey As String, ByVal vDefaultValue As String) As String
        Dim iSIndex As Integer
        Dim iVIndex As Integer
        Dim cSect As IniSection
        Dim sReturnVal As String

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

    ''' <summary>
    ''' Creates the section and key as needed and overwrites an existing value. Changes stay in
    ''' memory until Save.
    ''' </summary>
    Public Sub SetIniValue(ByVal vSection As String, ByVal vKey As String, ByVal vValue As String)
        Dim iSIndex As Integer
        Dim iVIndex As Integer
        Dim cSect As IniSection
        Dim cValue As New IniValue

        iSIndex = oCollection.FindSection(vSection)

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
            cSect.AddValue(cValue)
        Else
            cSect(iVIndex).Value = vValue
        End If


    End Sub

End Class
