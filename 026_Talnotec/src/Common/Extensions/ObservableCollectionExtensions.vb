Imports System.Collections.ObjectModel

Namespace Common.Extensions
Public Module ObservableCollectionExtensions
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub AddRange(Of T)(ByVal voCollection As ObservableCollection(Of T), ByVal voElements As IEnumerable(Of T))
        ' A Nothing source leaves the collection unchanged.
        If voElements Is Nothing = True Then Exit Sub
        ' Items are added one at a time in source order, and each Add raises its own
        ' CollectionChanged notification.
        For i As Integer = 0 To voElements.Count - 1
            voCollection.Add(voElements(i))
        Next
    End Sub
End Module
End Namespace
