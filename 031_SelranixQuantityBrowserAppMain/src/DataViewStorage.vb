''' <summary>
''' Keeps the currently selected data view name in one shared property.
''' </summary>
Public Class DataViewStorage

    Public Shared Property SelectedDataViewName As String

End Class
