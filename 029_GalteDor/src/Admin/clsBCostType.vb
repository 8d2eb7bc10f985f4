' Data access for cost types stored in YleKustannusLaji: deleting by a WHERE fragment, inserting
' or updating through SQL built by a ciCostType, and reading rows into a SqlDataReader.
' DoesCostTypeExist and FillCostTypeCombo open the connection, reuse ReturnCostTypeDataReader,
' close the reader and then close the connection. ReturnCostTypeDataReader itself leaves the
' connection to its caller. Database-layer errors are copied into SBErr, so callers can read the
' error number and text after a False result.
Imports System.Text
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Web.UI

Namespace Admin

	Public Class clsBCostType
		''' <summary>
		''' Set only when an operation fails and never cleared, so it keeps the last error.
		''' </summary>
		Public SBErr As SBWebErr
		Private proApp As SBWebApp
		Private prMyClassName As String = "clsBCostType"
		Public Sub New()
			' Takes the application object from SBWebModule instead of from a constructor
			' argument.
			proApp = SBWebModule.GWebApp
			SBErr = New SBWebErr
		End Sub


		''' <summary>
		''' Returns True whenever SQLExecute does not report -1, including when no rows matched
		''' vWhere.
		''' </summary>
		Function DeleteCostType(ByVal vWhere As String) As Boolean

			Dim vSQL As String
			Dim vRecords As Long

			vSQL = "DELETE FROM YleKustannusLaji"
			vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere)
			vRecords = proApp.DB.SQLExecute(vSQL)
			If vRecords <> -1 Then
				DeleteCostType = True
			Else
				DeleteCostType = False
				SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
			End If

		End Function


		''' <summary>
		''' Only Insert and Update are handled. Any other operation returns False without touching
		''' the database or SBErr.
		''' </summary>
		Function UpdateCostType(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, ByVal viCostType As ciCostType) As Boolean

			Dim vSQL As New StringBuilder
			UpdateCostType = True

			Select Case vOperation

				Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
					vSQL.Append(viCostType.ReturnInsertSQL)
					' Gets the table and identity column names; -1 signals failure.
					If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleKustannuslaji", "ID") = -1 Then
						SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
						UpdateCostType = False
					End If
				Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
					vSQL.Append(viCostType.ReturnUpdateSQL)
					If proApp.DB.SQLExecute(vSQL.ToString) = -1 Then
						SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
						UpdateCostType = False
					End If
				Case Else
					UpdateCostType = False

			End Select

			vSQL = Nothing

		End Function


		''' <summary>
		''' The caller must open the connection and close the returned reader. A Nothing result is
		''' treated as failure by the callers here.
		''' </summary>
		Function ReturnCostTypeDataReader(ByVal vWhere As String, Optional ByVal vOrderby As String = "") As SqlDataReader

			Dim vSQL As String
			Dim vRDR As SqlDataReader

			vSQL = "SELECT * FROM YleKustannusLaji "
			vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere)
			vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderby, " ORDER BY ")
			vRDR = proApp.DB.FillDataReader(vSQL)

			ReturnCostTypeDataReader = vRDR

		End Function


		Function DoesCostTypeExist(ByVal vTunnus As String, ByVal vYleNimikkeisto_ID As String) As Boolean

			Dim vRDR As SqlDataReader
			Dim vSQLWhere As String

			DoesCostTypeExist = False

			proApp.DB.OpenConnection()

			' Both Tunnus and YleNImikkeisto_ID must match, so the same Tunnus under another
			' YleNImikkeisto_ID counts as absent.
			vSQLWhere = "Tunnus = " & SBWebYle.YLEFormatSQLS(vTunnus)
			vSQLWhere += " AND YleNImikkeisto_ID = " & SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID)

			vRDR = ReturnCostTypeDataReader(vSQLWhere)
			If Not IsNothing(vRDR) Then
				If vRDR.Read Then
					DoesCostTypeExist = True
				End If
				vRDR.Close()
			Else
				' A missing reader also yields False, so only SBErr tells a failure apart from no
				' match.
				SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
			End If

			proApp.DB.CloseConnection()

			vRDR = Nothing

		End Function


		Function FillCostTypeCombo(ByVal voCombo As DropDownList, ByVal vWhere As String) As Boolean

			Dim vRDR As SqlDataReader
			Dim vOrderBy As String = "Tunnus"

			FillCostTypeCombo = True

			proApp.DB.OpenConnection()

			vRDR = ReturnCostTypeDataReader(vWhere, vOrderBy)

			' Cleared before reading, so if no reader is returned the list is left empty and the
			' function returns False.
			voCombo.Items.Clear()

			If Not IsNothing(vRDR) Then
				Do While vRDR.Read = True
					' Rows arrive ordered by Tunnus, and Tunnus is passed both times.
					SBWEBUICombo.LisaaTietueComboon(voCombo, SBWebYle.YLEFormatS(vRDR("Tunnus")), SBWebYle.YLEFormatS(vRDR("Tunnus")))
				Loop
				vRDR.Close()
			Else
				FillCostTypeCombo = False
			End If

			proApp.DB.CloseConnection()


		End Function



	End Class

End Namespace
