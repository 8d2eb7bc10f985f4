Namespace QuariRex
''' <summary>
''' Quantity formulas of building element components (RaErittely.Kaava): the building element's
''' measures (RakenneMitta rows, code and value) are the formula's variables, X is the element's
''' quantity in the location being solved.
''' </summary>
Public Class clsBFormula

    ''' <summary>Sets every measure of the building element as a variable of the formula.</summary>
    Public Shared Sub RakennemittaAsetaMuuttujat(ByVal viSession As ciSession, ByVal voDBPort As SBWebDBPort, ByVal vRakenneID As Object, ByVal voExpr As SBExpression)
        Dim loDS As New DataSet
        Using loCommand As New SqlClient.SqlCommand("SELECT Tunnus, Arvo FROM RakenneMitta WHERE Rakenne_ID = @Rakenne_ID", voDBPort.Connection, voDBPort.Transaction)
            loCommand.Parameters.AddWithValue("@Rakenne_ID", SBWebYle.YLEFormatN(vRakenneID))
            Using loAdapter As New SqlClient.SqlDataAdapter(loCommand)
                Try
                    loAdapter.Fill(loDS, "RakenneMitta")
                Catch ex As SqlClient.SqlException
                    Return
                End Try
            End Using
        End Using
        For Each loRow As DataRow In loDS.Tables("RakenneMitta").Rows
            KaavaAsetaMuuttuja(voExpr, SBWebYle.YLEFormatS(loRow("Tunnus")), SBWebYle.YLEFormatN(loRow("Arvo"), enuBDataType.pnuDouble))
        Next
    End Sub

    Public Shared Sub KaavaAsetaMuuttuja(ByVal voExpr As SBExpression, ByVal vName As String, ByVal vValue As Object)
        voExpr.Variable(vName).Value = vValue
    End Sub

    ''' <summary>The formula's value; an empty formula is 0.</summary>
    Public Shared Function KaavaRatkaise(ByVal voExpr As SBExpression, ByVal vKaava As String) As Double
        If Len(Trim(vKaava)) = 0 Then Return 0
        Return voExpr.Evaluate(vKaava)
    End Function

End Class
End Namespace
