Namespace Models.Library

    ''' <summary>
    ''' Adds which property of the referenced template changed, such as Code or UnitCost.
    ''' </summary>
    Public Class TemplateChangeEventArgs
        Inherits TemplateEventArgs

        Private eChangeType As Enumerations.TemplateChangeType

#Region "Constructors"

        Public Sub New(ByVal TemplateReference As TemplateReference, ByVal ChangeType As Enumerations.TemplateChangeType)

            MyBase.New(TemplateReference)
            Me.eChangeType = ChangeType

        End Sub

#End Region

        Public ReadOnly Property ChangeType() As Enumerations.TemplateChangeType
            Get
                Return Me.eChangeType
            End Get
        End Property

    End Class

End Namespace
