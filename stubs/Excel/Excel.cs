// Stand-in for Microsoft Excel driven through COM (Microsoft.Office.Interop.Excel), which cannot be
// had here: Application, Workbooks, Workbook, Sheets, Worksheet, Range and Font keep the workbook the
// program fills, and the served ClosedXML writes it to an .xlsx file on SaveAs/Save.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using ClosedXML.Excel;
using DocumentFormat.OpenXml.Packaging;
using OX = DocumentFormat.OpenXml.Spreadsheet;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlVAlign
    {
        xlVAlignBottom = -4107,
        xlVAlignCenter = -4108,
        xlVAlignDistributed = -4117,
        xlVAlignJustify = -4130,
        xlVAlignTop = -4160
    }

    public enum XlSaveAsAccessMode
    {
        xlNoChange = 1,
        xlShared = 2,
        xlExclusive = 3
    }

    internal static class Arg
    {
        /// <summary>True when a COM-style optional argument was left out (Type.Missing or Nothing).</summary>
        internal static bool Missing(object value) => value == null || value is System.Reflection.Missing;
    }

    /// <summary>Holds Application.Application (a member may not carry its own class's name in C#).</summary>
    public abstract class _Application
    {
        public Application Application => (Application)this;
    }

    public class Application : _Application
    {
        public Application()
        {
            Workbooks = new Workbooks(this);
        }

        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook { get; internal set; }
        public object ActiveSheet => ActiveWorkbook?.ActiveSheet;
        public Sheets Worksheets => Active().Worksheets;
        public Sheets Sheets => Active().Sheets;
        public Range Cells => ((Worksheet)Active().ActiveSheet).Cells;
        /// <summary>
        /// DisplayAlerts and AlertBeforeOverwriting are only stored here, so SaveAs and Save
        /// overwrite an existing file without asking, where Excel asks first while DisplayAlerts is
        /// true.
        /// </summary>
        public bool DisplayAlerts { get; set; } = true;
        public bool AlertBeforeOverwriting { get; set; } = true;
        /// <summary>
        /// Caption is only stored, since there is no Excel window for it to title.
        /// </summary>
        public string Caption { get; set; } = "Microsoft Excel";

        bool _visible;

        /// <summary>
        /// Showing Excel shows its open workbooks to the user: each is written to the temporary
        /// folder (if it has no file yet) and opened with the desktop's program for .xlsx files.
        /// </summary>
        public bool Visible
        {
            get => _visible;
            set
            {
                _visible = value;
                if (!value) return;
                foreach (var book in Workbooks.Open)
                {
                    if (book.FullName == null)
                    {
                        string folder = Path.Combine(Path.GetTempPath(), "Excel");
                        Directory.CreateDirectory(folder);
                        book.SaveAs(Path.Combine(folder, book.Name + ".xlsx"));
                    }
                    try
                    {
                        Process.Start(new ProcessStartInfo(book.FullName) { UseShellExecute = true });
                    }
                    catch (Exception ex)
                    {
                        Trace.WriteLine("No program opens " + book.FullName + ": " + ex.Message);
                    }
                }
            }
        }

        Workbook Active() => ActiveWorkbook ?? throw new InvalidOperationException("No workbook is open.");

        public void Quit()
        {
            // Quit closes every workbook without saving and asks nothing, whatever DisplayAlerts
            // holds, while Excel asks about unsaved workbooks when DisplayAlerts is true.
            foreach (var book in Workbooks.Open.ToList())
                book.Close();
        }
    }

    public class Workbooks
    {
        readonly Application _app;
        readonly List<Workbook> _books = new List<Workbook>();
        int _created;

        internal Workbooks(Application app) { _app = app; }

        internal IEnumerable<Workbook> Open => _books;

        public int Count => _books.Count;

        /// <summary>
        /// Template is ignored, so each new workbook is blank with one sheet, where Excel would
        /// base it on the given template file or sheet type.
        /// </summary>
        public Workbook Add(object Template = null)
        {
            var book = new Workbook(_app, "Book" + (++_created));
            _books.Add(book);
            _app.ActiveWorkbook = book;
            return book;
        }

        public void Close()
        {
            foreach (var book in _books.ToList())
                book.Close();
        }

        internal void Remove(Workbook book)
        {
            _books.Remove(book);
            if (_app.ActiveWorkbook == book)
                _app.ActiveWorkbook = _books.LastOrDefault();
        }
    }

    public class Workbook
    {
        readonly Application _app;
        internal readonly XLWorkbook Book = new XLWorkbook();
        internal int SheetsCreated;
        bool _readOnlyRecommended;

        internal Workbook(Application app, string name)
        {
            _app = app;
            Name = name;
            Sheets = new Sheets(this);
            ActiveSheet = Sheets.Create(null);
        }

        public Application Application => _app;
        public string Name { get; private set; }
        public string FullName { get; private set; }
        public Sheets Sheets { get; }
        public Sheets Worksheets => Sheets;
        public object ActiveSheet { get; internal set; }

        /// <summary>
        /// Writes the workbook as .xlsx (whatever FileFormat asks). A file-open password cannot be
        /// written by this stand-in and is refused rather than left out; ReadOnlyRecommended is kept.
        /// </summary>
        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null,
            XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlNoChange, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            if (Arg.Missing(Filename) || string.IsNullOrWhiteSpace(Filename.ToString()))
                throw new ArgumentException("SaveAs needs a file name.", nameof(Filename));
            if (!Arg.Missing(Password) && Password.ToString() != "")
                throw new NotSupportedException("This Excel stand-in cannot write a workbook protected by a password.");
            if (!Arg.Missing(ReadOnlyRecommended))
                _readOnlyRecommended = Convert.ToBoolean(ReadOnlyRecommended, CultureInfo.InvariantCulture);

            string path = Path.GetFullPath(Filename.ToString());
            if (Path.GetExtension(path) == "")
                path += ".xlsx";
            Write(path);
            FullName = path;
            Name = Path.GetFileName(path);
        }

        /// <summary>Saves to the workbook's file; one never saved goes to the user's documents as its name.</summary>
        public void Save()
        {
            if (FullName == null)
                SaveAs(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Name + ".xlsx"));
            else
                Write(FullName);
        }

        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            // With SaveChanges left out, the workbook is dropped unsaved and nothing is asked,
            // while Excel asks whether to save changes when DisplayAlerts is true.
            if (!Arg.Missing(SaveChanges) && Convert.ToBoolean(SaveChanges, CultureInfo.InvariantCulture))
            {
                if (!Arg.Missing(Filename)) SaveAs(Filename); else Save();
            }
            _app.Workbooks.Remove(this);
        }

        void Write(string path)
        {
            using (var memory = new MemoryStream())
            {
                Book.SaveAs(memory);
                if (_readOnlyRecommended)
                    MarkReadOnlyRecommended(memory);
                File.WriteAllBytes(path, memory.ToArray());
            }
        }

        static void MarkReadOnlyRecommended(Stream package)
        {
            using (var doc = SpreadsheetDocument.Open(package, true))
            {
                var workbook = doc.WorkbookPart.Workbook;
                var sharing = workbook.GetFirstChild<OX.FileSharing>();
                if (sharing == null)
                {
                    sharing = new OX.FileSharing();
                    var fileVersion = workbook.GetFirstChild<OX.FileVersion>();
                    if (fileVersion != null) workbook.InsertAfter(sharing, fileVersion);
                    else workbook.PrependChild(sharing);
                }
                sharing.ReadOnlyRecommended = true;
                workbook.Save();
            }
        }
    }

    public class Sheets
    {
        readonly Workbook _book;

        internal Sheets(Workbook book) { _book = book; }

        public int Count => _book.Book.Worksheets.Count;

        /// <summary>A sheet by its name (any case) or by its 1-based position.</summary>
        [IndexerName("Item")]
        public object this[object Index]
        {
            get
            {
                IXLWorksheet sheet;
                if (Index is string name)
                {
                    // An unknown name gives an ArgumentException here, where Excel raises a
                    // COMException.
                    if (!_book.Book.Worksheets.TryGetWorksheet(name, out sheet))
                        throw new ArgumentException("There is no sheet named " + name + ".");
                }
                else
                    sheet = _book.Book.Worksheet(Convert.ToInt32(Index, CultureInfo.InvariantCulture));
                return new Worksheet(_book, sheet);
            }
        }

        /// <summary>Adds a sheet before the active one (or before/after the given sheet) and makes it active.</summary>
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            // Count and Type are ignored, so each call adds one worksheet, where Excel adds Count
            // sheets.
            int position;
            if (!Arg.Missing(Before)) position = ((Worksheet)Before).Sheet.Position;
            else if (!Arg.Missing(After)) position = ((Worksheet)After).Sheet.Position + 1;
            else position = ((Worksheet)_book.ActiveSheet).Sheet.Position;
            var sheet = Create(position);
            _book.ActiveSheet = sheet;
            return sheet;
        }

        internal Worksheet Create(int? position)
        {
            string name;
            do name = "Sheet" + (++_book.SheetsCreated);
            while (_book.Book.Worksheets.Contains(name));
            var sheet = position == null ? _book.Book.Worksheets.Add(name) : _book.Book.Worksheets.Add(name, position.Value);
            return new Worksheet(_book, sheet);
        }
    }

    public class Worksheet
    {
        internal const int MaxRows = 1048576, MaxColumns = 16384;

        internal Worksheet(Workbook book, IXLWorksheet sheet)
        {
            Parent = book;
            Sheet = sheet;
        }

        internal IXLWorksheet Sheet { get; }
        public Workbook Parent { get; }

        public string Name
        {
            get => Sheet.Name;
            set => Sheet.Name = value;
        }

        public Range Cells => new Range(this, 1, 1, MaxRows, MaxColumns);
        /// <summary>
        /// Columns and Rows are the whole-sheet range, so Columns(i) or Rows(i) do not pick one
        /// column or row as in Excel; this Range offers only the two-index indexer.
        /// </summary>
        public Range Columns => Cells;
        public Range Rows => Cells;

        /// <summary>The range between two cells given as A1 references (or Range objects).</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            var first = Ref(Cell1);
            var last = Arg.Missing(Cell2) ? first : Ref(Cell2);
            return new Range(this, Math.Min(first.r1, last.r1), Math.Min(first.c1, last.c1),
                Math.Max(first.r2, last.r2), Math.Max(first.c2, last.c2));
        }

        (int r1, int c1, int r2, int c2) Ref(object cell)
        {
            if (cell is Range r) return (r.Row1, r.Col1, r.Row2, r.Col2);
            var range = Sheet.Range(cell.ToString()).RangeAddress;
            return (range.FirstAddress.RowNumber, range.FirstAddress.ColumnNumber,
                range.LastAddress.RowNumber, range.LastAddress.ColumnNumber);
        }

        public void Select() => Sheet.Select();
        public void Activate() => Parent.ActiveSheet = this;

        public override bool Equals(object obj) => obj is Worksheet w && w.Sheet == Sheet;
        public override int GetHashCode() => Sheet.GetHashCode();
    }

    public class Range
    {
        internal Range(Worksheet sheet, int row1, int col1, int row2, int col2)
        {
            Worksheet = sheet;
            Row1 = row1; Col1 = col1; Row2 = row2; Col2 = col2;
        }

        public Worksheet Worksheet { get; }
        internal int Row1 { get; }
        internal int Col1 { get; }
        internal int Row2 { get; }
        internal int Col2 { get; }

        IXLRange XL => Worksheet.Sheet.Range(Row1, Col1, Row2, Col2);

        /// <summary>The style of the range; whole rows or whole columns are styled as rows or columns.</summary>
        internal IXLStyle Style
        {
            get
            {
                var sheet = Worksheet.Sheet;
                if (Col1 == 1 && Col2 == Worksheet.MaxColumns) return sheet.Rows(Row1, Row2).Style;
                if (Row1 == 1 && Row2 == Worksheet.MaxRows) return sheet.Columns(Col1, Col2).Style;
                return XL.Style;
            }
        }

        public int Row => Row1;
        public int Column => Col1;

        /// <summary>The cell at (RowIndex, ColumnIndex), counted from this range's top-left cell; setting it sets the cell's value.</summary>
        [IndexerName("Item")]
        public object this[object RowIndex, object ColumnIndex]
        {
            get => Cell(RowIndex, ColumnIndex);
            set
            {
                var cell = Cell(RowIndex, ColumnIndex);
                cell.Value = value is Range r ? r.Value : value;
            }
        }

        Range Cell(object rowIndex, object columnIndex)
        {
            int row = Row1 + Convert.ToInt32(rowIndex, CultureInfo.InvariantCulture) - 1;
            int col = Col1 + Convert.ToInt32(columnIndex, CultureInfo.InvariantCulture) - 1;
            return new Range(Worksheet, row, col, row, col);
        }

        /// <summary>The value of the top-left cell; setting it fills every cell of the range.</summary>
        public object Value
        {
            // For a range of more than one cell, Excel's getter gives a two-dimensional array
            // instead.
            get
            {
                var v = Worksheet.Sheet.Cell(Row1, Col1).Value;
                if (v.IsBlank) return null;
                if (v.IsNumber) return v.GetNumber();
                if (v.IsBoolean) return v.GetBoolean();
                if (v.IsDateTime) return v.GetDateTime();
                if (v.IsTimeSpan) return v.GetTimeSpan();
                return v.ToString();
            }
            set
            {
                var cellValue = ToCellValue(value);
                if (Row1 == Row2 && Col1 == Col2) Worksheet.Sheet.Cell(Row1, Col1).Value = cellValue;
                else XL.Value = cellValue;
            }
        }

        public object Value2
        {
            // Value2 is the same as Value here, so date cells come back as DateTime, while Excel's
            // Value2 gives dates as serial numbers.
            get => Value;
            set => Value = value;
        }

        static XLCellValue ToCellValue(object value)
        {
            if (value == null || value is DBNull) return Blank.Value;
            try
            {
                return XLCellValue.FromObject(value, CultureInfo.CurrentCulture);
            }
            catch (Exception)
            {
                return value.ToString();
            }
        }

        public Font Font => new Font(this);

        object _horizontalAlignment;

        public object HorizontalAlignment
        {
            // Gives back only a value set through this same Range object, and null otherwise,
            // while Excel reads the alignment the cells have.
            get => _horizontalAlignment;
            set
            {
                _horizontalAlignment = value;
                Style.Alignment.Horizontal = ToHorizontal(Convert.ToInt32(value, CultureInfo.InvariantCulture));
            }
        }

        static XLAlignmentHorizontalValues ToHorizontal(int excel)
        {
            switch (excel)
            {
                case -4108: return XLAlignmentHorizontalValues.Center;
                case -4131: return XLAlignmentHorizontalValues.Left;
                case -4152: return XLAlignmentHorizontalValues.Right;
                case -4130: return XLAlignmentHorizontalValues.Justify;
                case -4117: return XLAlignmentHorizontalValues.Distributed;
                case 5: return XLAlignmentHorizontalValues.Fill;
                case 7: return XLAlignmentHorizontalValues.CenterContinuous;
                default: return XLAlignmentHorizontalValues.General;
            }
        }

        public Range Columns => this;
        public Range Rows => this;
        public Range EntireColumn => new Range(Worksheet, 1, Col1, Worksheet.MaxRows, Col2);
        public Range EntireRow => new Range(Worksheet, Row1, 1, Row2, Worksheet.MaxColumns);

        /// <summary>Fits the width of this range's columns to their contents (only columns in use are measured).</summary>
        public void AutoFit()
        {
            // Only column widths are fitted, also when called through Rows or EntireRow, while
            // Excel's Rows.AutoFit fits row heights.
            var last = Worksheet.Sheet.LastColumnUsed();
            if (last == null) return;
            int to = Math.Min(Col2, last.ColumnNumber());
            for (int c = Col1; c <= to; c++)
                Worksheet.Sheet.Column(c).AdjustToContents();
        }

        public void Select()
        {
            Worksheet.Sheet.SelectedRanges.RemoveAll();
            XL.Select();
            Worksheet.Sheet.Cell(Row1, Col1).SetActive();
        }

        public void Clear() => XL.Clear();
    }

    public class Font
    {
        readonly Range _range;

        internal Font(Range range) { _range = range; }

        IXLFont XL => _range.Style.Font;
        IXLFont First => _range.Worksheet.Sheet.Cell(_range.Row1, _range.Col1).Style.Font;

        public object Bold
        {
            get => First.Bold;
            set => XL.Bold = Convert.ToBoolean(value, CultureInfo.InvariantCulture);
        }

        public object Size
        {
            get => First.FontSize;
            set => XL.FontSize = Convert.ToDouble(value, CultureInfo.InvariantCulture);
        }
    }
}
