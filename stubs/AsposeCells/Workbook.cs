// Stand-in for Aspose.Cells (served only with a paid licence): the workbook, sheet and cell members that
// RaldeVo.ExcelUtils calls, doing the work through NPOI's HSSF (Excel 97-2003 .xls) model.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NpoiUnderline = NPOI.SS.UserModel.FontUnderlineType;

namespace Aspose.Cells
{
    public enum FileFormatType { Excel97To2003 }

    public enum TextAlignmentType { General, Left, Center, Right, Top, Bottom, Justify }

    public enum BackgroundType { None, Solid, Gray6 }

    public enum CellBorderType { None, Thin, Medium, Thick, Dotted, Dashed, Double }

    public enum BorderType { LeftBorder, RightBorder, TopBorder, BottomBorder }

    public enum FontUnderlineType { None, Single }

    public enum ProtectionType { Contents }

    /// <summary>Stand-in: holds no licence and checks none; the NPOI writer needs none.</summary>
    public class License
    {
        /// <summary>
        /// The name is ignored and no file is read, so a licence file that does not exist raises no
        /// error here; Aspose.Cells throws when it cannot find the licence it is given.
        /// </summary>
        public void SetLicense(string licenseName) { }
    }

    public class Workbook
    {
        internal readonly HSSFWorkbook Book = new HSSFWorkbook();
        private readonly Dictionary<string, ICellStyle> styles = new Dictionary<string, ICellStyle>();
        private readonly Dictionary<string, IFont> fonts = new Dictionary<string, IFont>();

        public Workbook() : this(FileFormatType.Excel97To2003) { }

        public Workbook(FileFormatType fileFormatType)
        {
            Worksheets = new WorksheetCollection(this);
            Worksheets.Add();
        }

        public WorksheetCollection Worksheets { get; }

        /// <summary>Sets palette slot index (0-55) to the colour.</summary>
        public void ChangePalette(Color color, int index)
        {
            Book.GetCustomPalette().SetColorAtIndex((short)(index + 8), color.R, color.G, color.B);
        }

        public void Save(string fileName, FileFormatType fileFormatType)
        {
            using (var stream = new FileStream(fileName, FileMode.Create, FileAccess.Write))
                Book.Write(stream);
        }

        public void Save(string fileName)
        {
            string extension = Path.GetExtension(fileName).ToLowerInvariant();
            // Only .xls is written, and any other extension throws; Aspose.Cells picks the format
            // from the extension and saves .xlsx, .csv and other formats this way.
            if (extension != ".xls")
                throw new NotSupportedException("Only Excel 97-2003 (.xls) files are written: " + fileName);
            Save(fileName, FileFormatType.Excel97To2003);
        }

        internal short ColorIndex(Color color)
        {
            var similar = Book.GetCustomPalette().FindSimilarColor(color.R, color.G, color.B);
            return similar == null ? IndexedColors.Automatic.Index : similar.Indexed;
        }

        internal Color ColorOf(short index)
        {
            var color = Book.GetCustomPalette().GetColor(index);
            if (color == null) return Color.Empty;
            byte[] rgb = color.RGB;
            return Color.FromArgb(rgb[0], rgb[1], rgb[2]);
        }

