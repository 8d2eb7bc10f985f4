' Read-only, typed collection of extension objects. The Friend constructor copies only IExtension
' items from the source list, dropping Nothing and anything else, so the indexer's cast always
' succeeds. AddonInfoCollection builds fresh AddonModuleInfo snapshots on every read, so two reads
' return different collection objects with equal contents.
Imports Altalin.Interfaces
Imports System.Collections

Namespace Configuration

    Public Class ExtensionCollection
        Inherits System.Collections.ReadOnlyCollectionBase


        Friend Sub New(ByVal sourceList As IList)
            If Not sourceList Is Nothing Then
                For Each o As Object In sourceList
                    If TypeOf o Is IExtension Then
                        Me.InnerList.Add(o)
                    End If
                Next
            End If
        End Sub


        Default Public ReadOnly Property Item(ByVal index As Integer) As IExtension
            Get
                Return CType(Me.InnerList.Item(index), IExtension)
            End Get
        End Property

        Public Function IndexOf(ByVal value As IExtension) As Integer
            Return Me.InnerList.IndexOf(value)
        End Function

        Public Function Contains(ByVal value As IExtension) As Boolean
            Return Me.InnerList.Contains(value)
        End Function

        Public ReadOnly Property AddonInfoCollection() As AddonModuleInfoCollection
            Get
                Dim oArrayList As New ArrayList
                Dim oInfo As AddonModuleInfo
                Dim oAddon As IExtension
                ' Because InnerList holds only IExtension items, this typed loop cannot fail a
                ' cast.
                For Each oAddon In Me.InnerList
                    oInfo = New AddonModuleInfo(oAddon)
                    oArrayList.Add(oInfo)
                Next
                Return New AddonModuleInfoCollection(oArrayList)
            End Get
        End Property
    End Class
End Namespace
