' Result carrying a list of sources; the list starts empty and assigning Nothing is ignored, so
' Payload is never Nothing.
Imports Altalin.Models

Namespace Models.Project
    Public Class SourceListResult
        Inherits Result
        Private oPayload As New ArrayList


        Public Property Payload() As ArrayList
            Get
                Return oPayload
            End Get
            Set(ByVal value As ArrayList)
                If Not value Is Nothing Then
                    oPayload = value
                End If
            End Set
        End Property
    End Class
End Namespace
