' Wraps a list of addon objects in a read-only, typed collection, and can turn it into a matching
' collection of AddonModuleInfo snapshots. The Friend constructor filters the source list, so the
' indexer, IndexOf and Contains only ever see IAddonModule objects. AddonInfoCollection builds a
' new info object for each element on every read.
Imports Altalin.Interfaces
Imports System.Collections

Namespace Configuration

    Public Class AddonCollection
        Inherits System.Collections.ReadOnlyCollectionBase

        Friend Sub New(ByVal SourceList As IList)
            If Not SourceList Is Nothing Then
                For Each o As Object In SourceList
                    ' Nothing entries and objects of any other type are dropped without an error,
                    ' so Count can be smaller than the source list's count.
                    If TypeOf o Is IAddonModule Then
                        Me.InnerList.Add(o)
                    End If
                Next
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Integer) As IAddonModule
            Get
                Return CType(Me.InnerList.Item(Index), IAddonModule)
            End Get
        End Property

        Public Function IndexOf(ByVal Value As IAddonModule) As Integer
            Return Me.InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As IAddonModule) As Boolean
            Return Me.InnerList.Contains(Value)
        End Function

        Public ReadOnly Property AddonInfoCollection() As AddonModuleInfoCollection
            Get
                Dim oArrayList As New ArrayList
                Dim oInfo As AddonModuleInfo
                Dim oAddon As IAddonModule
                For Each oAddon In Me.InnerList
                    oInfo = New AddonModuleInfo(oAddon)
                    oArrayList.Add(oInfo)
                Next
                Return New AddonModuleInfoCollection(oArrayList)
            End Get
        End Property
    End Class
End Namespace
