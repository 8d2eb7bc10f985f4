''' <summary>
''' Empty class with no members, fields or behaviour.
''' </summary>
Public Class XMLTypes

End Class
