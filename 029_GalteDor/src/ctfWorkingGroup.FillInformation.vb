Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports selranix.common

Partial Public Class ctfWorkingGroup

    ''' <summary>
    ''' Lists the letter rows of the selected schedule library with their capacity and the resource
    ''' titles of their working groups. With vFillCombo the library list is filled first (schedule
    ''' libraries only) and the library kept in the parameters is selected.
    ''' </summary>
    Private Function FillInformation(ByVal vFillCombo As Boolean) As SBFunctionErrorResult

        ' Errors are not thrown to the caller. Any exception inside the Try is stored in
        ' lResult.SBErr, and lResult is returned in every case, so callers must check it.
        Dim lResult As New SBFunctionErrorResult

        Try
            ' The entity context gets its connection string from the application's database
            ' connection string and is disposed at the end of the Using block.
            Using lEntity As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                If vFillCombo Then
                    ' The list is rebuilt from scratch. Its first entry is a blank one with value
                    ' "-1", so index 0 always means that no library is picked.
                    ddlLibrary.Items.Clear()
                    Admin.SBWEBUICombo.LisaaTietueComboon(ddlLibrary, "", "-1", -1)

                    Dim lScheduleType As Short = Admin.clsBtyypit.LetterLibraryType.Scheduling
                    ' Only libraries whose NimikkeistoTyyppi equals the scheduling type are
                    ' listed. They are ordered by YleNimikkeisto_ID, then Oletus, then Selite.
                    Dim lLibraries = From yl In lEntity.YleLitteranimikkeisto
                                     Where yl.NimikkeistoTyyppi = lScheduleType
                                     Order By yl.YleNimikkeisto_ID, yl.Oletus, yl.Selite

                    For Each rivi In lLibraries
                        ' Each entry's text is "YleNimikkeisto_ID > Selite" and its value is the
                        ' row ID. For example, a library with YleNimikkeisto_ID 12 and Selite
                        ' "Frame" shows as "12 > Frame".
                        Admin.SBWEBUICombo.LisaaTietueComboon(ddlLibrary, String.Format("{0} > {1}", rivi.YleNimikkeisto_ID, rivi.Selite), SBFormat.BusToUi_Int(rivi.ID), -1)
                    Next

                    Dim lLibraryIndex As Integer = 0
                    If priParams.SelectedProductionLibraryID.HasValue Then
                        ' A negative search result, such as an ID that is no longer in the list,
                        ' becomes 0 through Math.Max. That selects the blank entry.
                        lLibraryIndex = Math.Max(0, Admin.SBWEBUICombo.EtsiComboValue(ddlLibrary, SBFormat.BusToUi_Int(priParams.SelectedProductionLibraryID.Value)))
                    End If
                    ddlLibrary.SelectedIndex = lLibraryIndex
                End If

                ' When this has no value, dgMain is neither given a new source nor bound, so it
                ' keeps whatever it showed before.
                Dim lLibraryID As Integer? = ReturnSelectedLibraryID()

                If lLibraryID.HasValue Then

                    Dim lID As Integer = lLibraryID.Value
                    ' ToList materialises the rows now, so the loop below can search them and fill
                    ' their WorkingGroupResourceTitles before the grid is bound.
                    Dim lRows As List(Of GridDataItem) = (From l In lEntity.YleLitterarivi
                                                          Where l.YleLitteranimikkeisto_ID = lID
                                                          Order By l.Tunnus, l.Selite
                                                          Select New GridDataItem With {.ID = l.ID, .Tunnus = l.Tunnus, .Selite = l.Selite,
                                                                                        .Yksikko = l.Yksikko, .Kapasiteetti = l.Kapasiteetti}).ToList

                    ' The resource titles of each row's working groups.
                    Using lConnection As New SqlConnection(proApp.DB.ConnectionString)
                        lConnection.Open()
                        ' The join to YleLitterarivi keeps only the working groups of rows in this
                        ' library. The query gives one result row per working group, so a letter
                        ' row with three working groups receives three codes.
                        Using lCommand As New SqlCommand("SELECT W.YleLitteraRivi_ID, R.Code FROM YleWorkingGroup W " &
                                                         "INNER JOIN YleResourceTitle R ON R.YleResourceTitle_ID = W.YleResourceTitle_ID " &
                                                         "INNER JOIN YleLitterarivi L ON L.ID = W.YleLitteraRivi_ID " &
                                                         "WHERE L.YleLitteranimikkeisto_ID = @YleLitteranimikkeisto_ID", lConnection)
                            lCommand.Parameters.AddWithValue("@YleLitteranimikkeisto_ID", lID)
                            Using lReader As SqlDataReader = lCommand.ExecuteReader
                                While lReader.Read
                                    Dim lRowID As Integer = SBFormat.RecoToBus_Int(lReader.Item("YleLitteraRivi_ID"))
                                    ' This is a linear search for each reader row. A working group
                                    ' whose row was not loaded above is skipped.
                                    Dim lItem As GridDataItem = lRows.Find(Function(r) r.ID = lRowID)
                                    ' The query has no ORDER BY, so the codes are added in
                                    ' whatever order the server returns them.
                                    If lItem IsNot Nothing Then lItem.WorkingGroupResourceTitles.Add(SBFormat.RecoToBus_S(lReader.Item("Code")))
                                End While
                            End Using
                        End Using
                    End Using

                    ' The grid is bound only after every row's resource titles have been added.
                    dgMain.DataSource = lRows
                    dgMain.DataBind()

                End If

            End Using

        Catch ex As Exception
            ' If an exception is raised before binding, for example by the connection or a query,
            ' the grid is left unbound.
            lResult.SBErr.SetError(ex)
        End Try

        Return lResult

    End Function

End Class
