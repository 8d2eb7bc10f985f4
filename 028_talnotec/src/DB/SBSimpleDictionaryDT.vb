' Supplies an empty DataTable with one value column and one text column, whose names are exposed
' as properties for filling or binding.
Imports talnotec.Common.Bus

Namespace DB
  Public Class SBSimpleDictionaryDT

    Public Shared Function GetSimpleDictionaryDT() As DataTable
      Dim loDT As New DataTable
      ' Columns added by name only get the default String type.
      loDT.Columns.Add(SBSimpleDictionaryDT.SimpleDictionaryDataValueColumnName)
      loDT.Columns.Add(SBSimpleDictionaryDT.SimpleDictionaryDataTextColumnName)
      Return loDT
    End Function

    Public Shared ReadOnly Property SimpleDictionaryDataValueColumnName() As String
      Get
        Return "DataValue"
      End Get
    End Property

    Public Shared ReadOnly Property SimpleDictionaryDataTextColumnName() As String
      Get
        Return "DataText"
      End Get
    End Property

  End Class

End Namespace
