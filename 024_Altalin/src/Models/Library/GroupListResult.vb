' A result whose payload is a group dictionary. It starts empty and ignores Nothing assignments,
' so Payload never returns Nothing.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupListResult
        Inherits Result

        Private oPayload As New GroupDictionary

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property Payload() As GroupDictionary
            Get
                Return oPayload
            End Get
            Set(ByVal Value As GroupDictionary)
                If Not Value Is Nothing Then oPayload = Value
            End Set
        End Property

    End Class

End Namespace
