// Stand-in for Microsoft.Office.Interop.Excel: Excel itself is not here (no COM under Mono).
// Only the members that 002_TIPSY's modExcel.tableToExcel calls. The cells it is given are kept;
// formats, merges and page setup are only accepted. When Application.Visible is set to true (the point where
// Excel would show the sheet to the user), every sheet of every workbook is written as a tab-separated text
// file, one line per row from row 1, one field per column from column A; line breaks within a cell become a
// space. The file is the path in the environment variable EXCEL_STANDIN_OUT, or else
// %TEMP%/ExcelStandIn/<sheet name>.txt (the first sheet is "Sheet1"); it is overwritten on each call.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlHAlign { xlHAlignCenter }

    public enum XlVAlign { xlVAlignCenter }

    public enum XlLineStyle { xlContinuous }

    public enum XlPageOrientation { xlLandscape }

    public class Application
    {
        private bool visible;

        public Application()
        {
            Workbooks = new Workbooks();
        }

        public Workbooks Workbooks { get; private set; }

        public bool Visible
        {
            get { return visible; }
            set
            {
                visible = value;
                if (value) Workbooks.Write();
            }
        }

        public bool DisplayAlerts { get; set; }

        // Closes Excel: its workbooks are let go unwritten.
        public void Quit()
        {
            Workbooks = new Workbooks();
        }
    }

    public class Workbooks
    {
        private readonly List<Workbook> books = new List<Workbook>();

        public Workbook Add(object template)
        {
            var book = new Workbook();
            books.Add(book);
            return book;
        }

        internal void Write()
        {
            foreach (var book in books)
                foreach (var sheet in book.Worksheets.List)
                    sheet.Write();
        }
    }

    public class Workbook
    {
        public Workbook()
        {
            Worksheets = new Sheets();
            Worksheets.List.Add(new Worksheet("Sheet1"));
        }

        public Sheets Worksheets { get; private set; }
    }

    public class Sheets
    {
        internal readonly List<Worksheet> List = new List<Worksheet>();

        // Sheets are numbered from 1.
        public object this[object index]
        {
            get { return List[Convert.ToInt32(index) - 1]; }
        }
    }

    public class Worksheet
    {
        internal readonly string Name;
        internal readonly SortedDictionary<int, SortedDictionary<int, object>> Values = new SortedDictionary<int, SortedDictionary<int, object>>();

        internal Worksheet(string name)
        {
            Name = name;
            PageSetup = new PageSetup();
        }

        // All the cells, from A1; Cells(row, column) = value sets one.
        public Range Cells
        {
            get { return new Range(this, "A1"); }
        }

        public Range Range(object cell1, object cell2 = null)
        {
            return new Range(this, cell2 == null ? Convert.ToString(cell1) : cell1 + ":" + cell2);
        }

        public PageSetup PageSetup { get; private set; }

        internal void Write()
        {
            string path = Environment.GetEnvironmentVariable("EXCEL_STANDIN_OUT");
            if (string.IsNullOrEmpty(path))
                path = Path.Combine(Path.Combine(Path.GetTempPath(), "ExcelStandIn"), Name + ".txt");
            string folder = Path.GetDirectoryName(Path.GetFullPath(path));
            Directory.CreateDirectory(folder);

            int lastColumn = 0;
            foreach (var row in Values.Values)
                foreach (int column in row.Keys)
                    lastColumn = Math.Max(lastColumn, column);

            var text = new StringBuilder();
            int lastRow = 0;
            foreach (var row in Values)
            {
                for (int r = lastRow + 1; r < row.Key; r++) text.AppendLine();
                lastRow = row.Key;
                for (int c = 1; c <= lastColumn; c++)
                {
                    if (c > 1) text.Append('\t');
                    object value;
                    if (row.Value.TryGetValue(c, out value))
                        text.Append(Convert.ToString(value, CultureInfo.InvariantCulture).Replace("\r\n", " ").Replace('\n', ' ').Replace('\r', ' ').Replace('\t', ' '));
                }
                text.AppendLine();
            }
            File.WriteAllText(path, text.ToString());
        }
    }

    public class Range
    {
        private readonly Worksheet sheet;
        private readonly int firstRow;
        private readonly int firstColumn;

        internal Range(Worksheet sheet, string address)
        {
            this.sheet = sheet;
            Address = address;
            Font = new Font();
            Interior = new Interior();
            Borders = new Borders();

            // The top left cell of an address such as "A1" or "AB3:AC4".
            string first = address.Split(':')[0];
            int i = 0;
            while (i < first.Length && char.IsLetter(first[i]))
            {
                firstColumn = firstColumn * 26 + (char.ToUpperInvariant(first[i]) - 'A' + 1);
                i++;
            }
            firstRow = int.Parse(first.Substring(i), CultureInfo.InvariantCulture);
        }

        internal string Address { get; private set; }

        // A cell counted from this range's top left cell, from 1; setting it sets that cell's value.
        public object this[object rowIndex, object columnIndex]
        {
            get
            {
                int row = firstRow + Convert.ToInt32(rowIndex) - 1;
                int column = firstColumn + Convert.ToInt32(columnIndex) - 1;
                return new Range(sheet, ColumnName(column) + row.ToString(CultureInfo.InvariantCulture));
            }
            set
            {
                int row = firstRow + Convert.ToInt32(rowIndex) - 1;
                int column = firstColumn + Convert.ToInt32(columnIndex) - 1;
                SortedDictionary<int, object> cells;
                if (!sheet.Values.TryGetValue(row, out cells))
                {
                    cells = new SortedDictionary<int, object>();
                    sheet.Values.Add(row, cells);
                }
                cells[column] = value;
            }
        }

        public object RowHeight { get; set; }

        public object ColumnWidth { get; set; }

        public object WrapText { get; set; }

        public object HorizontalAlignment { get; set; }

        public object VerticalAlignment { get; set; }

        public Font Font { get; private set; }

        public Interior Interior { get; private set; }

        public Borders Borders { get; private set; }

        public void Merge()
        {
        }

        private static string ColumnName(int column)
        {
            string name = "";
            for (; column > 0; column = (column - 1) / 26)
                name = (char)('A' + (column - 1) % 26) + name;
            return name;
        }
    }

    public class Font
    {
        public object Name { get; set; }

        public object Bold { get; set; }

        public object Size { get; set; }
    }

    public class Interior
    {
        public object Color { get; set; }
    }

    public class Borders
    {
        public object LineStyle { get; set; }

        public object Color { get; set; }
    }

    public class PageSetup
    {
        public string PrintArea { get; set; }

        public object Zoom { get; set; }

        public object FitToPagesWide { get; set; }

        public object FitToPagesTall { get; set; }

        public XlPageOrientation Orientation { get; set; }

        public string LeftFooter { get; set; }

        public string CenterFooter { get; set; }

        public string RightFooter { get; set; }
    }
}
