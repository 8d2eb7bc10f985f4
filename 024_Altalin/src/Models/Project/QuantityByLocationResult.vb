' Result carrying a location-quantity dictionary; it starts empty, callers may add to it directly,
' and assigning Nothing is ignored, so Payload never returns Nothing.
Namespace Models.Project
    Public Class QuantityByLocationResult
        Inherits Result

        Private oQuantityDictionary As New QuantityByLocationDictionary
        Public Property Payload() As QuantityByLocationDictionary
            Get
                Return oQuantityDictionary
            End Get
            Set(ByVal Value As QuantityByLocationDictionary)
                If Not Value Is Nothing Then
                    oQuantityDictionary = Value
                End If
            End Set
        End Property
    End Class
End Namespace
