Imports System.Windows

Public Class SharedResourceDictionary
    Inherits ResourceDictionary

#Region "Methods"
    ''' <summary>
    ''' Shared by all instances and keyed by the resolved Uri, so each dictionary loads once;
    ''' entries are never removed.
    ''' </summary>
    Public Shared _sharedDictionaries As New Dictionary(Of Uri, ResourceDictionary)
    Private _sourceUri As Uri

    Public Property Source() As Uri
        ' Get the source for MergedSharedResourceDictionary
         Get
            Return Me._sourceUri
         End Get

        ' Set the source for MergedSharedResourceDictionary
         Set(ByVal value As Uri)

             ' Source must not be Nothing, since ToString is called on it.
             Dim source As Uri
             ' Any source ending in "Shared.xaml" is swapped for one of two app dictionaries
             ' chosen by clsApp.TEMPPI_TUOTANTO.
             If value.ToString().EndsWith("Shared.xaml") Then 'rewrite to app
                 If clsApp.TEMPPI_TUOTANTO Then
                     source = New Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Styles/SharedProduction.xaml", UriKind.Relative)
                 Else
                     source = New Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Styles/SharedBrowser.xaml", UriKind.Relative)
                 End If
             Else
                 source = value
             End If

             ' The getter returns this rewritten Uri, not necessarily the value that was set.
             Me._sourceUri = source

             ' If the dictionary is not yet loaded then load it
             ' and keep it in the shared cache
             If Not _sharedDictionaries.ContainsKey(source) Then
                 Dim resourceDict As New ResourceDictionary()
                 Application.LoadComponent(resourceDict, source)
                 _sharedDictionaries.Add(source, resourceDict)
             End If

             ' Copy the shared dictionary into this dictionary
             SharedResourceDictionary.CopyInto(Me, _sharedDictionaries(source))

         End Set
     End Property

    ''' <summary>
    ''' Values are added by reference, so instances share the cached resource objects; adding an
    ''' existing key throws, so Source should be set once per instance.
    ''' </summary>
    Private Shared Sub CopyInto(copy As ResourceDictionary, original As ResourceDictionary)
        For Each md As ResourceDictionary In original.MergedDictionaries
            ' create a new dictionary for the duplicate
            Dim dupMd As New ResourceDictionary()
            ' copy all of the members from the original into the duplicate
            CopyInto(dupMd, md)
            ' add the merged dictionary in the merged dictionaries of the duplicate
            copy.MergedDictionaries.Add(dupMd)
        Next md

        ' Copy all of the other elements of the dictionary
        For Each entry As System.Collections.DictionaryEntry In original
            copy.Add(entry.Key, entry.Value)
        Next
    End Sub
#End Region

End Class
