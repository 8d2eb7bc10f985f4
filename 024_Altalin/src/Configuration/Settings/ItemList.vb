' A collection that also records a ChildKey, which Merge copies when it creates a list and which
' ToString shows.
Namespace Configuration.Settings
Public Class ItemList
    Inherits ItemCollection
    Private sChildKey As String

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As String, ByVal ChildKey As String)
        MyBase.New(Key, ParentPath, ParentType, Value)
        sChildKey = ChildKey
    End Sub

#Region "Properties"
    Public Property ChildKey As String
        Get
            Return sChildKey
        End Get
        Set(Value As String)
            sChildKey = Value
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' With a ChildKey the text reads for example "Fonts = List of Font(3)", and without one "Fonts
    ''' = List(3)". "(empty)" replaces the count when there are no children.
    ''' </summary>
    Public Overrides Function ToString() As String
        If ChildKey = "" Then
            If oItems.Count = 0 Then
                Return Key & " = " & "List(empty)"
            Else
                Return Key & " = " & "List(" & oItems.Count & ")"
            End If
        Else
            If oItems.Count = 0 Then
                Return Key & " = " & "List of " & ChildKey & "(empty)"
            Else
                Return Key & " = " & "List of " & ChildKey & "(" & oItems.Count & ")"
            End If
        End If
    End Function
#End Region
End Class
End Namespace
