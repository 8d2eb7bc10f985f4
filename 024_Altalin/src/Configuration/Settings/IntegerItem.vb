' Holds one named Integer setting in the backing field iValue, passing the key, parent path and
' parent type on to SingleItem.
Namespace Configuration.Settings
Partial Public Class IntegerItem
    Inherits SingleItem

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As Integer)
        MyBase.New(Key, ParentPath, ParentType)
        iValue = Value
    End Sub

    Public Property value() As Integer
        Get
            Return iValue
        End Get
        Set(ByVal value As Integer)
            iValue = value
        End Set
    End Property

    ''' <summary>
    ''' Renders as, for example, "Retries = 3" for key Retries and value 3.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Key & " = " & value.ToString()
    End Function

    ''' <summary>
    ''' Builds a separate item from the same key, path, type and current value; Integer is a value
    ''' type, so nothing is shared.
    ''' </summary>
    Friend Overrides Function Clone() As Object
        Return New IntegerItem(Key, ParentPath, ParentType, value)
    End Function
End Class
End Namespace
