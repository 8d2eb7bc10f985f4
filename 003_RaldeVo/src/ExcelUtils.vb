' Wraps Aspose.Cells in shared helpers that build a workbook, add and name sheets, write and read
' typed cell values, and adjust styles, borders, widths and grouping. A workbook comes from
' CreateWorkbook, which applies the license and loads the shared colors into its palette. Sheets
' then come from AddWorksheet or RenameAddWorksheet, whose names pass through
' GetValidWorksheetName. Most cell helpers take a zero-based column index and a one-based row
' number, turn them into an A1 address through GetCharacterForColumnInteger, and do nothing when
' the column index is above 265. Styled writers put the value first, apply font, fill, alignment
' and lock flag through SetCellStyle, lay a number format over that style, and protect the sheet
' the first time a locked cell is written.
Imports System.Drawing
Imports Aspose.Cells

Public Class ExcelUtils

    ''' <summary>
    ''' RGB colors shared by the helpers; SetCellHyperlink uses the medium blue for link text. These
    ''' are Public Shared fields, not constants, so they can be reassigned, and a workbook's palette
    ''' takes whatever values they hold when CreateWorkbook runs.
    ''' </summary>
    Public Shared COLOR_GRAY_LIGHT As Color = Color.FromArgb(250, 250, 240)
    Public Shared COLOR_GRAY_MEDIUM As Color = Color.FromArgb(236, 233, 216)
    Public Shared COLOR_GRAY_DARK As Color = Color.FromArgb(147, 149, 150)
    Public Shared COLOR_BLACK As Color = Color.FromArgb(0, 0, 0)
    Public Shared COLOR_WHITE As Color = Color.FromArgb(255, 255, 255)
    Public Shared COLOR_RED As Color = Color.FromArgb(210, 0, 0)
    Public Shared COLOR_BLUE_LIGHT As Color = Color.FromArgb(230, 234, 235)
    Public Shared COLOR_BLUE_MEDIUM As Color = Color.FromArgb(88, 144, 177)
    Public Shared COLOR_BLUE_DARK As Color = Color.FromArgb(72, 61, 139)
    Public Shared COLOR_GREEN_LIGHT As Color = Color.FromArgb(226, 247, 224)
    Public Shared COLOR_GREEN_MEDIUM As Color = Color.FromArgb(53, 168, 51)
    Public Shared COLOR_YELLOW As Color = Color.FromArgb(255, 255, 0)
    Public Shared COLOR_ORANGE As Color = Color.FromArgb(255, 128, 64)

    ''' <summary>
    ''' Lower bound that AutoFitColumnWidth applies to its computed width, in the units
    ''' Cells.SetColumnWidth takes; a column with no measurable values ends up this wide.
    ''' </summary>
    Private Shared MIN_COL_WIDTH As Double = 2


#Region "Workbook"

    ''' <summary>
    ''' Builds a workbook of the requested file format, applies the license read from the named
    ''' license file, and loads the shared colors into its palette. The parameterless overload below
    ''' does the same with the library's default format.
    ''' </summary>
    Public Shared Function CreateWorkbook(vFileFormatType As FileFormatType) As Workbook
        Dim oWorkbook As New Workbook(vFileFormatType)
        Dim lic As New License
        lic.SetLicense("Aspose.Cells.lic")
        AddDefaultColorsToPalette(oWorkbook)
        Return oWorkbook
    End Function


    Public Shared Function CreateWorkbook() As Workbook
        Dim oWorkbook As New Workbook()
        Dim lic As New License
        lic.SetLicense("Aspose.Cells.lic")
        AddDefaultColorsToPalette(oWorkbook)
        Return oWorkbook
    End Function

    ''' <summary>
    ''' Overwrites palette entries 17 through 28 with twelve of the shared colors, one slot each in
    ''' the order they are declared, replacing whatever colors those slots held.
    ''' </summary>
    Private Shared Sub AddDefaultColorsToPalette(ByRef ExcelWorkbook As Workbook)
        'add colors to palette
        ExcelWorkbook.ChangePalette(COLOR_GRAY_LIGHT, 17)
        ExcelWorkbook.ChangePalette(COLOR_GRAY_MEDIUM, 18)
        ExcelWorkbook.ChangePalette(COLOR_GRAY_DARK, 19)
        ExcelWorkbook.ChangePalette(COLOR_BLACK, 20)
        ExcelWorkbook.ChangePalette(COLOR_WHITE, 21)
        ExcelWorkbook.ChangePalette(COLOR_RED, 22)
        ExcelWorkbook.ChangePalette(COLOR_BLUE_LIGHT, 23)
        ExcelWorkbook.ChangePalette(COLOR_BLUE_MEDIUM, 24)
        ExcelWorkbook.ChangePalette(COLOR_BLUE_DARK, 25)
        ExcelWorkbook.ChangePalette(COLOR_GREEN_LIGHT, 26)
        ExcelWorkbook.ChangePalette(COLOR_GREEN_MEDIUM, 27)
        ExcelWorkbook.ChangePalette(COLOR_YELLOW, 28)
    End Sub

    ''' <summary>
    ''' Scans sheets in order and stops at the first whose name equals Name under VB string
    ''' comparison; a workbook with no sheets returns False.
    ''' </summary>
    Public Shared Function WorksheetExists(Workbook As Workbook, Name As String) As Boolean
        For i As Integer = 0 To Workbook.Worksheets.Count - 1
            If Workbook.Worksheets.Item(i).Name = Name Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Only the upper bound is tested: with three sheets, indexes up to 2 return True and 3 returns
    ''' False.
    ''' </summary>
    Public Shared Function WorksheetExists(Workbook As Workbook, Index As Integer) As Boolean
        If Workbook.Worksheets.Count - 1 >= Index Then Return True
        Return False
    End Function

    ''' <summary>
    ''' If a sheet with the valid form of this name exists, it is returned unchanged and no sheet is
    ''' added.
    ''' </summary>
    Public Shared Function AddWorksheet(Workbook As Workbook, Name As String) As Worksheet
        ' The lookup and the new name both use the sanitized form, so two raw names that sanitize
        ' alike, such as "A:B" and "A/B", resolve to the same sheet.
        Dim oWorksheet As Worksheet = Nothing
        Dim ValidName As String = GetValidWorksheetName(Name)
        If Not WorksheetExists(Workbook, ValidName) Then
            ' Worksheets.Add appends a sheet and returns its index, which is used to fetch the
            ' sheet before naming it.
            Dim NewSheetIndex As Integer = Workbook.Worksheets.Add()
            oWorksheet = Workbook.Worksheets.Item(NewSheetIndex)
            oWorksheet.Name = ValidName
        Else
            oWorksheet = Workbook.Worksheets.Item(ValidName)
        End If

        Return oWorksheet
    End Function

    ''' <summary>
    ''' An Index at or past the sheet count leaves the workbook unchanged; the new name is sanitized
    ''' the same way AddWorksheet does.
    ''' </summary>
    Public Shared Sub RenameWorksheet(Workbook As Workbook, Index As Integer, Name As String)
        If Workbook.Worksheets.Count > Index Then
            Dim oWorksheet As Worksheet
            oWorksheet = Workbook.Worksheets(Index)
            oWorksheet.Name = GetValidWorksheetName(Name)
        End If

    End Sub

    ''' <summary>
    ''' Renames the sheet at Index when it exists, otherwise adds one. In the add branch the sheet
    ''' lands at the end rather than at Index, and if a sheet with the sanitized name already
    ''' exists, that sheet is returned instead of a new one.
    ''' </summary>
    Public Shared Function RenameAddWorksheet(Workbook As Workbook, Index As Integer, Name As String) As Worksheet
        Dim oWorksheet As Worksheet
        If Workbook.Worksheets.Count > Index Then
            oWorksheet = Workbook.Worksheets(Index)
            oWorksheet.Name = GetValidWorksheetName(Name)
        Else
            oWorksheet = AddWorksheet(Workbook, Name)
        End If
        Return oWorksheet
    End Function

    ''' <summary>
    ''' Names over 30 characters keep their first 27 and end in "...", so the result is 30
    ''' characters long. The replacements swap brackets, colon, slashes, asterisk and question mark
    ''' for characters allowed in a sheet name. Apostrophes, which cannot begin or end one, are then
    ''' dropped from both ends, so a name that began with one comes out shorter.
    ''' </summary>
    Public Shared Function GetValidWorksheetName(Name As String) As String
        Dim ValidName As String
        If Name.Length > 30 Then
            ValidName = Left(Name, 27) + "..."
        Else
            ValidName = Name
        End If
        ' Example: "Q1/Q2: [draft]" becomes "Q1_Q2_ (draft)".
        ValidName = ValidName.Replace("[", "(")
        ValidName = ValidName.Replace("]", ")")
        ValidName = ValidName.Replace(":", "_")
        ValidName = ValidName.Replace("/", "_")
        ValidName = ValidName.Replace("\", "_")
        ValidName = ValidName.Replace("*", " ")
        ValidName = ValidName.Replace("?", "_")
        ' Trimming runs after truncation, so a long name that starts with an apostrophe ends up 29
        ' characters long rather than 30.
        ValidName = ValidName.Trim("'"c)
        Return ValidName
    End Function

    ''' <summary>
    ''' Sets gridline and header visibility, then protects contents only when Protect is True;
    ''' passing False does not unprotect a sheet that is already protected.
    ''' </summary>
    Public Shared Sub FormatWorksheet(ByRef Worksheet As Worksheet, ShowGridLines As Boolean, ShowHeaders As Boolean, Protect As Boolean)
        With Worksheet
            .IsGridlinesVisible = ShowGridLines
            .IsRowColumnHeadersVisible = ShowHeaders

        End With

        If Protect Then ProtectWorksheet(Worksheet)
    End Sub

    ''' <summary>
    ''' Contents protection, with no password passed. It is what makes a style's IsLocked flag take
    ''' effect, which the styled writers rely on.
    ''' </summary>
    Private Shared Sub ProtectWorksheet(ByRef Worksheet As Worksheet)
        Worksheet.Protect(ProtectionType.Contents)
    End Sub

    ''' <summary>
    ''' Any exception from Save is caught and reported only as False, so callers learn nothing of
    ''' the cause. The overload below leaves the format choice to the library.
    ''' </summary>
    Public Shared Function SaveFile(Workbook As Workbook, FileName As String, vFileFormatType As FileFormatType) As Boolean
        Try
            Workbook.Save(FileName, vFileFormatType)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Shared Function SaveFile(Workbook As Workbook, FileName As String) As Boolean
        Try
            Workbook.Save(FileName)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

#End Region


#Region "Export"

    ''' <summary>
    ''' Arguments go straight to Worksheet.FreezePanes; the only check is that ColIndex is at most
    ''' 256, otherwise the call does nothing.
    ''' </summary>
    Public Shared Sub FreezePanes(ByRef Worksheet As Worksheet, RowIndex As Integer, ColIndex As Integer, FreezedRows As Integer, FreezedColumns As Integer)
        If ColIndex <= 256 Then
            Worksheet.FreezePanes(RowIndex, ColIndex, FreezedRows, FreezedColumns)
        End If
    End Sub

    ''' <summary>
    ''' Writes string cell, keeping the cell's style
    ''' </summary>
    Public Shared Sub WriteStringCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As String)
        ' ColIndex is zero-based and turned into column letters, while RowIndex goes into the A1
        ' address as is, so it is one-based: column 2, row 5 writes cell C5.
        If ColIndex <= 265 Then
            Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex).PutValue(Value)
        End If
    End Sub

    ''' <summary>
    ''' Writes Date cell in the format d.m.yyyy
    ''' </summary>
    Public Shared Sub WriteDateCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Date)
        If ColIndex <= 265 Then
            ' The custom format is set on the style read after PutValue, so any fill, font or
            ' borders the cell already had stay in place.
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Cell.PutValue(Value)
            Dim vStyle As Style = Cell.GetStyle
            ' Day and month without leading zeros and a four-digit year, separated by dots.
            vStyle.Custom = "d.m.yyyy"
            Cell.SetStyle(vStyle)
        End If
    End Sub

    ''' <summary>
    ''' Writes Integer cell in the format "0"
    ''' </summary>
    Public Shared Sub WriteIntegerCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Integer)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Cell.PutValue(Value)
            Dim vStyle As Style = Cell.GetStyle
            vStyle.Number = 1
            Cell.SetStyle(vStyle)
        End If
    End Sub

    ''' <summary>
    ''' Writes Double cell with 2 decimals
    ''' </summary>
    Public Shared Sub WriteDoubleCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Double)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Cell.PutValue(Value)
            Dim vStyle As Style = Cell.GetStyle
            ' Built-in format 2 is "0.00", so 3.14159 displays as 3.14 while the full value stays
            ' stored.
            vStyle.Number = 2
            Cell.SetStyle(vStyle)
        End If
    End Sub

    ''' <summary>
    ''' Writes string cell
    ''' </summary>
    Public Shared Sub WriteStringCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As String,
                                             BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                             HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, RotationAngle As Integer, Pattern As BackgroundType)

        ' The value is written before styling, and the 11-argument SetCellStyle overload used here
        ' is the one every styled writer calls.
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                .PutValue(Value)
            End With

            SetCellStyle(Cell, BackColor, ForeColor, FontBold, FontItalic, FontSize, HorAlign, VerAlign, IsLocked, RotationAngle, Pattern)

            ' A lock flag has no effect until the sheet is protected, so the first locked write
            ' protects the whole sheet. Cells written later with IsLocked False stay editable
            ' because SetCellStyle sets their flag explicitly.
            If IsLocked AndAlso Not Worksheet.IsProtected Then
                ProtectWorksheet(Worksheet)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes Date cell
    ''' </summary>
    Public Shared Sub WriteDateCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Date,
                                             BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                             HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, RotationAngle As Integer, Pattern As BackgroundType)

        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                .PutValue(Value)

            End With
            SetCellStyle(Cell, BackColor, ForeColor, FontBold, FontItalic, FontSize, HorAlign, VerAlign, IsLocked, RotationAngle, Pattern)

            ' The date format is laid over the style SetCellStyle just saved, re-reading it so the
            ' font, fill and alignment are kept.
            Dim vStyle As Style = Cell.GetStyle
            vStyle.Custom = "d.m.yyyy"
            Cell.SetStyle(vStyle)


            If IsLocked AndAlso Not Worksheet.IsProtected Then
                ProtectWorksheet(Worksheet)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes Integer cell
    ''' </summary>
    Public Shared Sub WriteIntegerCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Integer,
                                             BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                             HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, Pattern As BackgroundType)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                .PutValue(Value)

            End With
            ' Integer cells are never rotated: the rotation argument is fixed at 0.
            SetCellStyle(Cell, BackColor, ForeColor, FontBold, FontItalic, FontSize, HorAlign, VerAlign, IsLocked, 0, Pattern)

            Dim vStyle As Style = Cell.GetStyle
            ' Built-in number format 1, a whole number, applied after the styling for the same
            ' reason as in the styled WriteDateCell.
            vStyle.Number = 1
            Cell.SetStyle(vStyle)

            If IsLocked AndAlso Not Worksheet.IsProtected Then
                ProtectWorksheet(Worksheet)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes Double cell with 2 decimals
    ''' </summary>
    Public Shared Sub WriteDoubleCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Double,
                                             BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                             HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, Pattern As BackgroundType)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                .PutValue(Value)

            End With
            SetCellStyle(Cell, BackColor, ForeColor, FontBold, FontItalic, FontSize, HorAlign, VerAlign, IsLocked, 0, Pattern)

            Dim vStyle As Style = Cell.GetStyle
            ' Built-in format 2, two decimals: 1234.5 is shown as 1234.50.
            vStyle.Number = 2
            Cell.SetStyle(vStyle)

            If IsLocked AndAlso Not Worksheet.IsProtected Then
                ProtectWorksheet(Worksheet)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes Double cell using style in Number
    ''' </summary>
    Public Shared Sub WriteDoubleCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Double,
                                             BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                             HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, Pattern As BackgroundType,
                                             WriteZeroValue As Boolean, Number As Integer)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)

            ' A zero is skipped unless WriteZeroValue is set, leaving the cell blank or with
            ' whatever it held before. The style and number format below are still applied, so the
            ' cell is formatted either way.
            If Not (Value = 0) Or WriteZeroValue Then
                With Cell
                    .PutValue(Value)
                End With
            End If

            SetCellStyle(Cell, BackColor, ForeColor, FontBold, FontItalic, FontSize, HorAlign, VerAlign, IsLocked, 0, Pattern)

            Dim vStyle As Style = Cell.GetStyle
            ' Number is a built-in format index passed straight to the style, such as 2 for two
            ' decimals or 9 for a whole percentage.
            vStyle.Number = Number
            Cell.SetStyle(vStyle)

            If IsLocked AndAlso Not Worksheet.IsProtected Then
                ProtectWorksheet(Worksheet)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a fraction shown as a percentage: built-in format 9 displays 0.256 as 26%, with the
    ''' stored value unchanged.
    ''' </summary>
    Public Shared Sub WritePercentageCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As Double,
                                             BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                             HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, Pattern As BackgroundType)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                .PutValue(Value)

            End With
            SetCellStyle(Cell, BackColor, ForeColor, FontBold, FontItalic, FontSize, HorAlign, VerAlign, IsLocked, 0, Pattern)

            Dim vStyle As Style = Cell.GetStyle
            vStyle.Number = 9
            Cell.SetStyle(vStyle)

            If IsLocked AndAlso Not Worksheet.IsProtected Then
                ProtectWorksheet(Worksheet)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes formula cell, Value should be xls formula as string, EX: sum("ABC1:ABC5")
    ''' </summary>
    Public Shared Sub WriteFormulaCell(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Value As String,
                                             BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                             HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, Pattern As BackgroundType)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                ' An equals sign is prepended, so Value is given without one: "SUM(A1:A5)" becomes
                ' "=SUM(A1:A5)".
                .Formula = "=" & Value

            End With
            SetCellStyle(Cell, BackColor, ForeColor, FontBold, FontItalic, FontSize, HorAlign, VerAlign, IsLocked, 0, Pattern)

            Dim vStyle As Style = Cell.GetStyle
            ' The result gets two decimals whatever the formula returns.
            vStyle.Number = 2
            Cell.SetStyle(vStyle)

            If IsLocked AndAlso Not Worksheet.IsProtected Then
                ProtectWorksheet(Worksheet)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Comments.Add takes a zero-based row and column, so RowIndex is reduced by one to match the
    ''' one-based rows of the other helpers. ColIndex is already zero-based and passes through, and
    ''' unlike most helpers this one does not check the column index.
    ''' </summary>
    Public Shared Sub WriteComment(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Comment As String)
        Dim vIndex As Integer = Worksheet.Comments.Add(RowIndex - 1, ColIndex)
        Dim vComment As Comment = Worksheet.Comments(vIndex)
        vComment.Note = Comment
    End Sub


