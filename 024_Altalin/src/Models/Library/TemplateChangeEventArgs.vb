' Event data for a template change: it pairs the cloned template reference held by the base class
' with a TemplateChangeType that says which single property changed, such as Code, Name or
' UnitCost.
Namespace Models.Library

    Public Class TemplateChangeEventArgs
        Inherits TemplateEventArgs

        Private eChangeType As TemplateChangeType

#Region "Constructors"

        Public Sub New(ByVal TemplateReference As TemplateReference, ByVal ChangeType As TemplateChangeType)

            MyBase.New(TemplateReference)
            Me.eChangeType = ChangeType

        End Sub

#End Region

        Public ReadOnly Property ChangeType() As TemplateChangeType
            Get
                Return Me.eChangeType
            End Get
        End Property

    End Class

End Namespace
