' Reads two lookup tables, building types and project types, over a connection the caller
' supplies. It also answers whether a user holds a given kind of right to at least one project
' group. The lookups wrap table-adapter calls in SBFunctionResult and record SQL errors and
' general errors separately. The rights check reuses clsBYle.ReturnProjectGroupForUserDT and
' reduces its table to a Boolean.
Imports talnotec.db
Imports talnotec.Common.Bus
Public Class clsBOther
    Public Shared Function ReturnBuildingTypeDT(ByVal voConnection As SqlClient.SqlConnection, ByVal vShowOnlyTitles As Boolean) As SBFunctionResult(Of dsOther.YleRakennusTyyppiDataTable)
        Dim fr As New SBFunctionResult(Of dsOther.YleRakennusTyyppiDataTable)

        Try
            Using taType As New selranix.common.dsOtherTableAdapters.YleRakennusTyyppiTableAdapter
                taType.Connection = voConnection
                ' True selects the adapter's title-only query and False the full table; both fill
                ' the same typed table.
                If vShowOnlyTitles = True Then
                    fr.ReturnValue = taType.GetDataByOnlyTitles
                Else
                    fr.ReturnValue = taType.GetData
                End If
            End Using
        Catch sqlex As SqlClient.SqlException
            fr.SBErr.SetError(sqlex)
        Catch ex As Exception
            fr.SBErr.SetError(ex)
        End Try

        Return fr
    End Function

    Public Shared Function ReturnProjectTypeDT(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of dsOther.YleHankeTyyppiDataTable)
        Dim fr As New SBFunctionResult(Of dsOther.YleHankeTyyppiDataTable)

        Try
            Using ta As New dsOtherTableAdapters.YleHankeTyyppiTableAdapter
                ta.Connection = voConnection
                fr.ReturnValue = ta.GetData
            End Using
        Catch sqlex As SqlClient.SqlException
            fr.SBErr.SetError(sqlex)
        Catch ex As Exception
            fr.SBErr.SetError(ex)
        End Try

        Return fr
    End Function

    Public Shared Function HasUserAnyRightToProjectGroup(ByVal voConnection As SqlClient.SqlConnection, ByVal vIsUserGalteDor As Boolean, ByVal vUserNTGroups As String, ByVal vNeededRights As clsBTyypit.pnuProjectGroupRights) As SBFunctionResult(Of Boolean)
        Dim fr As New SBFunctionResult(Of Boolean)
        ' The full list of groups is fetched only to test whether it is empty.
        Dim fr2 As SBFunctionResult(Of DataTable) = clsBYle.ReturnProjectGroupForUserDT(voConnection, vIsUserGalteDor, vUserNTGroups, vNeededRights)

        ' HasError receives fr.SBErr. When the lookup fails, ReturnValue keeps the Boolean default
        ' False, so callers must check the error before trusting a False answer.
        If Not fr2.HasError(fr.SBErr) Then
            ' A Nothing table and an empty table both count as no right.
            If fr2.ReturnValue IsNot Nothing AndAlso fr2.ReturnValue.Rows.Count > 0 Then
                fr.ReturnValue = True
            Else
                fr.ReturnValue = False
            End If
        End If
        fr2 = Nothing
        Return fr
    End Function

End Class