#End Region

#Region "Import"

    ''' <summary>
    ''' Reads the cell value through CStr, so numbers come back in the current culture's text form;
    ''' a column index above 265 returns an empty string.
    ''' </summary>
    Public Shared Function ReadStringCell(Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer) As String
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                Return CStr(.Value)
            End With
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Builds a text from one IndentCharacter for each indent level above MinIndentLevel, then a
    ''' space, then the value. Indent 3, minimum 1 and "-" give "-- Value", while a cell at or below
    ''' the minimum gives " Value" with only the space. Passing GetMinIndentForColumn's result as
    ''' MinIndentLevel leaves the shallowest rows without a prefix.
    ''' </summary>
    Public Shared Function ReadStringCellWithIndent(Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, MinIndentLevel As Integer, IndentCharacter As Char) As String
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Dim vValue As String = CStr(Cell.Value)
            Dim vString As String = ""
            ' Negative minimums are treated as 0.
            If MinIndentLevel < 1 Then MinIndentLevel = 0
            Dim vStyle As Style = Cell.GetStyle
            If vStyle.IndentLevel > MinIndentLevel Then
                For i As Integer = MinIndentLevel + 1 To vStyle.IndentLevel
                    vString = IndentCharacter & vString
                Next
            End If

            Return vString & " " & vValue

        End If

        Return ""
    End Function


    ''' <summary>
    ''' Returns text, not a Double. A numeric cell gives CStr of its value, while a value CDbl
    ''' cannot convert, or a column above 265, gives CStr(0.0), which is "0".
    ''' </summary>
    Public Shared Function ReadDoubleCell(Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer) As String
        Dim vDoubleValue As Double
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            With Cell
                Try
                    vDoubleValue = CDbl(.Value)
                    Return CStr(vDoubleValue)
                Catch ex As Exception
                    Return CStr(0.0)
                End Try
            End With
        Else
            Return CStr(0.0)
        End If
    End Function

