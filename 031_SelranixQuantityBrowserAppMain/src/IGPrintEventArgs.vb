' Carries what a report print needs: the report location, its data sources and its parameters.
Imports Infragistics.Controls.Reports

Public Class IGPrintEventArgs
    Inherits EventArgs

    Public Sub New(ByVal vUri As Uri, ByVal voDataSources As IEnumerable(Of DataSource), ByVal parameters As ParameterCollection)
        Uri = vUri
        DataSources = voDataSources
        Me.Parameters = parameters
    End Sub

    ''' <summary>
    ''' A path string is taken as a relative Uri, so an absolute address passed here makes the Uri
    ''' constructor throw.
    ''' </summary>
    Public Sub New(ByVal vReportPath As String, ByVal voDataSources As IEnumerable(Of DataSource), ByVal parameters As ParameterCollection)
        Me.New(New Uri(vReportPath, UriKind.Relative), voDataSources, parameters)
    End Sub

    Public Property Uri As Uri
    Public Property DataSources As IEnumerable(Of DataSource)
    Public Property Parameters As ParameterCollection

End Class
