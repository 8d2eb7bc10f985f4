' A result whose payload is a cost group dictionary. The payload starts as an empty dictionary and
' assigning Nothing is ignored, so Payload never returns Nothing.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class CostGroupListResult
        Inherits Result

        Private oPayload As New CostGroupDictionary

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property Payload() As CostGroupDictionary
            Get
                Return oPayload
            End Get
            Set(ByVal Value As CostGroupDictionary)
                If Not Value Is Nothing Then oPayload = Value
            End Set
        End Property

    End Class

End Namespace