#End Region

#Region "Format"

    ''' <summary>
    ''' Changes only the font color; the rest of the cell's style is read back and kept.
    ''' </summary>
    Public Shared Sub SetCellFontColor(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, FontColor As Color)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Dim vStyle As Style = Cell.GetStyle()
            vStyle.Font.Color = FontColor
            Cell.SetStyle(vStyle)
        End If
    End Sub

    ''' <summary>
    ''' Copies the color and line style of all four borders into the ByRef arguments; for a column
    ''' above 265 they are left as the caller passed them.
    ''' </summary>
    Public Shared Sub GetCellBorders(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer,
                                     ByRef BorderColorLeft As Color, ByRef BorderStyleLeft As CellBorderType,
                                     ByRef BorderColorRight As Color, ByRef BorderStyleRight As CellBorderType,
                                     ByRef BorderColorTop As Color, ByRef BorderStyleTop As CellBorderType,
                                     ByRef BorderColorBottom As Color, ByRef BorderStyleBottom As CellBorderType)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Dim vStyle As Style = Cell.GetStyle()
            With vStyle.Borders.Item(Aspose.Cells.BorderType.LeftBorder)
                BorderColorLeft = .Color
                BorderStyleLeft = .LineStyle

            End With
            With vStyle.Borders.Item(BorderType.RightBorder)
                BorderColorRight = .Color
                BorderStyleRight = .LineStyle
            End With
            With vStyle.Borders.Item(BorderType.TopBorder)
                BorderColorTop = .Color
                BorderStyleTop = .LineStyle
            End With
            With vStyle.Borders.Item(BorderType.BottomBorder)
                BorderColorBottom = .Color
                BorderStyleBottom = .LineStyle
            End With
        End If
    End Sub


    ''' <summary>
    ''' Sets all four sides in a single style write. The style is read, changed and saved back once,
    ''' so its other settings remain.
    ''' </summary>
    Public Shared Sub SetCellBorders(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer,
                                     BorderColorLeft As Color, BorderStyleLeft As CellBorderType,
                                     BorderColorRight As Color, BorderStyleRight As CellBorderType,
                                     BorderColorTop As Color, BorderStyleTop As CellBorderType,
                                     BorderColorBottom As Color, BorderStyleBottom As CellBorderType)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Dim vStyle As Style = Cell.GetStyle()

            With vStyle.Borders.Item(BorderType.LeftBorder)
                .Color = BorderColorLeft
                .LineStyle = BorderStyleLeft
            End With
            With vStyle.Borders.Item(BorderType.RightBorder)
                .Color = BorderColorRight
                .LineStyle = BorderStyleRight
            End With
            With vStyle.Borders.Item(BorderType.TopBorder)
                .Color = BorderColorTop
                .LineStyle = BorderStyleTop
            End With
            With vStyle.Borders.Item(BorderType.BottomBorder)
                .Color = BorderColorBottom
                .LineStyle = BorderStyleBottom
            End With

            Cell.SetStyle(vStyle)
        End If
    End Sub


    ''' <summary>
    ''' Applies one color and line style to the sides whose flag is True. Sides with False keep
    ''' their current border, so this can add a bottom line without erasing a left one.
    ''' </summary>
    Public Shared Sub SetCellBorders(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer,
                                     BorderColor As Color, BorderStyle As CellBorderType,
                                     BorderLeft As Boolean, BorderRight As Boolean,
                                     BorderTop As Boolean, BorderBottom As Boolean)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Dim vStyle As Style = Cell.GetStyle()

            If BorderLeft Then
                With vStyle.Borders.Item(BorderType.LeftBorder)
                    .Color = BorderColor
                    .LineStyle = BorderStyle
                End With
            End If
            If BorderRight Then
                With vStyle.Borders.Item(BorderType.RightBorder)
                    .Color = BorderColor
                    .LineStyle = BorderStyle
                End With
            End If
            If BorderTop Then
                With vStyle.Borders.Item(BorderType.TopBorder)
                    .Color = BorderColor
                    .LineStyle = BorderStyle
                End With
            End If
            If BorderBottom Then
                With vStyle.Borders.Item(BorderType.BottomBorder)
                    .Color = BorderColor
                    .LineStyle = BorderStyle
                End With
            End If

            Cell.SetStyle(vStyle)
        End If
    End Sub

    ''' <summary>
    ''' Builds a custom format of "0." followed by one zero per decimal: 3 gives "0.000", and 0 or a
    ''' negative count gives "0" with no decimal point.
    ''' </summary>
    Public Shared Sub SetDoubleCellDecimals(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, NrOfDecimals As Integer)
        If ColIndex <= 265 Then
            Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
            Dim vStyle As Style = Cell.GetStyle()

            If NrOfDecimals < 1 Then
                vStyle.Custom = "0"
            Else
                Dim vTempString As String = "0."
                For i As Integer = 0 To NrOfDecimals - 1
                    vTempString += "0"
                Next
                vStyle.Custom = vTempString
            End If

            Cell.SetStyle(vStyle)
        End If
    End Sub

    ''' <summary>
    ''' Adds a link covering one cell (one row, one column) at the A1 address, then styles its text
    ''' with a single underline and COLOR_BLUE_MEDIUM. Unlike most helpers it does not check the
    ''' column index.
    ''' </summary>
    Public Shared Sub SetCellHyperlink(ByRef Worksheet As Worksheet, ColIndex As Integer, RowIndex As Integer, Url As String)
        'formating hyperlink
        Worksheet.Hyperlinks.Add(GetCharacterForColumnInteger(ColIndex) & RowIndex, 1, 1, Url)
        Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
        ' Get the style for the cell
        Dim vStyle As Style = Cell.GetStyle()
        With vStyle
            ' Set the underline property to single
            .Font.Underline = FontUnderlineType.Single
            ' Set the color property to blue
            .Font.Color = COLOR_BLUE_MEDIUM
        End With
        Cell.SetStyle(vStyle)
    End Sub


    ''' <summary>
    ''' Reads the width for a zero-based column index directly from the cells collection.
    ''' </summary>
    Public Shared Function GetColumnWidth(ByRef Worksheet As Worksheet, ColIndex As Integer) As Double
        If ColIndex <= 265 Then
            Return Worksheet.Cells.GetColumnWidth(ColIndex)
        End If
    End Function


    ''' <summary>
    ''' Width goes to Cells.SetColumnWidth unchanged; a column above 265 is ignored.
    ''' </summary>
    Public Shared Sub SetColumnWidth(ByRef Worksheet As Worksheet, ColIndex As Integer, Width As Double)
        'setting width for column
        If ColIndex <= 265 Then
            Worksheet.Cells.SetColumnWidth(ColIndex, Width)
        End If
    End Sub

    ''' <summary>
    ''' Estimates a width from text length rather than measuring fonts. Each value in one-based rows
    ''' RowStartIndex to RowEndIndex is turned into text and weighted by GetColumnWidthForString.
    ''' The largest weight, raised to at least MIN_COL_WIDTH, becomes the width. An invalid range
    ''' leaves the column untouched.
    ''' </summary>
    Public Shared Sub AutoFitColumnWidth(ByRef Worksheet As Worksheet, ColIndex As Integer, RowStartIndex As Integer, RowEndIndex As Integer)
        Dim vCurrValue As String
        Dim vCalcWidth As Double = 0
        Dim vColWidth As Double = 0
        If ColIndex <= 265 And RowStartIndex >= 1 And RowEndIndex >= 1 And RowStartIndex <= RowEndIndex Then

            For i As Integer = RowStartIndex To RowEndIndex
                If Not Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & i).Value Is Nothing Then
                    Dim vType As Type = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & i).Value.GetType
                    ' The runtime type name of the value picks the accessor. Only strings, 32-bit
                    ' integers, doubles, Booleans and dates count toward the width; any other type
                    ' leaves the running maximum unchanged.
                    Select Case vType.Name
                        Case "String"
                            vCurrValue = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & i).StringValue
                            vCalcWidth = GetColumnWidthForString(vCurrValue)
                            If vCalcWidth > vColWidth Then
                                vColWidth = vCalcWidth
                            End If
                        Case "Integer", "Int32"
                            vCurrValue = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & i).IntValue.ToString
                            vCalcWidth = GetColumnWidthForString(vCurrValue)
                            If vCalcWidth > vColWidth Then
                                vColWidth = vCalcWidth
                            End If
                        Case "Double"
                            ' Doubles are measured by their default ToString, so 1234.5 weighs
                            ' five digits and a separator: 5 × 1.25 + 1.05 = 7.3.
                            vCurrValue = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & i).DoubleValue.ToString
                            vCalcWidth = GetColumnWidthForString(vCurrValue)
                            If vCalcWidth > vColWidth Then
                                vColWidth = vCalcWidth
                            End If
                        Case "Boolean"
                            ' Booleans are measured as "True" or "False".
                            vCurrValue = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & i).BoolValue.ToString
                            vCalcWidth = GetColumnWidthForString(vCurrValue)
                            If vCalcWidth > vColWidth Then
                                vColWidth = vCalcWidth
                            End If
                        Case "DateTime"
                            Dim vCellDate As Date = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & i).DateTimeValue
                            ' Dates are measured in the current culture's full date and time text,
                            ' which can be wider than the d.m.yyyy format WriteDateCell displays.
                            vCurrValue = vCellDate.ToString
                            vCalcWidth = GetColumnWidthForString(vCurrValue)
                            If vCalcWidth > vColWidth Then
                                vColWidth = vCalcWidth
                            End If
                        Case Else
                            vCalcWidth = MIN_COL_WIDTH
                    End Select
                End If
            Next
            ' An empty range, or one with only unmeasured types, yields 0 here and is raised to
            ' the minimum.
            If vColWidth < MIN_COL_WIDTH Then vColWidth = MIN_COL_WIDTH
            SetColumnWidth(Worksheet, ColIndex, vColWidth)
        End If
    End Sub

    ''' <summary>
    ''' Weights each character: lowercase 0.95, anything Char.IsNumber accepts 1.25, and everything
    ''' else, including capitals, spaces and punctuation, 1.05. "Ab1" gives 1.05 + 0.95 + 1.25 =
    ''' 3.25, and an empty string gives 0.
    ''' </summary>
    Private Shared Function GetColumnWidthForString(Value As String) As Double
        ' The function name serves as the running total.
        GetColumnWidthForString = 0
        Dim vChar As Char
        For i As Integer = 0 To Value.Length - 1
            vChar = Value(i)
            If Char.IsLower(vChar) Then
                GetColumnWidthForString = GetColumnWidthForString + 0.95
            ElseIf Char.IsNumber(vChar) Then
                GetColumnWidthForString = GetColumnWidthForString + 1.25
            Else
                GetColumnWidthForString = GetColumnWidthForString + 1.05
            End If
        Next
    End Function


    ''' <summary>
    ''' Overwrites font weight, slant, color and size, the fill, the alignment, the lock flag and
    ''' the rotation on the cell's current style, leaving borders and number format as they were.
    ''' </summary>
    Private Shared Sub SetCellStyle(ByRef Cell As Cell, BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                    HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean, RotationAngle As Integer, Pattern As BackgroundType)
        Dim vStyle As Style = Cell.GetStyle()
        With vStyle
            .Font.IsBold = FontBold
            .Font.IsItalic = FontItalic
            .Font.Color = ForeColor
            .Font.Size = FontSize

            .Pattern = Pattern
            ' With a solid pattern the visible fill is the pattern's foreground color, so
            ' BackColor goes there; for other patterns it becomes the color behind the pattern.
            If Pattern = BackgroundType.Solid Then
                .ForegroundColor = BackColor
            Else
                .BackgroundColor = BackColor
            End If

            .HorizontalAlignment = HorAlign
            .VerticalAlignment = VerAlign
            .IsLocked = IsLocked
            .RotationAngle = RotationAngle

        End With
        Cell.SetStyle(vStyle)
    End Sub

    'stil pentru celula fara RotationAngle
    Private Shared Sub SetCellStyle(ByRef Cell As Cell, BackColor As Color, ForeColor As Color, FontBold As Boolean, FontItalic As Boolean, FontSize As Short,
                                    HorAlign As TextAlignmentType, VerAlign As TextAlignmentType, IsLocked As Boolean)
        ' Always uses the Gray6 pattern with BackColor behind it, and leaves rotation as it was.
        Dim vStyle As Style = Cell.GetStyle()
        With vStyle
            .Font.IsBold = FontBold
            .Font.IsItalic = FontItalic
            .Font.Color = ForeColor
            .Font.Size = FontSize

            .Pattern = BackgroundType.Gray6
            .BackgroundColor = BackColor

            .HorizontalAlignment = HorAlign
            .VerticalAlignment = VerAlign
            .IsLocked = IsLocked

        End With
        Cell.SetStyle(vStyle)
    End Sub


    '#########################################################################################################################
    '
    ' Helper functions
    '
    '#########################################################################################################################

    ''' <summary>
    ''' Returns minimum indent level for column range,
    ''' returns 0 if on of empty cell from column has 0 indent
    ''' </summary>
    Public Shared Function GetMinIndentForColumn(Worksheet As Worksheet, ColIndex As Integer, RowStart As Integer, RowEnd As Integer) As Integer
        Dim RowIndex As Integer = RowStart
        Dim ReturnValue As Integer = 0
        ' Rows are one-based A1 rows and empty cells are skipped. The first row seeds the result
        ' only when it holds a value; otherwise the result starts at 0 and later rows can only
        ' lower it, so an empty first row yields 0. Indents 2, 3, 2 give 2.
        If ColIndex >= 0 And ColIndex < 257 Then

            While RowIndex <= RowEnd
                Dim Cell As Cell = Worksheet.Cells.Item(GetCharacterForColumnInteger(ColIndex) & RowIndex)
                Dim vValue As String = CStr(Cell.Value)

                Dim vStyle As Style = Cell.GetStyle

                If vValue <> "" Then
                    If RowIndex = RowStart Then
                        ReturnValue = vStyle.IndentLevel
                    Else
                        If vStyle.IndentLevel < ReturnValue Then ReturnValue = vStyle.IndentLevel
                    End If
                End If

                RowIndex = RowIndex + 1
            End While
        End If

        Return ReturnValue
    End Function


    ''' <summary>
    ''' Maps a zero-based index to column letters: 0 to "A", 25 to "Z", 26 to "AA". Outside 0 to 256
    ''' it returns an empty string, so the address the helpers build would hold only the row number.
    ''' </summary>
    Public Shared Function GetCharacterForColumnInteger(ColumnIndex As Integer) As String
        If ColumnIndex >= 0 And ColumnIndex < 257 Then
            Return CellsHelper.ColumnIndexToName(CByte(ColumnIndex))
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Inverse of GetCharacterForColumnInteger: "AA" gives 26, and an empty name gives -1 without
    ''' calling the library.
    ''' </summary>
    Public Shared Function GetIntegerForColCharacter(ColumnName As String) As Integer
        If ColumnName = "" Then
            Return -1
        Else
            Return CellsHelper.ColumnNameToIndex(ColumnName)
        End If
    End Function

    ''' <summary>
    ''' Adds one to the library's zero-based last data row so the result matches the one-based rows
    ''' used in addresses; a column outside 0 to 256 gives -1.
    ''' </summary>
    Public Shared Function GetMaxDataRowForColumn(Worksheet As Worksheet, ColumnIndex As Integer) As Integer
        If ColumnIndex >= 0 And ColumnIndex < 257 Then
            Return Worksheet.Cells.GetLastDataRow(ColumnIndex) + 1
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Same one-based conversion, applied to the whole sheet.
    ''' </summary>
    Public Shared Function GetMaxDataRow(Worksheet As Worksheet) As Integer
        Return Worksheet.Cells.MaxDataRow + 1
    End Function

