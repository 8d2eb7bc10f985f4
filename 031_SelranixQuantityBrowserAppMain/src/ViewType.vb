''' <summary>
''' Pairs a view type's display name with its integer value.
''' </summary>
Public Class ViewType

    Public Property Name As String

    Public Property Value As Integer

End Class
