// Stand-in for ComponentOne's C1Excel, handing on to NPOI; only the members the program calls. Not the vendor's code.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace C1.C1Excel
{
    public enum FileFormat
    {
        OpenXml
    }

    public enum XLAlignHorzEnum
    {
        Center = HorizontalAlignment.Center
    }

    public enum XLAlignVertEnum
    {
        Center = VerticalAlignment.Center
    }

    public enum XLLineStyleEnum
    {
        Thin = BorderStyle.Thin,
        Medium = BorderStyle.Medium
    }

    /// <summary>A workbook: a new one is an .xls (HSSF) book; Load takes whatever kind the file is.</summary>
    public class C1XLBook
    {
        private readonly Dictionary<string, ICellStyle> _styles = new Dictionary<string, ICellStyle>();

        /// <summary>
        /// A new book here holds no sheet until Sheets.Add is called, whereas a new C1XLBook
        /// already has one empty sheet, so code that reads Sheets[0] of a fresh book fails here.
        /// </summary>
        public C1XLBook()
        {
            Workbook = new HSSFWorkbook();
            Sheets = new XLSheetCollection(this);
        }

        internal IWorkbook Workbook { get; private set; }

        public XLSheetCollection Sheets { get; private set; }

        public string Author
        {
            // Only an .xls (HSSF) book takes the author here; for a loaded .xlsx book the value is
            // dropped, whereas C1Excel keeps it for either format.
            set
            {
                var hssf = Workbook as HSSFWorkbook;
                if (hssf != null)
                {
                    hssf.CreateInformationProperties();
                    hssf.SummaryInformation.Author = value;
                }
            }
        }

        public void Load(string path, FileFormat format)
        {
            using (var stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                Workbook = WorkbookFactory.Create(stream);
            }
            _styles.Clear();
            Sheets = new XLSheetCollection(this);
            for (int i = 0; i < Workbook.NumberOfSheets; i++)
            {
                Sheets.Add(new XLSheet(this, Workbook.GetSheetAt(i)));
            }
        }

        public void Save(string path)
        {
            // The list may have been cleared and refilled: drop the sheets left out, put the rest in its order.
            for (int i = Workbook.NumberOfSheets - 1; i >= 0; i--)
            {
                if (!Sheets.Contains(Workbook.GetSheetName(i)))
                {
                    Workbook.RemoveSheetAt(i);
                }
            }
            for (int i = 0; i < Sheets.Count; i++)
            {
                Workbook.SetSheetOrder(Sheets[i].Sheet.SheetName, i);
            }
            using (var stream = new FileStream(path, FileMode.Create, FileAccess.Write))
            {
                Workbook.Write(stream);
            }
        }

        /// <summary>The book keeps its kind: a new one is written as .xls, a loaded one as it was read.</summary>
        public void Save(string path, FileFormat format)
        {
            Save(path);
        }

        /// <summary>One NPOI style per distinct look, since an .xls file holds at most 4000 styles.</summary>
        internal ICellStyle GetStyle(XLStyle s)
        {
            Font f = s.Font;
            string key = string.Join("|", s.AlignHorz, s.AlignVert, s.BackColor.ToArgb(), s.BorderBottom, s.BorderRight,
                f == null ? "" : f.OriginalFontName + f.Name + f.SizeInPoints + f.Style, s.Format, s.Rotation);
            ICellStyle cs;
            if (_styles.TryGetValue(key, out cs))
            {
                return cs;
            }
            cs = Workbook.CreateCellStyle();
            if (s.AlignHorz.HasValue)
            {
                cs.Alignment = (HorizontalAlignment)s.AlignHorz.Value;
            }
            if (s.AlignVert.HasValue)
            {
                cs.VerticalAlignment = (VerticalAlignment)s.AlignVert.Value;
            }
            if (s.BorderBottom.HasValue)
            {
                cs.BorderBottom = (BorderStyle)s.BorderBottom.Value;
            }
            if (s.BorderRight.HasValue)
            {
                cs.BorderRight = (BorderStyle)s.BorderRight.Value;
            }
            if (!s.BackColor.IsEmpty)
            {
                Color c = s.BackColor;
                cs.FillPattern = FillPattern.SolidForeground;
                var hssf = Workbook as HSSFWorkbook;
                if (hssf != null)
                {
                    cs.FillForegroundColor = hssf.GetCustomPalette().FindSimilarColor(c.R, c.G, c.B).Indexed;
                }
                else
                {
                    ((XSSFCellStyle)cs).SetFillForegroundColor(new XSSFColor(new[] { c.R, c.G, c.B }));
                }
            }
            if (f != null)
            {
                IFont font = Workbook.CreateFont();
                font.FontName = f.OriginalFontName ?? f.Name; // Mono's Name is the font found in its place
                font.FontHeightInPoints = f.SizeInPoints;
                font.IsBold = f.Bold;
                font.IsItalic = f.Italic;
                cs.SetFont(font);
            }
            if (s.Format != null)
            {
                cs.DataFormat = Workbook.CreateDataFormat().GetFormat(s.Format);
            }
            // 91..180 count downwards (180 is text turned a quarter clockwise); NPOI takes that as -1..-90.
            cs.Rotation = (short)(s.Rotation > 90 ? 90 - s.Rotation : s.Rotation);
            _styles.Add(key, cs);
            return cs;
        }
    }

    public class XLSheetCollection
    {
        private readonly C1XLBook _book;
        private readonly List<XLSheet> _list = new List<XLSheet>();

        internal XLSheetCollection(C1XLBook book)
        {
            _book = book;
        }

        internal int Count
        {
            get { return _list.Count; }
        }

        public XLSheet this[int index]
        {
            get { return _list[index]; }
        }

        public XLSheet Add(string name)
        {
            return Add(new XLSheet(_book, _book.Workbook.CreateSheet(name)));
        }

        public XLSheet Add(XLSheet sheet)
        {
            _list.Add(sheet);
            return sheet;
        }

        public void Clear()
        {
            _list.Clear();
        }

        public bool Contains(string name)
        {
            return _list.Any(s => string.Equals(s.Sheet.SheetName, name, StringComparison.OrdinalIgnoreCase));
        }
    }

    public class XLSheet
    {
        internal XLSheet(C1XLBook book, ISheet sheet)
        {
            Book = book;
            Sheet = sheet;
            Rows = new XLRowCollection(sheet);
            Columns = new XLColumnCollection(book, sheet);
        }

        internal C1XLBook Book { get; private set; }

        internal ISheet Sheet { get; private set; }

        public XLRowCollection Rows { get; private set; }

        public XLColumnCollection Columns { get; private set; }

        public XLCell this[int row, int col]
        {
            get { return new XLCell(this, row, col); }
        }

        public XLCell GetCell(int row, int col)
        {
            return new XLCell(this, row, col);
        }
    }

    public class XLRowCollection
    {
        private readonly ISheet _sheet;

        internal XLRowCollection(ISheet sheet)
        {
            _sheet = sheet;
        }

        public int Count
        {
            get { return _sheet.PhysicalNumberOfRows == 0 ? 0 : _sheet.LastRowNum + 1; }
        }
    }

    public class XLColumnCollection
    {
        private readonly C1XLBook _book;
        private readonly ISheet _sheet;
        private int _count;

        internal XLColumnCollection(C1XLBook book, ISheet sheet)
        {
            _book = book;
            _sheet = sheet;
        }

        /// <summary>Appends the column after the ones added before; its width is in pixels.</summary>
        public void Add(XLColumn column)
        {
            int index = _count++;
            if (column.Width > 0)
            {
                _sheet.SetColumnWidth(index, column.Width * 256 / 7);
            }
            if (column.Style != null)
            {
                _sheet.SetDefaultColumnStyle(index, _book.GetStyle(column.Style));
            }
        }
    }

    public class XLColumn
    {
        public int Width { get; set; }

        public XLStyle Style { get; set; }
    }

    public class XLStyle
    {
        public XLStyle(C1XLBook book)
        {
        }

        public XLAlignHorzEnum? AlignHorz { get; set; }

        public XLAlignVertEnum? AlignVert { get; set; }

        public Color BackColor { get; set; }

        public XLLineStyleEnum? BorderBottom { get; set; }

        public XLLineStyleEnum? BorderRight { get; set; }

        public Font Font { get; set; }

        public string Format { get; set; }

        public int Rotation { get; set; }
    }

    /// <summary>A place on a sheet; the NPOI cell is made only when something is written to it.</summary>
    public class XLCell
    {
        private readonly XLSheet _sheet;
        private readonly int _row;
        private readonly int _col;

        internal XLCell(XLSheet sheet, int row, int col)
        {
            _sheet = sheet;
            _row = row;
            _col = col;
        }

        public object Value
        {
            get
            {
                ICell cell = Find();
                if (cell == null)
                {
                    return null;
                }
                CellType type = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
                switch (type)
                {
                    case CellType.Numeric:
                        return DateUtil.IsCellDateFormatted(cell) ? (object)cell.DateCellValue : cell.NumericCellValue;
                    case CellType.String:
                        return cell.StringCellValue;
                    case CellType.Boolean:
                        return cell.BooleanCellValue;
                    default:
                        return null;
                }
            }
            set
            {
                ICell cell = Make();
                if (value == null)
                {
                    cell.SetBlank();
                }
                else if (value is DateTime)
                {
                    cell.SetCellValue((DateTime)value);
                }
                else if (value is double)
                {
                    cell.SetCellValue((double)value);
                }
                else
                {
                    // Any value that is not a DateTime or a double, such as an int, a decimal or a
                    // bool, is stored here as text, whereas C1Excel stores numbers and booleans as
                    // numeric and boolean cells.
                    cell.SetCellValue(value.ToString());
                }
            }
        }

        public string Text
        {
            get
            {
                ICell cell = Find();
                return cell == null ? "" : new DataFormatter().FormatCellValue(cell);
            }
        }

        public XLStyle Style
        {
            set { Make().CellStyle = _sheet.Book.GetStyle(value); }
        }

        public void SetValue(object value, XLStyle style)
        {
            Value = value;
            Style = style;
        }

        private ICell Find()
        {
            IRow row = _sheet.Sheet.GetRow(_row);
            return row == null ? null : row.GetCell(_col);
        }

        private ICell Make()
        {
            ICell cell = Find();
            if (cell == null)
            {
                IRow row = _sheet.Sheet.GetRow(_row) ?? _sheet.Sheet.CreateRow(_row);
                cell = row.CreateCell(_col);
                // A new cell takes its column's style, as Columns.Add set it.
                ICellStyle cs = _sheet.Sheet.GetColumnStyle(_col);
                if (cs != null)
                {
                    cell.CellStyle = cs;
                }
            }
            return cell;
        }
    }
}
