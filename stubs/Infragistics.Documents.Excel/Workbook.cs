// Stand-in for Infragistics.Documents.Excel: the workbook, worksheet, row, column, cell and cell-format members the
// admin site calls (user/group report, letter library export and import), handing the work on to NPOI.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace Infragistics.Documents.Excel
{
    public enum WorkbookFormat { Excel97To2003, Excel2007 }

    public enum HorizontalCellAlignment { Default, General, Left, Center, Right, Fill, Justify, CenterAcrossSelection, Distributed }

    public enum CellBorderLineStyle { Default, None, Thin, Medium, Dashed, Dotted, Thick, Double, Hair }

    public enum ExcelDefaultableBoolean { Default, True, False }

    public enum FillPatternStyle { None, Solid, Gray50percent, Gray75percent, Gray25percent }

    public class WorkbookColorInfo
    {
        public WorkbookColorInfo(Color color) { Color = color; }
        public Color Color { get; private set; }
    }

    public abstract class CellFill
    {
        public static CellFill CreateSolidFill(Color color)
        {
            return new CellFillPattern(new WorkbookColorInfo(color), null, FillPatternStyle.Solid);
        }
    }

    public class CellFillPattern : CellFill
    {
        public CellFillPattern(WorkbookColorInfo backgroundColorInfo, WorkbookColorInfo patternColorInfo, FillPatternStyle patternStyle)
        {
            BackgroundColorInfo = backgroundColorInfo;
            PatternColorInfo = patternColorInfo;
            PatternStyle = patternStyle;
        }
        public WorkbookColorInfo BackgroundColorInfo { get; private set; }
        public WorkbookColorInfo PatternColorInfo { get; private set; }
        public FillPatternStyle PatternStyle { get; private set; }
    }

    public class Workbook
    {
        internal readonly IWorkbook Book;
        private readonly WorksheetCollection worksheets;

        public Workbook() : this(WorkbookFormat.Excel97To2003) { }

        public Workbook(WorkbookFormat format)
            : this(format == WorkbookFormat.Excel2007 ? (IWorkbook)new XSSFWorkbook() : new HSSFWorkbook()) { }

        private Workbook(IWorkbook book)
        {
            Book = book;
            worksheets = new WorksheetCollection(this);
        }

        /// <summary>Reads an .xls or .xlsx file.</summary>
        public static Workbook Load(string fileName)
        {
            using (var stream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                return new Workbook(WorkbookFactory.Create(stream));
        }

        public WorksheetCollection Worksheets { get { return worksheets; } }

        public void Save(string fileName)
        {
            using (var stream = new FileStream(fileName, FileMode.Create, FileAccess.Write))
                Book.Write(stream);
        }

        internal short ColorIndex(Color color)
        {
            HSSFPalette palette = Book is HSSFWorkbook ? ((HSSFWorkbook)Book).GetCustomPalette() : DefaultPalette;
            // Colours are reduced to the nearest entry of the legacy palette, also for Excel2007
            // workbooks, where Infragistics keeps the exact RGB value.
            return palette.FindSimilarColor(color.R, color.G, color.B).Indexed;
        }

        private static readonly HSSFPalette DefaultPalette = new HSSFWorkbook().GetCustomPalette();
    }

    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        private readonly Workbook workbook;
        internal WorksheetCollection(Workbook workbook) { this.workbook = workbook; }

        public Worksheet Add(string name)
        {
            return new Worksheet(workbook, workbook.Book.CreateSheet(WorkbookUtil.CreateSafeSheetName(name)));
        }

        public int Count { get { return workbook.Book.NumberOfSheets; } }

        /// <summary>
        /// Each access wraps the sheet in a new Worksheet, so reading the same index twice gives
        /// two distinct objects, while Infragistics hands back the same instance.
        /// </summary>
        public Worksheet this[int index] { get { return new Worksheet(workbook, workbook.Book.GetSheetAt(index)); } }

        public IEnumerator<Worksheet> GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return this[i];
        }

        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class Worksheet
    {
        internal readonly Workbook Workbook;
        internal readonly ISheet Sheet;
        private readonly WorksheetRowCollection rows;
        private readonly WorksheetColumnCollection columns;

        internal Worksheet(Workbook workbook, ISheet sheet)
        {
            Workbook = workbook;
            Sheet = sheet;
            rows = new WorksheetRowCollection(this);
            columns = new WorksheetColumnCollection(this);
        }

        public string Name { get { return Sheet.SheetName; } }
        public WorksheetRowCollection Rows { get { return rows; } }
        public WorksheetColumnCollection Columns { get { return columns; } }

        /// <summary>The cells of a rectangular A1-style region, e.g. "A1:C1", row by row.</summary>
        public IEnumerable<WorksheetCell> GetRegion(string address)
        {
            CellRangeAddress range = CellRangeAddress.ValueOf(address);
            for (int r = range.FirstRow; r <= range.LastRow; r++)
                for (int c = range.FirstColumn; c <= range.LastColumn; c++)
                    yield return new WorksheetCell(this, r, c);
        }

        internal ICell GetCell(int row, int column, bool create)
        {
            IRow r = Sheet.GetRow(row);
            if (r == null)
            {
                if (!create) return null;
                r = Sheet.CreateRow(row);
            }
            ICell cell = r.GetCell(column);
            if (cell == null && create)
            {
                cell = r.CreateCell(column);
                ICellStyle columnStyle = Sheet.GetColumnStyle(column);
                if (columnStyle != null) cell.CellStyle = columnStyle;
            }
            return cell;
        }
    }

    public class WorksheetRowCollection
    {
        private readonly Worksheet sheet;
        internal WorksheetRowCollection(Worksheet sheet) { this.sheet = sheet; }
        public WorksheetRow this[int index] { get { return new WorksheetRow(sheet, index); } }
    }

    public class WorksheetRow
    {
        private readonly Worksheet sheet;
        private readonly WorksheetCellCollection cells;

        internal WorksheetRow(Worksheet sheet, int index)
        {
            this.sheet = sheet;
            Index = index;
            cells = new WorksheetCellCollection(sheet, index);
        }

        public int Index { get; private set; }
        public WorksheetCellCollection Cells { get { return cells; } }

        /// <summary>Height in twentieths of a point.</summary>
        public int Height
        {
            get { IRow r = sheet.Sheet.GetRow(Index); return r == null ? sheet.Sheet.DefaultRowHeight : r.Height; }
            set { (sheet.Sheet.GetRow(Index) ?? sheet.Sheet.CreateRow(Index)).Height = (short)Math.Min(value, short.MaxValue); }
        }
    }

    public class WorksheetCellCollection
    {
        private readonly Worksheet sheet;
        private readonly int row;
        internal WorksheetCellCollection(Worksheet sheet, int row) { this.sheet = sheet; this.row = row; }
        public WorksheetCell this[int index] { get { return new WorksheetCell(sheet, row, index); } }
    }

    public class WorksheetColumnCollection
    {
        private readonly Worksheet sheet;
        internal WorksheetColumnCollection(Worksheet sheet) { this.sheet = sheet; }
        public WorksheetColumn this[int index] { get { return new WorksheetColumn(sheet, index); } }
    }

    public class WorksheetColumn
    {
        private readonly Worksheet sheet;
        internal WorksheetColumn(Worksheet sheet, int index) { this.sheet = sheet; Index = index; }

        public int Index { get; private set; }

        /// <summary>Width in 1/256 of a character.</summary>
        public int Width
        {
            get { return (int)sheet.Sheet.GetColumnWidth(Index); }
            set { sheet.Sheet.SetColumnWidth(Index, Math.Min(value, 255 * 256)); }
        }

        /// <summary>The column's default format: cells created later in the column start from it.</summary>
        public CellFormat CellFormat { get { return new CellFormat(sheet, null, Index); } }
    }

    public class WorksheetCell
    {
        private readonly Worksheet sheet;
        internal WorksheetCell(Worksheet sheet, int row, int column) { this.sheet = sheet; RowIndex = row; ColumnIndex = column; }

        public int RowIndex { get; private set; }
        public int ColumnIndex { get; private set; }

        /// <summary>A string, double, bool or DateTime; null for an empty cell.</summary>
        public object Value
        {
            get
            {
                ICell cell = sheet.GetCell(RowIndex, ColumnIndex, false);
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
            set
            {
                if (value == null || value is DBNull)
                {
                    ICell existing = sheet.GetCell(RowIndex, ColumnIndex, false);
                    if (existing != null) existing.SetBlank();
                    return;
                }
                ICell cell = sheet.GetCell(RowIndex, ColumnIndex, true);
                if (value is string) cell.SetCellValue((string)value);
                else if (value is bool) cell.SetCellValue((bool)value);
                else if (value is DateTime) cell.SetCellValue((DateTime)value);
                else if (value is IConvertible && !(value is char)) cell.SetCellValue(Convert.ToDouble(value));
                else cell.SetCellValue(Convert.ToString(value));
            }
        }

        public CellFormat CellFormat { get { return new CellFormat(sheet, this, ColumnIndex); } }
    }

    /// <summary>The format of one cell, or of a column when made from a WorksheetColumn.</summary>
    public class CellFormat
    {
        private readonly Worksheet sheet;
        private readonly WorksheetCell cell;
        private readonly int column;

        internal CellFormat(Worksheet sheet, WorksheetCell cell, int column)
        {
            this.sheet = sheet; this.cell = cell; this.column = column;
        }

        /// <summary>
        /// Write-only in this stub, while Infragistics also lets the alignment, rotation and border
        /// styles below be read back.
        /// </summary>
        public HorizontalCellAlignment Alignment
        {
            set { Set(CellUtil.ALIGNMENT, ToNpoi(value)); }
        }

        public int Rotation
        {
            set { Set(CellUtil.ROTATION, (short)value); }
        }

        public CellBorderLineStyle LeftBorderStyle { set { Set(CellUtil.BORDER_LEFT, ToNpoi(value)); } }
        public CellBorderLineStyle RightBorderStyle { set { Set(CellUtil.BORDER_RIGHT, ToNpoi(value)); } }
        public CellBorderLineStyle BottomBorderStyle { set { Set(CellUtil.BORDER_BOTTOM, ToNpoi(value)); } }

        public CellFill Fill
        {
            set
            {
                var pattern = value as CellFillPattern;
                if (pattern == null || pattern.PatternStyle == FillPatternStyle.None)
                {
                    Set(CellUtil.FILL_PATTERN, FillPattern.NoFill);
                    return;
                }
                // Every pattern other than None, the gray ones included, is drawn as a solid fill
                // in the fill's background colour and the pattern colour is ignored, unlike
                // Infragistics, which renders the chosen pattern.
                Set(CellUtil.FILL_FOREGROUND_COLOR, sheet.Workbook.ColorIndex(pattern.BackgroundColorInfo.Color));
                Set(CellUtil.FILL_PATTERN, FillPattern.SolidForeground);
            }
        }

        public CellFont Font { get { return new CellFont(this); } }

        internal ICellStyle CurrentStyle()
        {
            if (cell != null)
            {
                ICell c = sheet.GetCell(cell.RowIndex, cell.ColumnIndex, false);
                if (c != null) return c.CellStyle;
            }
            return sheet.Sheet.GetColumnStyle(column) ?? sheet.Workbook.Book.GetCellStyleAt(0);
        }

        internal Worksheet Sheet { get { return sheet; } }

        internal void Set(string property, object value)
        {
            if (cell != null)
            {
                CellUtil.SetCellStyleProperty(sheet.GetCell(cell.RowIndex, cell.ColumnIndex, true), property, value);
                return;
            }
            // A column: a new style cloned from the column's current one.
            IWorkbook book = sheet.Workbook.Book;
            ICellStyle style = book.CreateCellStyle();
            style.CloneStyleFrom(CurrentStyle());
            switch (property)
            {
                case CellUtil.ALIGNMENT: style.Alignment = (HorizontalAlignment)value; break;
                case CellUtil.ROTATION: style.Rotation = (short)value; break;
                case CellUtil.BORDER_LEFT: style.BorderLeft = (BorderStyle)value; break;
                case CellUtil.BORDER_RIGHT: style.BorderRight = (BorderStyle)value; break;
                case CellUtil.BORDER_BOTTOM: style.BorderBottom = (BorderStyle)value; break;
                case CellUtil.FILL_FOREGROUND_COLOR: style.FillForegroundColor = (short)value; break;
                case CellUtil.FILL_PATTERN: style.FillPattern = (FillPattern)value; break;
                case CellUtil.FONT: style.SetFont(book.GetFontAt(Convert.ToInt16(value))); break;
            }
            sheet.Sheet.SetDefaultColumnStyle(column, style);
        }

        private static HorizontalAlignment ToNpoi(HorizontalCellAlignment a)
        {
            switch (a)
            {
                case HorizontalCellAlignment.Left: return HorizontalAlignment.Left;
                case HorizontalCellAlignment.Center: return HorizontalAlignment.Center;
                case HorizontalCellAlignment.Right: return HorizontalAlignment.Right;
                case HorizontalCellAlignment.Fill: return HorizontalAlignment.Fill;
                case HorizontalCellAlignment.Justify: return HorizontalAlignment.Justify;
                case HorizontalCellAlignment.CenterAcrossSelection: return HorizontalAlignment.CenterSelection;
                case HorizontalCellAlignment.Distributed: return HorizontalAlignment.Distributed;
                default: return HorizontalAlignment.General;
            }
        }

        private static BorderStyle ToNpoi(CellBorderLineStyle s)
        {
            switch (s)
            {
                case CellBorderLineStyle.Thin: return BorderStyle.Thin;
                case CellBorderLineStyle.Medium: return BorderStyle.Medium;
                case CellBorderLineStyle.Dashed: return BorderStyle.Dashed;
                case CellBorderLineStyle.Dotted: return BorderStyle.Dotted;
                case CellBorderLineStyle.Thick: return BorderStyle.Thick;
                case CellBorderLineStyle.Double: return BorderStyle.Double;
                case CellBorderLineStyle.Hair: return BorderStyle.Hair;
                default: return BorderStyle.None;
            }
        }
    }

    /// <summary>The font of a cell format; each change picks (or makes) a workbook font with the new settings.</summary>
    public class CellFont
    {
        private readonly CellFormat format;
        internal CellFont(CellFormat format) { this.format = format; }

        public ExcelDefaultableBoolean Bold
        {
            // Default counts as false here, so it clears bold instead of leaving it to the
            // inherited format as Infragistics does.
            set { Change(value == ExcelDefaultableBoolean.True, null); }
        }

        public WorkbookColorInfo ColorInfo
        {
            set { Change(null, value == null ? (short?)null : format.Sheet.Workbook.ColorIndex(value.Color)); }
        }

        private void Change(bool? bold, short? color)
        {
            IWorkbook book = format.Sheet.Workbook.Book;
            IFont current = format.CurrentStyle().GetFont(book);
            bool wantBold = bold ?? current.IsBold;
            short wantColor = color ?? current.Color;
            IFont font = book.FindFont(wantBold, wantColor, (short)current.FontHeight, current.FontName, current.IsItalic, current.IsStrikeout, current.TypeOffset, current.Underline);
            if (font == null)
            {
                // A newly made font copies only bold, colour, height, name and italic from the
                // current one, so strikeout, super- or subscript and underline are lost in this
                // stub, though Infragistics keeps them when one property changes.
                font = book.CreateFont();
                font.IsBold = wantBold;
                font.Color = wantColor;
                font.FontHeight = current.FontHeight;
                font.FontName = current.FontName;
                font.IsItalic = current.IsItalic;
            }
            format.Set(CellUtil.FONT, font.Index);
        }
    }
}
