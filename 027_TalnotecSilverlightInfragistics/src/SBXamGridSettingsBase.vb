' Saves and restores a XamGrid's column order and column widths as serialized streams keyed by
' column Key. Each settings class puts a Key-to-value dictionary in a DataContract wrapper and
' passes it to the inherited serialize helper in GetSettingsStream. ApplySettings reads the same
' wrapper back and changes the matching columns of the grid given to the constructor. Saved keys
' with no matching column are skipped.
Imports Infragistics.Controls.Grids
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.Linq
Imports System.IO

Public Class SBXamGridSettingsColumnOrdering
	Inherits SBXamGridSettingsBase

	Public Sub New(ByVal xamGrid As XamGrid)
		MyBase.New(xamGrid)
	End Sub

	Public Overrides Sub ApplySettings(ByVal stream As Stream)
		Dim colPos As ColumnPositionsWrapper = DeSerializeStreamToObject(Of ColumnPositionsWrapper)(stream)
		Dim dictionary As Dictionary(Of String, Integer) = colPos.Positions


		For Each temp As KeyValuePair(Of String, Integer) In dictionary
			Dim key As String = temp.Key
			' Matching is by Key, and when several columns share a key the first one is used,
			' which fits GetColumnPositions storing only the first index of a key.
			Dim col As ColumnBase = (From gridCol As ColumnBase In XamGrid.Columns Where gridCol.Key = key Select gridCol).FirstOrDefault()

			If col IsNot Nothing Then
				Dim oldIndex As Integer = XamGrid.Columns.IndexOf(col)
                   XamGrid.Columns.Remove(col)

                   ' The saved index is applied after the column has been taken out. For example,
                   ' a column at 1 saved at 4 takes the else branch and is inserted at 3, while a
                   ' column at 5 saved at 2 is inserted at 2.
                   If oldIndex >= temp.Value Then
                       XamGrid.Columns.Insert(temp.Value, col)
                   Else
                       Dim newIndex As Integer = temp.Value - 1
                       ' The column goes to the end when the adjusted index lies past the count of
                       ' the shortened collection.
                       If newIndex > XamGrid.Columns.Count Then
                           XamGrid.Columns.Add(col)
                       Else
                           XamGrid.Columns.Insert(temp.Value - 1, col)
                       End If
                   End If

			End If
		Next
	End Sub

	Public Overrides Function GetSettingsStream() As Stream
		Dim wrapper As New ColumnPositionsWrapper()
		wrapper.Positions = GetColumnPositions()

		Return SerializeObjectToStream(Of ColumnPositionsWrapper)(wrapper)
	End Function


	Private Function GetColumnPositions() As Dictionary(Of String, Integer)
		Dim dictionary As New Dictionary(Of String, Integer)(XamGrid.Columns.Count)

		For i As Integer = 0 To XamGrid.Columns.Count - 1
			Dim key As String = XamGrid.Columns(i).Key

			' A duplicate key keeps the index of its first column, because the dictionary cannot
			' hold the same key twice.
			If Not dictionary.ContainsKey(key) Then
				dictionary.Add(key, i)
			End If
		Next

		Return dictionary
	End Function

	<DataContract> _
	Public NotInheritable Class ColumnPositionsWrapper
		<DataMember> _
		Public Property Positions() As Dictionary(Of String, Integer)
	End Class

End Class

Public Class SBXamGridSettingsColumnWidth
	Inherits SBXamGridSettingsBase

	Public Sub New(ByVal xamGrid As XamGrid)
		MyBase.New(xamGrid)
	End Sub

	Public Overrides Function GetSettingsStream() As Stream
		Dim wrapper As New ColumnWidthsWrapper()
		wrapper.Widths = GetColumnWidths()

		Return SerializeObjectToStream(Of ColumnWidthsWrapper)(wrapper)
	End Function


	Public Overrides Sub ApplySettings(ByVal stream As Stream)
		Dim colWidths As ColumnWidthsWrapper = DeSerializeStreamToObject(Of ColumnWidthsWrapper)(stream)
		For Each temp As KeyValuePair(Of String, Double) In colWidths.Widths
			Dim col As Column = TryCast(XamGrid.Columns(temp.Key), Column)
			If col IsNot Nothing Then
				' False makes the restored width a fixed value rather than a star share.
				col.Width = New ColumnWidth(temp.Value, False)
			End If
		Next
	End Sub

	Private Function GetColumnWidths() As Dictionary(Of String, Double)
		Dim dictionary As New Dictionary(Of String, Double)(XamGrid.Columns.Count)

		For Each temp As Column In XamGrid.Columns
			Dim key As String = temp.Key

			If Not dictionary.ContainsKey(key) Then
				' ActualWidth is the rendered width, so auto-sized or star-sized columns are saved
				' at the size they have now.
				dictionary.Add(key, temp.ActualWidth)
			End If
		Next

		Return dictionary
	End Function


	<DataContract> _
	Public NotInheritable Class ColumnWidthsWrapper
		<DataMember> _
		Public Property Widths() As Dictionary(Of String, Double)
	End Class
End Class

Public MustInherit Class SBXamGridSettingsBase
	Inherits SBSettingsBase

	Protected Sub New(ByVal xamGrid As XamGrid)
		Me.XamGrid = xamGrid
	End Sub
	Public Property XamGrid() As XamGrid
		Get
			Return m_XamGrid
		End Get
		Private Set(ByVal value As XamGrid)
			m_XamGrid = value
		End Set
	End Property
	Private m_XamGrid As XamGrid
End Class
