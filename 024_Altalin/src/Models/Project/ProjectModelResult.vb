' Result whose project payload starts as a freshly constructed model and can be replaced,
' including with Nothing.
Imports Altalin.Models

Namespace Models.Project
    Public Class ProjectModelResult
        Inherits Result

        Private oPayload As New ProjectModel


        Public Property Payload() As ProjectModel
            Get
                Return oPayload
            End Get
            Set(ByVal value As ProjectModel)
                oPayload = value
            End Set
        End Property

    End Class
End Namespace
