' Abstract base for settings that hold a single value; it forwards key, parent path and parent
' type to Item and makes each subclass supply Clone.
Namespace Configuration.Settings
Public MustInherit Class SingleItem
    Inherits Item
    Implements ICloneable

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String)
        MyBase.New(Key, ParentPath, ParentType)
    End Sub

    Friend MustOverride Function Clone() As Object Implements ICloneable.Clone
End Class
End Namespace
