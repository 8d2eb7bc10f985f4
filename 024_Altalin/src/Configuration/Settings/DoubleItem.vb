' Holds one named Double setting in the backing field dValue, passing the key, parent path and
' parent type on to SingleItem.
Namespace Configuration.Settings
Partial Public Class DoubleItem
    Inherits SingleItem

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As Double)
        MyBase.New(Key, ParentPath, ParentType)
        dValue = Value
    End Sub

    Public Property value() As Double
        Get
            Return dValue
        End Get
        Set(ByVal value As Double)
            dValue = value
        End Set
    End Property

    ''' <summary>
    ''' Double.ToString follows the current culture, so 1.5 can render as "Key = 1,5" on a machine
    ''' that uses a comma as the decimal separator.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Key & " = " & value.ToString()
    End Function

    ''' <summary>
    ''' Builds a separate item from the same key, path, type and current value; Double is a value
    ''' type, so nothing is shared.
    ''' </summary>
    Friend Overrides Function Clone() As Object
        Return New DoubleItem(Key, ParentPath, ParentType, value)
    End Function
End Class
End Namespace
