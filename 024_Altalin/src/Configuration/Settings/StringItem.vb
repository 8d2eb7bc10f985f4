' Holds one text setting in sValue and can also read or write that text as a date. The conversions
' go through Yle.SettingStringToDate and Yle.DateToSettingString. IsDate and ValueAsDate treat the
' default Date returned by the converter as meaning "not a date".
Namespace Configuration.Settings
Partial Public Class StringItem
    Inherits SingleItem

    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As String)
        MyBase.New(Key, ParentPath, ParentType)
        sValue = Value
    End Sub

    ''' <summary>
    ''' Stores the date as its setting string, so value returns text rather than a Date.
    ''' </summary>
    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal DateValue As Date)
        MyBase.New(Key, ParentPath, ParentType)
        SetValueFromDate(DateValue)
    End Sub

    Public Property value() As String
        Get
            Return sValue
        End Get
        Set(ByVal value As String)
            sValue = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Key & " = " & value
    End Function

    Friend Overrides Function Clone() As Object
        Return New StringItem(Key, ParentPath, ParentType, value)
    End Function

    ''' <summary>
    ''' Any result other than the default Date counts as a date, so text that converts to exactly
    ''' the default Date also reports False.
    ''' </summary>
    Friend Function IsDate() As Boolean
        Dim DateValue As Date = Altalin.Utilities.Legacy.Yle.SettingStringToDate(sValue)
        If DateValue <> Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the default Date when IsDate is false; otherwise it converts sValue a second time.
    ''' </summary>
    Public Function ValueAsDate() As Date
        Dim DateValue As Date = New Date
        If IsDate() Then DateValue = Utilities.Legacy.Yle.SettingStringToDate(sValue)
        Return DateValue
    End Function

    ''' <summary>
    ''' Replaces the text value; reading it back through ValueAsDate uses the matching converter.
    ''' </summary>
    Public Sub SetValueFromDate(ByVal DateValue As Date)
        sValue = Utilities.Legacy.Yle.DateToSettingString(DateValue)
    End Sub
End Class
End Namespace