        /// <summary>Finds or makes the one cell style matching the style's settings.</summary>
        internal ICellStyle CellStyleFor(Style style)
        {
            string fontKey = string.Join("|", style.Font.IsBold, style.Font.IsItalic, ColorIndex(style.Font.Color), style.Font.Size, style.Font.Underline);
            if (!fonts.TryGetValue(fontKey, out IFont font))
            {
                font = Book.CreateFont();
                font.IsBold = style.Font.IsBold;
                font.IsItalic = style.Font.IsItalic;
                if (!style.Font.Color.IsEmpty) font.Color = ColorIndex(style.Font.Color);
                if (style.Font.Size > 0) font.FontHeightInPoints = style.Font.Size;
                font.Underline = style.Font.Underline == FontUnderlineType.Single ? NpoiUnderline.Single : NpoiUnderline.None;
                fonts.Add(fontKey, font);
            }
            var key = new List<object> { fontKey, style.Pattern, ColorIndex(style.ForegroundColor), ColorIndex(style.BackgroundColor),
                style.HorizontalAlignment, style.VerticalAlignment, style.IsLocked, style.RotationAngle, style.Custom, style.Number, style.IndentLevel };
            foreach (BorderType side in Enum.GetValues(typeof(BorderType)))
            {
                key.Add(style.Borders[side].LineStyle);
                key.Add(ColorIndex(style.Borders[side].Color));
            }
            string styleKey = string.Join("|", key);
            if (styles.TryGetValue(styleKey, out ICellStyle cellStyle)) return cellStyle;

            cellStyle = Book.CreateCellStyle();
            cellStyle.SetFont(font);
            cellStyle.FillPattern = style.Pattern == BackgroundType.Solid ? FillPattern.SolidForeground
                : style.Pattern == BackgroundType.Gray6 ? FillPattern.LeastDots : FillPattern.NoFill;
            if (!style.ForegroundColor.IsEmpty) cellStyle.FillForegroundColor = ColorIndex(style.ForegroundColor);
            if (!style.BackgroundColor.IsEmpty) cellStyle.FillBackgroundColor = ColorIndex(style.BackgroundColor);
            cellStyle.Alignment = HorizontalOf(style.HorizontalAlignment);
            cellStyle.VerticalAlignment = VerticalOf(style.VerticalAlignment);
            cellStyle.IsLocked = style.IsLocked;
            cellStyle.Rotation = (short)style.RotationAngle;
            cellStyle.Indention = (short)style.IndentLevel;
            cellStyle.DataFormat = style.Custom != "" ? Book.CreateDataFormat().GetFormat(style.Custom) : (short)style.Number;
            cellStyle.BorderLeft = LineOf(style.Borders[BorderType.LeftBorder].LineStyle);
            cellStyle.BorderRight = LineOf(style.Borders[BorderType.RightBorder].LineStyle);
            cellStyle.BorderTop = LineOf(style.Borders[BorderType.TopBorder].LineStyle);
            cellStyle.BorderBottom = LineOf(style.Borders[BorderType.BottomBorder].LineStyle);
            cellStyle.LeftBorderColor = ColorIndex(style.Borders[BorderType.LeftBorder].Color);
            cellStyle.RightBorderColor = ColorIndex(style.Borders[BorderType.RightBorder].Color);
            cellStyle.TopBorderColor = ColorIndex(style.Borders[BorderType.TopBorder].Color);
            cellStyle.BottomBorderColor = ColorIndex(style.Borders[BorderType.BottomBorder].Color);
            styles.Add(styleKey, cellStyle);
            return cellStyle;
        }

        /// <summary>Reads an NPOI cell style back into a detached Style.</summary>
        internal Style StyleOf(ICellStyle cellStyle)
        {
            var style = new Style();
            IFont font = cellStyle.GetFont(Book);
            style.Font.IsBold = font.IsBold;
            style.Font.IsItalic = font.IsItalic;
            style.Font.Color = ColorOf(font.Color);
            style.Font.Size = (int)font.FontHeightInPoints;
            style.Font.Underline = font.Underline == NpoiUnderline.None ? FontUnderlineType.None : FontUnderlineType.Single;
            style.Pattern = cellStyle.FillPattern == FillPattern.SolidForeground ? BackgroundType.Solid
                : cellStyle.FillPattern == FillPattern.LeastDots ? BackgroundType.Gray6 : BackgroundType.None;
            style.ForegroundColor = ColorOf(cellStyle.FillForegroundColor);
            style.BackgroundColor = ColorOf(cellStyle.FillBackgroundColor);
            style.HorizontalAlignment = cellStyle.Alignment == HorizontalAlignment.Left ? TextAlignmentType.Left
                : cellStyle.Alignment == HorizontalAlignment.Center ? TextAlignmentType.Center
                : cellStyle.Alignment == HorizontalAlignment.Right ? TextAlignmentType.Right
                : cellStyle.Alignment == HorizontalAlignment.Justify ? TextAlignmentType.Justify : TextAlignmentType.General;
            style.VerticalAlignment = cellStyle.VerticalAlignment == NPOI.SS.UserModel.VerticalAlignment.Top ? TextAlignmentType.Top
                : cellStyle.VerticalAlignment == NPOI.SS.UserModel.VerticalAlignment.Center ? TextAlignmentType.Center
                : cellStyle.VerticalAlignment == NPOI.SS.UserModel.VerticalAlignment.Justify ? TextAlignmentType.Justify : TextAlignmentType.Bottom;
            style.IsLocked = cellStyle.IsLocked;
            style.RotationAngle = cellStyle.Rotation;
            style.IndentLevel = cellStyle.Indention;
            if (cellStyle.DataFormat < 0xA4) style.Number = cellStyle.DataFormat;
            else style.Custom = cellStyle.GetDataFormatString();
            ReadBorder(style, BorderType.LeftBorder, cellStyle.BorderLeft, cellStyle.LeftBorderColor);
            ReadBorder(style, BorderType.RightBorder, cellStyle.BorderRight, cellStyle.RightBorderColor);
            ReadBorder(style, BorderType.TopBorder, cellStyle.BorderTop, cellStyle.TopBorderColor);
            ReadBorder(style, BorderType.BottomBorder, cellStyle.BorderBottom, cellStyle.BottomBorderColor);
            return style;
        }

