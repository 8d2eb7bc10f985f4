Imports System.Data

''' <summary>
''' Data set for the ID lists clsBSBXmlParameter sends to SQL as XML: SBGuidList rows with one
''' ID column, the same shape MakeStringIDListXmlString writes.
''' </summary>
Public Class dsSBXmlParameter
    Inherits DataSet

    Private ReadOnly _SBGuidList As SBGuidListDataTable

    Public ReadOnly Property SBGuidList As SBGuidListDataTable
        Get
            Return _SBGuidList
        End Get
    End Property

    Public Sub New()
        MyBase.New("dsSBXmlParameter")
        _SBGuidList = New SBGuidListDataTable
        Me.Tables.Add(_SBGuidList)
    End Sub

    Public Class SBGuidListDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("SBGuidList")
            Me.Columns.Add("ID", GetType(Guid))
        End Sub

        Public Function AddSBGuidListRow(ByVal ID As Guid) As DataRow
            Dim aRow As DataRow = Me.NewRow
            aRow("ID") = ID
            Me.Rows.Add(aRow)
            Return aRow
        End Function
    End Class

End Class
