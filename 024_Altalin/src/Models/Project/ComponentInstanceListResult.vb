Namespace Models.Project
''' <summary>
'''  Represents the result of a part of the operations of the Model. The result contains an error code (defined 
'''  in a later section), a free format error message and a payload of data.
''' </summary>
Public Class ComponentInstanceListResult
    Inherits Result
    ''' <summary>
    ''' Contains the result content in the form of a list of instances
    ''' </summary>
    Private oInstanceDictionary As ComponentInstanceDictionary = New ComponentInstanceDictionary
    ''' <summary>
    ''' Returns or sets the list of items as a collection of parameters
    ''' </summary>
    Public Property Payload() As ComponentInstanceDictionary
        Get
            ' Never Nothing: Payload starts as an empty dictionary and the setter ignores Nothing,
            ' so callers can enumerate it without a check.
            Return Me.oInstanceDictionary
        End Get
        Set(ByVal Value As ComponentInstanceDictionary)
            If Value Is Nothing Then Return
            oInstanceDictionary = Value
        End Set
    End Property
End Class
End Namespace
