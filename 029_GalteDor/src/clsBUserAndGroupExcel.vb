' Builds a users-and-groups report as an Excel file with the Infragistics Excel library. Row 0 is
' a header with ten fixed columns: WIN group, id, name, email, type and five flag columns. After
' them comes one column per name in voGroups, then a final "has own project rights" column. Each
' user gets a row from row 1, with set flags shown as "x", group rights as localized text and own
' project rights as "*". Thin borders are then drawn and the workbook is saved; any exception is
' returned in the result instead of being thrown.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Web

Imports Infragistics.Documents.Excel


Public Class clsBUserAndGroupExcel

    ''' <summary>
    ''' Fixed column positions in the sheet. The last member is both the number of fixed columns and
    ''' the index of the first group column.
    ''' </summary>
    Private Enum pniColIndex
        VMY_WINGROUP = 0
        VMY_USERID_COLUMNINDEX = 1
        VMY_USERNAME_COLUMNINDEX = 2
        VMY_EMAIL_COLUMNINDEX = 3
        VMY_TYPE_COLUMNINDEX = 4
        VMY_TCMSYSTEMADMIN_COLUMNINDEX = 5
        VMY_ITEMTEMPLATELISTADMIN_COLUMNINDEX = 6
        VMY_RESTRICTEDUSER_COLUMNINDEX = 7
        VMY_TCMPRODUCTION_COLUMNINDEX = 8
        VMY_TCMBROWSER_COLUMNINDEX = 9
        ''' <summary>
        ''' Group i from voGroups goes to column 10 + i.
        ''' </summary>
        VMY_DEFAULTHEARDER_COLCOUNT = 10
    End Enum

    ''' <summary>
    ''' Column widths are in 256ths of a character width, so 5120 is 20 characters wide, as the
    ''' trailing notes show.
    ''' </summary>
    Private Const VMY_TEXT_COLUMN_WIDTH As Integer = 5120   '20*256
    Private Const VMY_NUMBER_COLUMN_WIDTH As Integer = 2560 '10*256
    Private Const VMY_COLUMN_WIDTH As Integer = 1024   '4*256
    ''' <summary>
    ''' A tall header row leaves room for the labels that are rotated by 90 degrees.
    ''' </summary>
    Private Const VMY_HEADERROW_HEIGHT As Integer = 4096  '16*256
    Private Const VMY_GROUPHEADER_WIDTH As Integer = 1024 '4*256
    ''' <summary>
    ''' Marker written into a flag cell when the flag is set; a cleared flag leaves the cell empty.
    ''' </summary>
    Private Const VMY_VALUE_CHECKTRUE As String = "x"

    ''' <summary>
    ''' Index of the header row that both the fixed and the group labels are written to.
    ''' </summary>
    Private Const VMY_DEFAULTHEADER_COLROW As Integer = 0

    ''' <summary>
    ''' Separate fills for fixed and group headers, so the two kinds of column stand apart in the
    ''' sheet.
    ''' </summary>
    Private prDefaultHeaderColor As Color = Color.FromArgb(255, 255, 204)
    Private prDynamicHeaderColor As Color = Color.FromArgb(204, 255, 255)

    ''' <summary>
    ''' Sets the width and alignment of the ten fixed columns, then writes their bold, filled labels
    ''' into the header row from the localized resources. Text columns are wide and left-aligned;
    ''' the five flag columns are narrow and centered with their labels rotated by 90 degrees.
    ''' </summary>
    Private Sub SetDefaultColumns(ByRef vSheet As Worksheet)

        vSheet.Columns(CInt(pniColIndex.VMY_WINGROUP)).Width = VMY_TEXT_COLUMN_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_USERID_COLUMNINDEX)).Width = VMY_TEXT_COLUMN_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_USERID_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Left
        vSheet.Columns(CInt(pniColIndex.VMY_USERNAME_COLUMNINDEX)).Width = VMY_TEXT_COLUMN_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_USERNAME_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Left
        vSheet.Columns(CInt(pniColIndex.VMY_EMAIL_COLUMNINDEX)).Width = VMY_TEXT_COLUMN_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_EMAIL_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Left
        vSheet.Columns(CInt(pniColIndex.VMY_TYPE_COLUMNINDEX)).Width = VMY_TEXT_COLUMN_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_TYPE_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Left

        ' Flag columns are narrow and centered so the single-character marker sits in the middle.
        vSheet.Columns(CInt(pniColIndex.VMY_ITEMTEMPLATELISTADMIN_COLUMNINDEX)).Width = VMY_GROUPHEADER_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_ITEMTEMPLATELISTADMIN_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Center
        vSheet.Columns(CInt(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX)).Width = VMY_GROUPHEADER_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Center
        vSheet.Columns(CInt(pniColIndex.VMY_RESTRICTEDUSER_COLUMNINDEX)).Width = VMY_GROUPHEADER_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_RESTRICTEDUSER_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Center
        vSheet.Columns(CInt(pniColIndex.VMY_TCMPRODUCTION_COLUMNINDEX)).Width = VMY_GROUPHEADER_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_TCMPRODUCTION_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Center
        vSheet.Columns(CInt(pniColIndex.VMY_TCMBROWSER_COLUMNINDEX)).Width = VMY_GROUPHEADER_WIDTH
        vSheet.Columns(CInt(pniColIndex.VMY_TCMBROWSER_COLUMNINDEX)).CellFormat.Alignment = HorizontalCellAlignment.Center

        With vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_WINGROUP))
            .Value = GalteDor.Resources.Resource.VIE00387    ''  "WIN group"
            .CellFormat.Font.Bold = ExcelDefaultableBoolean.True
            .CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
        End With
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_USERID_COLUMNINDEX)).Value = GalteDor.Resources.Resource.VIE00362 ''"UserId"
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_USERID_COLUMNINDEX)).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_USERID_COLUMNINDEX)).CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_USERNAME_COLUMNINDEX)).Value = GalteDor.Resources.Resource.VIE00363 ''"User Name"
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_USERNAME_COLUMNINDEX)).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_USERNAME_COLUMNINDEX)).CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_EMAIL_COLUMNINDEX)).Value = GalteDor.Resources.Resource.VIE00364 ''"Email"
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_EMAIL_COLUMNINDEX)).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_EMAIL_COLUMNINDEX)).CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TYPE_COLUMNINDEX)).Value = GalteDor.Resources.Resource.VIE00365 ''"Type"
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TYPE_COLUMNINDEX)).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TYPE_COLUMNINDEX)).CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
        ' Rotation lets the long flag labels fit the narrow flag columns.
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX)).CellFormat.Rotation = 90
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX)).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX)).CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
        vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX)).Value = GalteDor.Resources.Resource.VIE00366
        With vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_ITEMTEMPLATELISTADMIN_COLUMNINDEX))
            .CellFormat.Rotation = 90
            .CellFormat.Font.Bold = ExcelDefaultableBoolean.True
            .CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
            .Value = GalteDor.Resources.Resource.VIE00367 ''"TC Item Template Admin"
        End With
        With vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_RESTRICTEDUSER_COLUMNINDEX))
            .CellFormat.Rotation = 90
            .CellFormat.Font.Bold = ExcelDefaultableBoolean.True
            .CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
            .Value = GalteDor.Resources.Resource.VIE00403 ''"TC Restricted User"
        End With
        With vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TCMPRODUCTION_COLUMNINDEX))
            .CellFormat.Rotation = 90
            .CellFormat.Font.Bold = ExcelDefaultableBoolean.True
            .CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
            .Value = GalteDor.Resources.Resource.VIE00404 ''"TCM Production"
        End With
        With vSheet.Rows(VMY_DEFAULTHEADER_COLROW).Cells(CInt(pniColIndex.VMY_TCMBROWSER_COLUMNINDEX))
            .CellFormat.Rotation = 90
            .CellFormat.Font.Bold = ExcelDefaultableBoolean.True
            .CellFormat.Fill = ReturnCellFillPatternSolid(prDefaultHeaderColor)
            .Value = GalteDor.Resources.Resource.VIE00405 ''"TCM Browser"
        End With

    End Sub

    ''' <summary>
    ''' Solid fill built from the given color; no pattern color is passed.
    ''' </summary>
    Private Function ReturnCellFillPatternSolid(vBackGroundColor As Color) As CellFillPattern
        Return New CellFillPattern(New WorkbookColorInfo(vBackGroundColor), Nothing, FillPatternStyle.Solid)
    End Function


    ''' <summary>
    ''' Writes voUsers and voGroups to vFileName. voGroups fixes the order of the group columns, so
    ''' it must contain every group named in any user's Groups.
    ''' </summary>
    Public Function GenerateUserReport(vFileName As String, voUsers As List(Of TcmUser), _
                                           voGroups As List(Of String)) As talnotec.Common.Bus.SBFunctionErrorResult

        ' Carries any error out to the caller; check it, because failures are not thrown.
        Dim oReturnValue As New talnotec.Common.Bus.SBFunctionErrorResult()

        Dim workbook As New Workbook()
        Dim sheet As Worksheet

        Try

            sheet = workbook.Worksheets.Add(GalteDor.Resources.Resource.VIE00361) ''"TCM Users")
            '/ Start With Current Row Set To 0,
            Dim currentRow As Integer = 0
            'Current Group Col is group column index plus default header col count
            Dim currentGroupColumn As Integer = 0

            Dim cIndex As Integer 'sheet columnindex 
            Dim rIndex As Integer 'sheet rowindex

            ' The header row height is set first, before SetDefaultColumns writes the labels into
            ' that row.
            sheet.Rows(currentRow).Height = VMY_HEADERROW_HEIGHT
            '1) Set Default Column
            SetDefaultColumns(sheet)

            '2) Set Dynamic Columns
            For Each csGroup As String In voGroups
                'Set Columns to the last position
                sheet.Columns(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).Width = VMY_GROUPHEADER_WIDTH
                ' Each group gets a narrow, centered column after the fixed ones, and
                ' currentGroupColumn counts up. With groups {"A","B"}, "A" goes to column 10 and
                ' "B" to column 11.
                sheet.Columns(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).CellFormat.Alignment = HorizontalCellAlignment.Center
                sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
                sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).CellFormat.Rotation = 90
                sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).CellFormat.Fill = ReturnCellFillPatternSolid(prDynamicHeaderColor)
                sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).Value = csGroup
                currentGroupColumn += 1
            Next

            'Set Lastgroup Header
            cIndex = CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn
            ' cIndex is 10 plus the number of groups; with two groups it is 12, the column right
            ' after the last group. It is reused below for each user's "*" marker.
            sheet.Columns(cIndex).Width = VMY_GROUPHEADER_WIDTH
            sheet.Columns(cIndex).CellFormat.Alignment = HorizontalCellAlignment.Center
            sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
            sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).CellFormat.Rotation = 90
            sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).CellFormat.Fill = ReturnCellFillPatternSolid(prDynamicHeaderColor)
            sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).Value = GalteDor.Resources.Resource.VIE00377 ''"Has own project rights"

            ' User rows start right below the header row.
            currentRow = 1
            For Each cZenbetixUser As TcmUser In voUsers
                '3* User Info Columns
                sheet.Rows(currentRow).Cells(pniColIndex.VMY_USERNAME_COLUMNINDEX).Value = cZenbetixUser.Name
                sheet.Rows(currentRow).Cells(pniColIndex.VMY_USERID_COLUMNINDEX).Value = cZenbetixUser.UserID
                sheet.Rows(currentRow).Cells(pniColIndex.VMY_TYPE_COLUMNINDEX).Value = cZenbetixUser.Type

                ' Flags are written only when set, so cleared flags stay as empty cells.
                If cZenbetixUser.ItemTemplateListAdmin Then sheet.Rows(currentRow).Cells(pniColIndex.VMY_ITEMTEMPLATELISTADMIN_COLUMNINDEX).Value = VMY_VALUE_CHECKTRUE
                If cZenbetixUser.TCMSystemAdministrator Then sheet.Rows(currentRow).Cells(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX).Value = VMY_VALUE_CHECKTRUE
                If cZenbetixUser.RestrictedUser Then sheet.Rows(currentRow).Cells(pniColIndex.VMY_RESTRICTEDUSER_COLUMNINDEX).Value = VMY_VALUE_CHECKTRUE
                If cZenbetixUser.HasOwnProjectRights Then sheet.Rows(currentRow).Cells(cIndex).Value = "*"

                ' Literal columns 8 and 9 are the production and browser flag columns from the
                ' enum.
                If cZenbetixUser.TCMProduction Then sheet.Rows(currentRow).Cells(8).Value = VMY_VALUE_CHECKTRUE
                If cZenbetixUser.TCMBrowser Then sheet.Rows(currentRow).Cells(9).Value = VMY_VALUE_CHECKTRUE

                'Set WinGroup Information from User
                AddUserInfoToRow(cZenbetixUser.WinGroup, cZenbetixUser, sheet, currentRow, cIndex)

                'Add Groups
                For Each cuGroup As UserGroupRight In cZenbetixUser.Groups
                    ' The group's position in voGroups gives its column, 10 + index, matching the
                    ' header loop above.
                    currentGroupColumn = voGroups.IndexOf(cuGroup.Group)

                    ' Only the consultant, modifier and admin codes write text; any other rights
                    ' value leaves the cell blank.
                    Select Case cuGroup.Rights
                        Case Admin.clsBtyypit.enuGroupRights.GR_CONSULTANT
                            sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).Value = GalteDor.Resources.Resource.VIE00374 ''"Konsultti"
                        Case Admin.clsBtyypit.enuGroupRights.GR_MODIFIER
                            sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).Value = GalteDor.Resources.Resource.VIE00375 ''"Muutettavissa"
                        Case Admin.clsBtyypit.enuGroupRights.GR_ADMIN
                            sheet.Rows(currentRow).Cells(CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + currentGroupColumn).Value = GalteDor.Resources.Resource.VIE00376 ''"Admin"
                    End Select
                Next

                currentRow += 1
            Next
            'SET BORDER
            Dim iColIndex As Integer
            ' Rows 0 to voUsers.Count cover the header plus one row per user; with 3 users, rows 0
            ' to 3 are bordered.
            For rIndex = 0 To voUsers.Count
                ' Only column 0 gets a left border; right and bottom borders on every cell
                ' complete the grid.
                sheet.Rows(rIndex).Cells(0).CellFormat.LeftBorderStyle = CellBorderLineStyle.Thin
                ' Columns 0 to 10 + group count reach the "own project rights" column; with two
                ' groups, columns 0 to 12 are bordered.
                For iColIndex = 0 To CInt(pniColIndex.VMY_DEFAULTHEARDER_COLCOUNT) + voGroups.Count
                    sheet.Rows(rIndex).Cells(iColIndex).CellFormat.RightBorderStyle = CellBorderLineStyle.Thin
                    sheet.Rows(rIndex).Cells(iColIndex).CellFormat.BottomBorderStyle = CellBorderLineStyle.Thin
                Next
            Next
            ' Saving happens only after all cells and borders are set; any earlier exception skips
            ' it and lands in the Catch.
            workbook.Save(vFileName)

        Catch cEx As Exception
            ' The exception is stored in the result rather than rethrown.
            oReturnValue.SBErr.SetError(cEx)
        Finally
            workbook = Nothing
            sheet = Nothing
        End Try


        Return oReturnValue
    End Function
    ''' <summary>
    ''' Adds the WIN group and writes name, id, type and flags again with the values the caller's
    ''' loop already set. The restricted-user flag is written only by the caller.
    ''' </summary>
    Private Sub AddUserInfoToRow(vWinGroup As String, ByVal voUser As TcmUser, ByRef voWSheet As Worksheet, _
                                 ByVal vRowIndex As Integer, ByVal vHasOwnProjectRightsColIndex As Integer)
        voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_WINGROUP).Value = vWinGroup
        voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_USERNAME_COLUMNINDEX).Value = voUser.Name
        voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_USERID_COLUMNINDEX).Value = voUser.UserID
        voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_TYPE_COLUMNINDEX).Value = voUser.Type

        If voUser.ItemTemplateListAdmin Then voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_ITEMTEMPLATELISTADMIN_COLUMNINDEX).Value = VMY_VALUE_CHECKTRUE
        If voUser.TCMSystemAdministrator Then voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_TCMSYSTEMADMIN_COLUMNINDEX).Value = VMY_VALUE_CHECKTRUE

        If voUser.TCMProduction Then voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_TCMPRODUCTION_COLUMNINDEX).Value = VMY_VALUE_CHECKTRUE
        If voUser.TCMBrowser Then voWSheet.Rows(vRowIndex).Cells(pniColIndex.VMY_TCMBROWSER_COLUMNINDEX).Value = VMY_VALUE_CHECKTRUE

        ' vHasOwnProjectRightsColIndex is the caller's cIndex, the column after the last group.
        If voUser.HasOwnProjectRights Then voWSheet.Rows(vRowIndex).Cells(vHasOwnProjectRightsColIndex).Value = "*"
    End Sub

End Class
