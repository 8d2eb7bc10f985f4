Namespace Common.Bus

    ''' <summary>
    ''' Lesen Sie die Dateiattribute einer Datei im Dateisystem
    ''' </summary>
    ''' <remarks>
    ''' Klasse ist gedacht um zu ermitteln welche Rechte auf einer Datei oder einem Ordner besitzen
    ''' </remarks>
    Public Class SBFileAccessAttributes
        ''' <summary>
        ''' Read once at construction, so later attribute changes are not seen.
        ''' </summary>
        Public FileAttributes As IO.FileAttributes

        Public Function CanDelete() As Boolean
            ' Only the read-only flag counts. For example, Archive plus ReadOnly (33) And 1 gives
            ' 1, so the result is False.
            Return (Me.FileAttributes And IO.FileAttributes.ReadOnly) = 0
        End Function

        Public Function CanWrite() As Boolean
            Return (Me.FileAttributes And IO.FileAttributes.ReadOnly) = 0
        End Function

        Public Sub New(ByVal vPath As String)
            Me.FileAttributes = System.IO.File.GetAttributes(vPath)
        End Sub


    End Class

End Namespace
