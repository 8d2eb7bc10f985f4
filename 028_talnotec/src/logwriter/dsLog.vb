Namespace logwriter

''' <summary>
''' Data set of SBLogWriterToDataset: one Log table with a text and a value column per row.
''' </summary>
Public Class dsLog
    Inherits DataSet

    ''' <summary>
    ''' The table is created once in the constructor and added to Tables, so the property and the
    ''' data set's own XML and table operations all work on the same instance.
    ''' </summary>
    Private ReadOnly _Log As LogDataTable

    Public ReadOnly Property Log As LogDataTable
        Get
            Return _Log
        End Get
    End Property

    Public Sub New()
        MyBase.New("dsLog")
        _Log = New LogDataTable
        Me.Tables.Add(_Log)
    End Sub

    Public Class LogDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Log")
            Me.Columns.Add("Text", GetType(String))
            ' Both columns are strings, so any value must be turned into text before AddLogRow is
            ' called.
            Me.Columns.Add("Value", GetType(String))
        End Sub

        Public Function AddLogRow(ByVal Text As String, ByVal Value As String) As DataRow
            Dim aRow As DataRow = Me.NewRow
            aRow("Text") = Text
            ' A Value of Nothing is stored as DBNull.Value, so IsNull("Value") reports it as
            ' missing. Text is stored as given.
            aRow("Value") = If(Value, CObj(DBNull.Value))
            Me.Rows.Add(aRow)
            Return aRow
        End Function
    End Class

End Class

End Namespace
