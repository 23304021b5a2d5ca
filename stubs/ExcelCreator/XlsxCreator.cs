// Stand-in for the AdvanceSoftware ExcelCreator library (XlsxCreator and its enums), which is not served.
// Only the members the PeltaTor parts call; the .xlsx work is handed to ClosedXML.
// Cells are addressed 0-based as Pos(column, row); a maximum point is inclusive and (-1, -1) for an empty sheet.
using System;
using System.Drawing;
using ClosedXML.Excel;

namespace AdvanceSoftware.ExcelCreator
{
    /// <summary>File format of a created book; only .xlsx is written.</summary>
    public enum xlsxVersion
    {
        ver2007 = 0,
    }

    /// <summary>How the end point of a sheet is asked for. Every member gives the bottom-right corner of the used cells.</summary>
    public enum MaxEndPoint
    {
        Pos = 0,
        xlkMaxPos = 1,
        PLURAL = 2,
        分かる範囲 = 3,
    }
}

namespace AdvanceSoftware.ExcelCreator.Xlsx
{
    /// <summary>One open book at a time: created, opened for update or read; the current sheet is SheetNo.</summary>
    public class XlsxCreator : IDisposable
    {
        private XLWorkbook _book;
        private string _fileName;
        private bool _readOnly;
        private int _sheetNo;

        /// <summary>Starts a new book of sheetCount sheets, saved to fileName by CloseBook(True).</summary>
        public void CreateBook(string fileName, int sheetCount, xlsxVersion version)
        {
            CloseBook(false);
            _book = new XLWorkbook();
            for (int i = 0; i < Math.Max(sheetCount, 1); i++)
            {
                _book.Worksheets.Add();
            }
            Open(fileName, false);
        }

        /// <summary>Opens fileName for update, or the template when one is named; CloseBook(True) saves to fileName.</summary>
        public void OpenBook(string fileName, string templateFile)
        {
            CloseBook(false);
            _book = new XLWorkbook(string.IsNullOrEmpty(templateFile) ? fileName : templateFile);
            Open(fileName, false);
        }

        /// <summary>Opens fileName for reading; CloseBook never writes it back.</summary>
        public void ReadBook(string fileName)
        {
            CloseBook(false);
            _book = new XLWorkbook(fileName);
            Open(fileName, true);
        }

        private void Open(string fileName, bool readOnly)
        {
            _fileName = fileName;
            _readOnly = readOnly;
            _sheetNo = 0;
        }

        /// <summary>Closes the book, saving it first when save is set and it was not opened by ReadBook.</summary>
        public void CloseBook(bool save)
        {
            if (_book == null) return;
            try
            {
                if (save && !_readOnly) _book.SaveAs(_fileName);
            }
            finally
            {
                _book.Dispose();
                _book = null;
            }
        }

        public int SheetCount
        {
            get { return Book.Worksheets.Count; }
        }

        /// <summary>0-based index of the current sheet.</summary>
        public int SheetNo
        {
            get { return _sheetNo; }
            set
            {
                if (value < 0 || value >= SheetCount) throw new ArgumentOutOfRangeException("value", value, "no such sheet");
                _sheetNo = value;
            }
        }

        /// <summary>Index of the sheet named name (case-insensitive), -1 when there is none.</summary>
        public int SheetNo2(string name)
        {
            IXLWorksheet sheet;
            return Book.Worksheets.TryGetWorksheet(name, out sheet) ? sheet.Position - 1 : -1;
        }

        /// <summary>Name of the current sheet.</summary>
        public string SheetName
        {
            get { return Sheet.Name; }
            set { Sheet.Name = value; }
        }

        /// <summary>Name of the sheet at the 0-based index.</summary>
        public string SheetName2(int index)
        {
            return Book.Worksheet(index + 1).Name;
        }

        /// <summary>Adds count sheets after the last one.</summary>
        public void AddSheet(int count)
        {
            for (int i = 0; i < count; i++)
            {
                Book.Worksheets.Add();
            }
        }

        /// <summary>Last used column (X) and row (Y) of the current sheet, counting formatted cells too.</summary>
        public Point GetMaxArea(MaxEndPoint point = MaxEndPoint.xlkMaxPos)
        {
            return EndOf(Sheet.RangeUsed(XLCellsUsedOptions.All));
        }

        /// <summary>Last column (X) and row (Y) of the current sheet that hold a value.</summary>
        public Point GetMaxData(MaxEndPoint point)
        {
            return EndOf(Sheet.RangeUsed(XLCellsUsedOptions.AllContents));
        }

        private static Point EndOf(IXLRange used)
        {
            if (used == null) return new Point(-1, -1);
            return new Point(used.RangeAddress.LastAddress.ColumnNumber - 1, used.RangeAddress.LastAddress.RowNumber - 1);
        }

        /// <summary>The cell at the 0-based column and row of the current sheet.</summary>
        public XlsxCell Pos(int column, int row)
        {
            return new XlsxCell(Sheet.Cell(row + 1, column + 1));
        }

        public void Dispose()
        {
            CloseBook(false);
        }

        private XLWorkbook Book
        {
            get
            {
                if (_book == null) throw new InvalidOperationException("No book is open.");
                return _book;
            }
        }

        private IXLWorksheet Sheet
        {
            get { return Book.Worksheet(_sheetNo + 1); }
        }
    }

    /// <summary>One cell, read and written as text (Str), a number (Long, Int64, Double) or a plain value (Value).</summary>
    public class XlsxCell
    {
        private readonly IXLCell _cell;

        internal XlsxCell(IXLCell cell)
        {
            _cell = cell;
        }

        /// <summary>The cell as text: a number (and a date, as its serial number) in invariant form, empty for a blank cell.</summary>
        public string Str
        {
            get { return Convert.ToString(Value, System.Globalization.CultureInfo.InvariantCulture); }
            set { _cell.Value = value ?? string.Empty; }
        }

        /// <summary>Text as String, numbers, dates and times as Double, TRUE/FALSE as Boolean, a blank cell as an empty string (callers take CStr(.Value).Length).</summary>
        public object Value
        {
            get
            {
                XLCellValue v = _cell.Value;
                switch (v.Type)
                {
                    case XLDataType.Blank: return string.Empty;
                    case XLDataType.Boolean: return v.GetBoolean();
                    case XLDataType.Number: return v.GetNumber();
                    case XLDataType.DateTime: return v.GetDateTime().ToOADate();
                    case XLDataType.TimeSpan: return v.GetTimeSpan().TotalDays;
                    default: return v.ToString();
                }
            }
            set
            {
                if (value == null || value is DBNull) _cell.Value = Blank.Value;
                else if (value is string) _cell.Value = (string)value;
                else if (value is bool) _cell.Value = (bool)value;
                else if (value is DateTime) _cell.Value = (DateTime)value;
                else _cell.Value = Convert.ToDouble(value, System.Globalization.CultureInfo.InvariantCulture);
            }
        }

        public int Long
        {
            get { return Convert.ToInt32(Value); }
            set { _cell.Value = value; }
        }

        public long Int64
        {
            get { return Convert.ToInt64(Value); }
            set { _cell.Value = value; }
        }

        public double Double
        {
            get { return Convert.ToDouble(Value); }
            set { _cell.Value = value; }
        }
    }
}
