''' <summary>
''' Holds one entry for the login page's language picker: LanguageText is the label shown to the
''' user, and LanguageValue is the culture code passed to CultureInfo.
''' </summary>
Public Class clsLanguage


    Private _LanguageText As String
    Public Property LanguageText() As String
        Get
            Return _LanguageText
        End Get
        Set(ByVal value As String)
            _LanguageText = value
        End Set
    End Property

    Private _LanguageValue As String
    Public Property LanguageValue() As String
        Get
            Return _LanguageValue
        End Get
        Set(ByVal value As String)
            _LanguageValue = value
        End Set
    End Property

End Class
