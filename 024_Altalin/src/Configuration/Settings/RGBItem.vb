' Holds one color setting as three integer channels. The constructor and each setter clamp a
' channel to 0..255 through FixRange, so values stored through these members stay in that range.
' ValueAsString and ToString format the stored channels.
Namespace Configuration.Settings
Partial Public Class RGBItem
    Inherits SingleItem

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer)
        MyBase.New(Key, ParentPath, ParentType)
        iRed = Red
        iGreen = Green
        iBlue = Blue
        ' Clamping runs after all three channels are assigned; for example, Red 300 and Green -5
        ' are stored as 255 and 0.
        FixRange(iRed)
        FixRange(iGreen)
        FixRange(iBlue)
    End Sub

    Public Property Red() As Integer
        Get
            Return iRed
        End Get
        Set(ByVal Value As Integer)
            iRed = Value
            FixRange(iRed)
        End Set
    End Property

    Public Property Green() As Integer
        Get
            Return iGreen
        End Get
        Set(ByVal Value As Integer)
            iGreen = Value
            FixRange(iGreen)
        End Set
    End Property

    Public Property Blue() As Integer
        Get
            Return iBlue
        End Get
        Set(ByVal Value As Integer)
            iBlue = Value
            FixRange(iBlue)
        End Set
    End Property

    ''' <summary>
    ''' Joins the stored channels with colons; for example, 255, 0 and 128 give "255:0:128".
    ''' </summary>
    Public ReadOnly Property ValueAsString() As String
        Get
            Return Red & ":" & Green & ":" & Blue
        End Get
    End Property

    ''' <summary>
    ''' Takes the channel field ByRef so the clamp writes back into it; values already within 0..255
    ''' pass unchanged.
    ''' </summary>
    Private Sub FixRange(ByRef Color As Integer)
        If Color < 0 Then Color = 0
        If Color > 255 Then Color = 255
    End Sub

    Public Overrides Function ToString() As String
        Return Key & " = " & "RGB(" & ValueAsString & ")"
    End Function

    ''' <summary>
    ''' The channels are already clamped, so the constructor's second clamp leaves them as they are.
    ''' </summary>
    Friend Overrides Function Clone() As Object
        Return New RGBItem(Key, ParentPath, ParentType, Red, Green, Blue)
    End Function
End Class
End Namespace