#End Region

#Region "Grouping"
    ''' <summary>
    ''' Indexes go unchanged to Cells.GroupRows, and Hidden passes through to hide the grouped rows.
    ''' Nothing happens when StartRow is 0 or less or greater than EndRow.
    ''' </summary>
    Public Shared Sub GroupRows(ByRef Worksheet As Worksheet, StartRow As Integer, EndRow As Integer, Hidden As Boolean)
        If StartRow > 0 And StartRow <= EndRow Then
            Worksheet.Cells.GroupRows(StartRow, EndRow, Hidden)
        End If
    End Sub

    ''' <summary>
    ''' The column range limits which cells are measured when the row height is fitted.
    ''' </summary>
    Public Shared Sub AutoFitRow(ByRef Worksheet As Worksheet, RowIndex As Integer, vFirstColIndex As Integer, vLastColIndex As Integer)
        Worksheet.AutoFitRow(RowIndex, vFirstColIndex, vLastColIndex)
    End Sub

    Public Shared Sub AutoFitRows(ByRef Worksheet As Worksheet)
        Worksheet.AutoFitRows()
    End Sub

    Public Shared Sub AutoFitColumns(ByRef Worksheet As Worksheet)
        Worksheet.AutoFitColumns()
    End Sub

    ''' <summary>
    ''' Groups zero-based columns StartIndex to EndIndex, but only when the range is in order,
    ''' starts at 0 or more and ends at 256 or less.
    ''' </summary>
    Public Shared Sub GroupColumns(ByRef Worksheet As Worksheet, StartIndex As Integer, EndIndex As Integer, Hidden As Boolean)
        If StartIndex >= 0 And EndIndex <= 256 And StartIndex <= EndIndex Then
            Worksheet.Cells.GroupColumns(StartIndex, EndIndex, Hidden)
        End If
    End Sub
#End Region




End Class
