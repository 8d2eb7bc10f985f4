' WriterCollection keeps only the IWriter objects from a list it is given and offers read-only
' indexed lookup over them. It can also build an AddonModuleInfoCollection with one entry per
' writer.
Imports Altalin.Interfaces

Namespace Configuration
''' <summary>Collection of IWriter implementing classes</summary>
''' <remarks>
''' Instances are only initialized internally during loading of addon modules
''' </remarks>
Public Class WriterCollection
    Inherits ReadOnlyCollectionBase

    Friend Sub New(sourceList As IList)
        ' A Nothing source gives an empty collection. Non-IWriter entries are skipped and order is
        ' kept, so {writerA, "x", writerB} gives writerA at index 0 and writerB at 1.
        If sourceList IsNot Nothing Then
            For Each o As Object In sourceList
                If TypeOf o Is IWriter Then
                    InnerList.Add(o)
                End If
            Next
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As IWriter
        Get
            ' The cast cannot fail on type, because the constructor admits only IWriter objects.
            Return DirectCast(InnerList(index), IWriter)
        End Get
    End Property

    Public Function IndexOf(ByVal value As IWriter) As Integer
        Return InnerList.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As IWriter) As Boolean
        Return InnerList.Contains(value)
    End Function

    Public ReadOnly Property AddonInfoCollection As AddonModuleInfoCollection
        Get
            ' Built fresh on every read, in the same order as InnerList.
            Dim alAddonModuleInfoCollection As New ArrayList()

            For Each oWriter As IWriter In InnerList
                Dim oAddonModuleInfo As New AddonModuleInfo(oWriter)
                alAddonModuleInfoCollection.Add(oAddonModuleInfo)
            Next
            Return New AddonModuleInfoCollection(alAddonModuleInfoCollection)
        End Get
    End Property

End Class
End Namespace
