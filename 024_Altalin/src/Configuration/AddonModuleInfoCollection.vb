' Read-only, typed collection of AddonModuleInfo objects, filled by AddonCollection and
' ExtensionCollection. The constructor skips Nothing and every other type, so the indexer's cast
' cannot fail. An out-of-range index throws from the underlying ArrayList.
Imports System.Collections

Namespace Configuration

Public Class AddonModuleInfoCollection
    Inherits System.Collections.ReadOnlyCollectionBase

    Friend Sub New(ByVal SourceList As IList)
        If Not SourceList Is Nothing Then
            For Each o As Object In SourceList
                If TypeOf o Is AddonModuleInfo Then
                    Me.InnerList.Add(o)
                End If
            Next
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As AddonModuleInfo
        Get
            Return CType(Me.InnerList.Item(Index), AddonModuleInfo)
        End Get
    End Property

    Public Function IndexOf(ByVal Value As AddonModuleInfo) As Integer
        Return Me.InnerList.IndexOf(Value)
    End Function

    Public Function Contains(ByVal Value As AddonModuleInfo) As Boolean
        Return Me.InnerList.Contains(Value)
    End Function
End Class
End Namespace
