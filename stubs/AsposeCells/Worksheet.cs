// Stand-in for Aspose.Cells (served only with a paid licence): sheets, cells, styles, comments and links as
// RaldeVo.ExcelUtils calls them, kept in an NPOI HSSF sheet.
using System;
using System.Collections.Generic;
using System.Drawing;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Aspose.Cells
{
    public class Worksheet
    {
        internal readonly Workbook Workbook;
        internal readonly ISheet Sheet;

        internal Worksheet(Workbook workbook, ISheet sheet)
        {
            Workbook = workbook;
            Sheet = sheet;
            Cells = new Cells(this);
            Comments = new CommentCollection(this);
            Hyperlinks = new HyperlinkCollection(this);
        }

        public Cells Cells { get; }
        public CommentCollection Comments { get; }
        public HyperlinkCollection Hyperlinks { get; }

        public string Name
        {
            get => Sheet.SheetName;
            set => Workbook.Book.SetSheetName(Workbook.Book.GetSheetIndex(Sheet), value);
        }

        public bool IsGridlinesVisible
        {
            get => Sheet.DisplayGridlines;
            set => Sheet.DisplayGridlines = value;
        }

        public bool IsRowColumnHeadersVisible
        {
            get => Sheet.DisplayRowColHeadings;
            set => Sheet.DisplayRowColHeadings = value;
        }

        public bool IsProtected => Sheet.Protect;

        /// <summary>Protects the sheet's contents, with no password.</summary>
        public void Protect(ProtectionType type) => Sheet.ProtectSheet("");

        /// <summary>Row and column give the first scrolling cell; the frozen counts stay fixed.</summary>
        public void FreezePanes(int row, int column, int freezedRows, int freezedColumns)
            => Sheet.CreateFreezePane(freezedColumns, freezedRows, column, row);

        /// <summary>Gives the row back its automatic height (the columns are not measured).</summary>
        public void AutoFitRow(int rowIndex, int firstColumnIndex, int lastColumnIndex)
        {
            IRow row = Sheet.GetRow(rowIndex);
            // Height -1 only returns the row to the sheet's default height in this stub, while
            // Aspose's AutoFitRow computes a height from the cell contents.
            if (row != null) row.Height = -1;
        }

        public void AutoFitRows()
        {
            for (int i = Sheet.FirstRowNum; i <= Sheet.LastRowNum; i++) AutoFitRow(i, 0, 255);
        }

        /// <summary>Sizes each used column to its widest text, counted in characters.</summary>
        public void AutoFitColumns()
        {
            var widths = new Dictionary<int, int>();
            var formatter = new DataFormatter();
            for (int r = Sheet.FirstRowNum; r <= Sheet.LastRowNum; r++)
            {
                IRow row = Sheet.GetRow(r);
                if (row == null) continue;
                foreach (ICell cell in row)
                {
                    int length = formatter.FormatCellValue(cell).Length;
                    if (!widths.ContainsKey(cell.ColumnIndex) || widths[cell.ColumnIndex] < length) widths[cell.ColumnIndex] = length;
                }
            }
            // Widths come from character counts of the formatted text plus two, capped at 255
            // characters, whereas Aspose measures the text in its fonts, so bold or large text can
            // end up narrower here.
            foreach (var pair in widths) Sheet.SetColumnWidth(pair.Key, Math.Min(255, pair.Value + 2) * 256);
        }
    }

    public class Cells
    {
        private readonly Worksheet worksheet;

        internal Cells(Worksheet worksheet) { this.worksheet = worksheet; }

        /// <summary>The cell at an A1-style name, such as "C5".</summary>
        public Cell this[string cellName]
        {
            get
            {
                var reference = new CellReference(cellName);
                return new Cell(worksheet, reference.Row, reference.Col);
            }
        }

        public int MaxDataRow
        {
            get
            {
                for (int r = worksheet.Sheet.LastRowNum; r >= 0; r--)
                {
                    IRow row = worksheet.Sheet.GetRow(r);
                    // A row counts as soon as it holds any cell, even a blank one that carries
                    // only a style, whereas Aspose's MaxDataRow skips cells that hold no data.
                    if (row != null && row.LastCellNum > 0) return r;
                }
                return -1;
            }
        }

        /// <summary>Zero-based index of the last row with a value in the column, or -1.</summary>
        public int GetLastDataRow(int column)
        {
            for (int r = worksheet.Sheet.LastRowNum; r >= 0; r--)
            {
                ICell cell = worksheet.Sheet.GetRow(r)?.GetCell(column);
                if (cell != null && cell.CellType != CellType.Blank) return r;
            }
            return -1;
        }

        /// <summary>Width in characters.</summary>
        public double GetColumnWidth(int column) => worksheet.Sheet.GetColumnWidth(column) / 256.0;

        public void SetColumnWidth(int column, double width) => worksheet.Sheet.SetColumnWidth(column, (int)Math.Round(width * 256));

        public void GroupRows(int firstIndex, int lastIndex, bool isHidden)
        {
            worksheet.Sheet.GroupRow(firstIndex, lastIndex);
            if (isHidden) worksheet.Sheet.SetRowGroupCollapsed(firstIndex, true);
        }

        public void GroupColumns(int firstIndex, int lastIndex, bool isHidden)
        {
            worksheet.Sheet.GroupColumn(firstIndex, lastIndex);
            if (isHidden) worksheet.Sheet.SetColumnGroupCollapsed(firstIndex, true);
        }
    }

    public class Cell
    {
        private readonly Worksheet worksheet;
        private readonly int row;
        private readonly int column;

        internal Cell(Worksheet worksheet, int row, int column)
        {
            this.worksheet = worksheet;
            this.row = row;
            this.column = column;
        }

        private ICell Existing => worksheet.Sheet.GetRow(row)?.GetCell(column);

        internal ICell Npoi
        {
            get
            {
                IRow sheetRow = worksheet.Sheet.GetRow(row) ?? worksheet.Sheet.CreateRow(row);
                return sheetRow.GetCell(column) ?? sheetRow.CreateCell(column);
            }
        }

        public void PutValue(string value) => Npoi.SetCellValue(value);
        public void PutValue(int value) => Npoi.SetCellValue(value);
        public void PutValue(double value) => Npoi.SetCellValue(value);
        public void PutValue(bool value) => Npoi.SetCellValue(value);

        /// <summary>Stores the date as its serial number and gives the cell a date format if it has none.</summary>
        public void PutValue(DateTime value)
        {
            ICell cell = Npoi;
            cell.SetCellValue(value);
            if (!DateUtil.IsCellDateFormatted(cell))
            {
                Style style = GetStyle();
                style.Number = 14;
                SetStyle(style);
            }
        }

        public string Formula
        {
            get => Existing?.CellType == CellType.Formula ? "=" + Existing.CellFormula : "";
            set => Npoi.SetCellFormula(value.StartsWith("=") ? value.Substring(1) : value);
        }

        /// <summary>The value as string, double, bool or DateTime (date-formatted numbers); Nothing when empty.</summary>
        public object Value
        {
            get
            {
                ICell cell = Existing;
                if (cell == null) return null;
                CellType type = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
                switch (type)
                {
                    case CellType.String: return cell.StringCellValue;
                    case CellType.Boolean: return cell.BooleanCellValue;
                    case CellType.Numeric:
                        if (DateUtil.IsCellDateFormatted(cell)) return cell.DateCellValue;
                        return cell.NumericCellValue;
                    default: return null;
                }
            }
        }

        public string StringValue => Existing == null ? "" : new DataFormatter().FormatCellValue(Existing);
        public int IntValue => Convert.ToInt32(Value ?? 0);
        public double DoubleValue => Value is DateTime ? Existing.NumericCellValue : Convert.ToDouble(Value ?? 0.0);
        public bool BoolValue => Convert.ToBoolean(Value ?? false);
        public DateTime DateTimeValue => Existing == null ? DateTime.MinValue : (DateTime)Existing.DateCellValue;

        public Style GetStyle()
        {
            ICell cell = Existing;
            ICellStyle cellStyle = cell != null ? cell.CellStyle : worksheet.Workbook.Book.GetCellStyleAt(0);
            return worksheet.Workbook.StyleOf(cellStyle);
        }

        public void SetStyle(Style style) => Npoi.CellStyle = worksheet.Workbook.CellStyleFor(style);

        internal void SetHyperlink(IHyperlink link) => Npoi.Hyperlink = link;

        internal void SetComment(IComment comment) => Npoi.CellComment = comment;
    }

    public class Style
    {
        public Font Font { get; } = new Font();
        public BackgroundType Pattern { get; set; }
        public Color ForegroundColor { get; set; }
        public Color BackgroundColor { get; set; }
        public TextAlignmentType HorizontalAlignment { get; set; }
        public TextAlignmentType VerticalAlignment { get; set; }
        public bool IsLocked { get; set; }
        public int RotationAngle { get; set; }
        public int IndentLevel { get; set; }
        /// <summary>Built-in number format index (1 "0", 2 "0.00", 9 "0%", 14 date).</summary>
        public int Number { get; set; }
        /// <summary>A format string; when set it wins over Number.</summary>
        public string Custom { get; set; } = "";
        public BorderCollection Borders { get; } = new BorderCollection();
    }

    public class Font
    {
        public bool IsBold { get; set; }
        public bool IsItalic { get; set; }
        public Color Color { get; set; }
        public int Size { get; set; }
        public FontUnderlineType Underline { get; set; }
    }

    public class Border
    {
        public Color Color { get; set; }
        public CellBorderType LineStyle { get; set; }
    }

    public class BorderCollection
    {
        private readonly Dictionary<BorderType, Border> borders = new Dictionary<BorderType, Border>();

        public Border this[BorderType type]
        {
            get
            {
                if (!borders.TryGetValue(type, out Border border)) borders.Add(type, border = new Border());
                return border;
            }
        }
    }

    public class Comment
    {
        private readonly IComment comment;

        internal Comment(IComment comment) { this.comment = comment; }

        public string Note
        {
            get => comment.String?.String ?? "";
            set => comment.String = new HSSFRichTextString(value);
        }
    }

    public class CommentCollection
    {
        private readonly Worksheet worksheet;
        /// <summary>
        /// Holds only the comments added through this collection, so comments already on the sheet
        /// are not listed, unlike Aspose's collection, which indexes them too.
        /// </summary>
        private readonly List<Comment> comments = new List<Comment>();
        private IDrawing drawing;

        internal CommentCollection(Worksheet worksheet) { this.worksheet = worksheet; }

        public Comment this[int index] => comments[index];

        /// <summary>Adds a comment to the cell (zero-based row and column) and returns its index.</summary>
        public int Add(int row, int column)
        {
            if (drawing == null) drawing = worksheet.Sheet.CreateDrawingPatriarch();
            var anchor = new HSSFClientAnchor(0, 0, 0, 0, column + 1, row, column + 3, row + 3);
            IComment comment = drawing.CreateCellComment(anchor);
            new Cell(worksheet, row, column).SetComment(comment);
            comments.Add(new Comment(comment));
            return comments.Count - 1;
        }
    }

    public class HyperlinkCollection
    {
        private readonly Worksheet worksheet;
        private int count;

        internal HyperlinkCollection(Worksheet worksheet) { this.worksheet = worksheet; }

        /// <summary>Links the cell at an A1-style name to the address and returns the link's index.</summary>
        public int Add(string cellName, int totalRows, int totalColumns, string address)
        {
            // totalRows and totalColumns are ignored and the link sits on the named cell alone,
            // whereas Aspose spans that many rows and columns; the returned index counts only
            // links added here, and this collection has no way to look a link up by it.
            var link = new HSSFHyperlink(HyperlinkType.Url) { Address = address };
            worksheet.Cells[cellName].SetHyperlink(link);
            return count++;
        }
    }

    public static class CellsHelper
    {
        public static string ColumnIndexToName(int column) => CellReference.ConvertNumToColString(column);

        public static int ColumnNameToIndex(string columnName) => CellReference.ConvertColStringToIndex(columnName);
    }
}