        private void ReadBorder(Style style, BorderType side, NPOI.SS.UserModel.BorderStyle line, short color)
        {
            style.Borders[side].Color = ColorOf(color);
            style.Borders[side].LineStyle = line == NPOI.SS.UserModel.BorderStyle.Thin ? CellBorderType.Thin
                : line == NPOI.SS.UserModel.BorderStyle.Medium ? CellBorderType.Medium
                : line == NPOI.SS.UserModel.BorderStyle.Thick ? CellBorderType.Thick
                : line == NPOI.SS.UserModel.BorderStyle.Dotted ? CellBorderType.Dotted
                : line == NPOI.SS.UserModel.BorderStyle.Dashed ? CellBorderType.Dashed
                : line == NPOI.SS.UserModel.BorderStyle.Double ? CellBorderType.Double : CellBorderType.None;
        }

        private static NPOI.SS.UserModel.BorderStyle LineOf(CellBorderType type)
        {
            switch (type)
            {
                case CellBorderType.Thin: return NPOI.SS.UserModel.BorderStyle.Thin;
                case CellBorderType.Medium: return NPOI.SS.UserModel.BorderStyle.Medium;
                case CellBorderType.Thick: return NPOI.SS.UserModel.BorderStyle.Thick;
                case CellBorderType.Dotted: return NPOI.SS.UserModel.BorderStyle.Dotted;
                case CellBorderType.Dashed: return NPOI.SS.UserModel.BorderStyle.Dashed;
                case CellBorderType.Double: return NPOI.SS.UserModel.BorderStyle.Double;
                default: return NPOI.SS.UserModel.BorderStyle.None;
            }
        }

        private static HorizontalAlignment HorizontalOf(TextAlignmentType type)
        {
            switch (type)
            {
                case TextAlignmentType.Left: return HorizontalAlignment.Left;
                case TextAlignmentType.Center: return HorizontalAlignment.Center;
                case TextAlignmentType.Right: return HorizontalAlignment.Right;
                case TextAlignmentType.Justify: return HorizontalAlignment.Justify;
                default: return HorizontalAlignment.General;
            }
        }

        private static NPOI.SS.UserModel.VerticalAlignment VerticalOf(TextAlignmentType type)
        {
            switch (type)
            {
                case TextAlignmentType.Top: return NPOI.SS.UserModel.VerticalAlignment.Top;
                case TextAlignmentType.Center: return NPOI.SS.UserModel.VerticalAlignment.Center;
                case TextAlignmentType.Justify: return NPOI.SS.UserModel.VerticalAlignment.Justify;
                default: return NPOI.SS.UserModel.VerticalAlignment.Bottom;
            }
        }
    }

    public class WorksheetCollection
    {
        private readonly Workbook workbook;
        private readonly List<Worksheet> sheets = new List<Worksheet>();

        internal WorksheetCollection(Workbook workbook) { this.workbook = workbook; }

        public int Count => sheets.Count;

        public Worksheet this[int index] => sheets[index];

        public Worksheet this[string name] => sheets.Find(s => s.Name == name);

        /// <summary>Appends a sheet named "SheetN" and returns its index.</summary>
        public int Add()
        {
            int number = sheets.Count + 1;
            while (workbook.Book.GetSheet("Sheet" + number) != null) number++;
            sheets.Add(new Worksheet(workbook, workbook.Book.CreateSheet("Sheet" + number)));
            return sheets.Count - 1;
        }
    }
}
