' Holds one named Boolean setting in the backing field bValue, passing the key, parent path and
' parent type on to SingleItem.
Namespace Configuration.Settings
Partial Public Class BooleanItem
    Inherits SingleItem

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As Boolean)
        MyBase.New(Key, ParentPath, ParentType)
        bValue = Value
    End Sub

    Public Property value() As Boolean
        Get
            Return bValue
        End Get
        Set(ByVal Value As Boolean)
            bValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Renders as "Key = True" or "Key = False" through Boolean.ToString.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Key & " = " & value.ToString()
    End Function

    ''' <summary>
    ''' Builds a separate item from the same key, path, type and current value; Boolean is a value
    ''' type, so the copy shares no state with the original.
    ''' </summary>
    Friend Overrides Function Clone() As Object
        Return New BooleanItem(Key, ParentPath, ParentType, value)
    End Function
End Class
End Namespace
