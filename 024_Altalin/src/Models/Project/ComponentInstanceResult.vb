Namespace Models.Project
''' <summary>
'''  Represents the result of a part of the operations of the Model. The result contains an error code (defined 
'''  in a later section), a free format error message and a payload of data.
''' </summary>
Public Class ComponentInstanceResult
    Inherits Result
    ''' <summary>
    ''' Contains the result content in the form of a single instance. 
    ''' </summary>
    Private oComponentInstance As ComponentInstance
    ''' <summary>
    ''' Returns or sets the single item payload
    ''' </summary>
    Public Property Payload() As ComponentInstance
        Get
            ' Unlike the list results there is no default, and the setter accepts Nothing, so
            ' callers must check Payload for Nothing.
            Return Me.oComponentInstance
        End Get
        Set(ByVal Value As ComponentInstance)
            Me.oComponentInstance = Value
        End Set
    End Property
    
End Class
End Namespace
