' Collects each message as a row of the dsLog dataset's Log table, with text and value passed as
' separate fields and the level dropped. GetXMLDocument exposes the rows as XML.
Namespace logwriter
Public Class SBLogWriterToDataset

    Inherits SBLogWriterBase

    Private Shared _LastWritten As DateTime

    Public Overrides Property LastWritten As DateTime
        Get
            Return _LastWritten
        End Get
        Set(value As DateTime)
            _LastWritten = value
        End Set
    End Property
    Public LogDS As New dsLog


    Public Overrides Function EnterMark() As String
        ' Returns empty, so AppendLine adds no line break; each message is already its own row.
        Return ""
    End Function


#If Not MYTARGET_COMPACTFRAMEWORK Then
    Public Function GetXMLDocument() As Xml.XmlDocument
        Dim xtekstiS As New Xml.XmlDocument
        xtekstiS.LoadXml(LogDS.GetXml)
        Return xtekstiS
    End Function
#End If

    ''' <summary>
    ''' Disposes and clears the dataset once. Later appends or XML reads then fail, and a second
    ''' call does nothing.
    ''' </summary>
    Public Overrides Sub TerminateLogWriter()
        If Not IsNothing(LogDS) Then
            LogDS.Dispose()
            Me.LastWritten = Now
            LogDS = Nothing
        End If

    End Sub


    Public Overrides Sub AppendToCurrentWriter(
    ByVal vText As String,
    ByVal vValue As String,
    ByVal vLevel As LogTextLevel)
        LogDS.Log.AddLogRow(vText, vValue)
    End Sub


End Class
End Namespace
