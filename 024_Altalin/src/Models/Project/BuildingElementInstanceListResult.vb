Namespace Models.Project
''' <summary>
'''  Represents the result of a part of the operations of the Model. The result contains an error code (defined 
'''  in a later section), a free format error message and a payload of data.
''' </summary>
Public Class BuildingElementInstanceListResult
    Inherits Result
    ''' <summary>
    ''' Contains the result content in the form of a list of instances
    ''' </summary>
    Private oInstanceDictionary As BuildingElementInstanceDictionary = New BuildingElementInstanceDictionary
    ''' <summary>
    ''' Returns or sets the list of items as a collection of parameters
    ''' </summary>
    Public Property Payload() As BuildingElementInstanceDictionary
        Get
            ' Never Nothing: Payload starts as an empty dictionary and the setter ignores Nothing,
            ' so callers can enumerate it without a check.
            Return oInstanceDictionary
        End Get
        Set(ByVal Value As BuildingElementInstanceDictionary)
            If Value Is Nothing Then Return
            oInstanceDictionary = Value
        End Set
    End Property
End Class
End Namespace
