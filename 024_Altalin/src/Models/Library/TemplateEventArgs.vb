' Event data that carries the TemplateReference of the template an event is about, stored once at
' construction and exposed read-only.
Namespace Models.Library

    Public Class TemplateEventArgs
        Inherits EventArgs

        Private oTemplateReference As TemplateReference

#Region "Constructors"

        Public Sub New(ByVal TemplateReference As TemplateReference)

            Me.oTemplateReference = TemplateReference

        End Sub

#End Region

        Public ReadOnly Property TemplateReference() As TemplateReference
            Get
                Return Me.oTemplateReference
            End Get
        End Property

    End Class

End Namespace
