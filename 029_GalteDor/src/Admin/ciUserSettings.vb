' Reads and writes per-user settings in the YleUserSettings table, where each row is keyed by
' section, key and user ID. HaeAsetuksetArvo selects the matching row and formats one of three
' value columns, chosen by the requested VariantType. It falls back to the caller's default when
' there is no row or no reader. AsetaAsetuksetArvo writes one value into the string, number and
' date columns at once, trying an UPDATE first and inserting a row when nothing was updated.
' ShowNTGroupMembers wraps both calls for the current database user under the All_Programs
' section.
Imports System.Data.SqlClient

Namespace Admin
	Public Class ciUserSettings
		Private proApp As SBWebApp
		Private prMyClassName As String = "ciUserSettings"

		''' <summary>
		''' Section name passed by ShowNTGroupMembers for both its reads and writes.
		''' </summary>
		Const VMY_ALLPROGRAMS As String = "All_Programs"

		Sub New(ByVal voApp As SBWebApp)
			proApp = voApp
		End Sub

		''' <summary>
		''' Always returns a String, whatever vType asks for. vDefault is converted to String only
		''' when no row can be read.
		''' </summary>
		Function HaeAsetuksetArvo(ByVal vUser As String, ByVal vSection As String, ByVal vKey As String, ByVal vDefault As Object, Optional ByVal vType As Object = Nothing) As String

			Dim vSQL As String
			Dim voRDR As SqlDataReader

			vSQL = "SELECT * FROM YleUserSettings WHERE "
			vSQL += "YleSection = " & SBWebYle.YLEFormatSQLS(vSection)
			vSQL += " AND YleKey = " & SBWebYle.YLEFormatSQLS(vKey)
			vSQL += " AND YleUserID = " & SBWebYle.YLEFormatSQLS(vUser)

			' The reader needs an open connection. The connection is closed at the end, after the
			' reader has been closed.
			proApp.DB.OpenConnection()
			voRDR = proApp.DB.FillDataReader(vSQL)

			If Not IsNothing(voRDR) Then
				If voRDR.Read() Then
					' With no type given, Variant is used, so the Select falls to Case Else and
					' reads StringValue. VariantType.Boolean, as passed by ShowNTGroupMembers,
					' also lands in Case Else.
					If IsNothing(vType) Then
						vType = VariantType.Variant
					End If
					' Integer, Long and Double read NumberValue with different YLEFormatN
					' arguments, Date reads DateValue, and every other type reads StringValue.
					Select Case vType

						Case VariantType.Integer
							HaeAsetuksetArvo = SBWebYle.YLEFormatN(voRDR("NumberValue"), 3, , 0)
						Case VariantType.Long
							HaeAsetuksetArvo = SBWebYle.YLEFormatN(voRDR("NumberValue"), 20, , 0)
						Case VariantType.Double
							HaeAsetuksetArvo = SBWebYle.YLEFormatN(voRDR("NumberValue"), 5, , 0)
						Case VariantType.Date
							HaeAsetuksetArvo = SBWebYle.YLEFormatD(voRDR("DateValue"))
						Case Else
							HaeAsetuksetArvo = SBWebYle.YLEFormatS(voRDR("StringValue"))
					End Select
				Else
					' No matching row, so the caller's default is returned; for ShowNTGroupMembers
					' that is False.
					HaeAsetuksetArvo = vDefault
				End If
				voRDR.Close()
			Else
				HaeAsetuksetArvo = vDefault
			End If

			voRDR = Nothing
			proApp.DB.CloseConnection()

		End Function

		Function AsetaAsetuksetArvo(ByVal vUser As String, ByVal vSection As String, ByVal vKey As String, ByVal vValue As Object) As Boolean

			Dim vFuncOK As Boolean = True
			Dim vSQL As String
			Dim vRecords As Long

			vSQL = "UPDATE YleUserSettings SET "
			vSQL += "StringValue = " & SBWebYle.YLEFormatSQLS(vValue)
			vSQL += ", NumberValue = " & SBWebYle.YLEFormatSQLN(vValue)
			vSQL += ", DateValue = " & SBWebYle.YLEFormatSQLD(vValue)
			vSQL += " WHERE YleSection = " & SBWebYle.YLEFormatSQLS(vSection)
			vSQL += " AND YleKey = " & SBWebYle.YLEFormatSQLS(vKey)
			vSQL += " AND YleUserID = " & SBWebYle.YLEFormatSQLS(vUser)

			' SQLExecute returning -1 is treated as failure; any other result is taken as the
			' number of rows updated.
			vRecords = proApp.DB.SQLExecute(vSQL)
			If vRecords <> -1 _
			 Then
				' Zero rows updated means this user has no row for the section and key yet. For
				' example, the first save of ShowNTGroupMembers inserts a row and later saves
				' update it. The INSERT has no column list, so the SELECT's column order must
				' match the table's.
				If vRecords <= 0 Then
					vSQL = "INSERT INTO YleUserSettings SELECT "
					vSQL += SBWebYle.YLEFormatSQLS(vSection) & " AS YleSection, "
					vSQL += SBWebYle.YLEFormatSQLS(vKey) & " AS YleKey, "
					vSQL += SBWebYle.YLEFormatSQLS(vUser) & " AS YleUserID, "
					vSQL += SBWebYle.YLEFormatSQLS(vValue) & " AS StringValue, "
					vSQL += SBWebYle.YLEFormatSQLN(vValue) & " AS NumberValue, "
					vSQL += SBWebYle.YLEFormatSQLD(vValue) & " AS DateValue "
					If proApp.DB.SQLExecute(vSQL) = -1 Then
						vFuncOK = False
					End If
				End If
			Else
				vFuncOK = False
			End If

			AsetaAsetuksetArvo = vFuncOK

		End Function

		Property ShowNTGroupMembers() As Boolean
			Get
				' The String returned by HaeAsetuksetArvo is converted to Boolean on assignment.
				ShowNTGroupMembers = HaeAsetuksetArvo(proApp.DB.User, VMY_ALLPROGRAMS, "ShowNTGroupMembers", False, VariantType.Boolean)
			End Get
			Set(ByVal Value As Boolean)
				Call AsetaAsetuksetArvo(proApp.DB.User, VMY_ALLPROGRAMS, "ShowNTGroupMembers", Value)
			End Set
		End Property

	End Class

End Namespace
