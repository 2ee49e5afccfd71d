// Stand-in for the Excel interop assembly (Microsoft.Office.Interop.Excel) that the workbook logging drives:
// Application, Workbooks, Workbook, Sheets, Worksheet, Range, Shapes, Shape and XlFileFormat, keeping the cells
// in memory. SaveAs/Save write the workbook for real: a .csv name gets the first sheet as CSV, any other name
// every sheet as an XML Spreadsheet 2003 document (which Excel opens); Open reads both back. Made visible, it shows
// each open workbook's sheets as text in a plain window.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml;

namespace Microsoft.Office.Core
{
    public enum MsoTriState { msoTrue = -1 }
}

namespace Microsoft.Office.Interop.Excel
{
    public enum XlFileFormat { xlWorkbookNormal = -4143, xlExcel9795 = 43, xlOpenXMLWorkbook = 51 }

    public class Application
    {
        public Application() { Workbooks = new Workbooks(); }
        /// <summary>
        /// Only stored; nothing here reads it, while Excel uses it to suppress prompts.
        /// </summary>
        public bool DisplayAlerts { get; set; } = true;
        private bool visible;
        /// <summary>Made visible, shows each open workbook in a plain read-only window (Excel's own is not rebuilt).</summary>
        public bool Visible { get { return visible; } set { visible = value; if (value) foreach (var wb in Workbooks.Items) wb.Show(); } }
        public Workbooks Workbooks { get; private set; }
        public void Quit() { Workbooks.Items.Clear(); }
    }

    public class Workbooks
    {
        internal readonly List<Workbook> Items = new List<Workbook>();

        public Workbook this[object index]
        {
            get
            {
                if (index is string) return Items.First(w => string.Equals(w.Name, (string)index, StringComparison.OrdinalIgnoreCase));
                return Items[Convert.ToInt32(index) - 1];
            }
        }

        public Workbook Add()
        {
            var wb = new Workbook(this) { Name = "Book" + (Items.Count + 1) };
            wb.Worksheets.Add();
            Items.Add(wb);
            return wb;
        }

        /// <summary>
        /// Reads only CSV or XML Spreadsheet 2003 files, so an .xlsx file, which Excel opens, fails
        /// here when parsed as XML.
        /// </summary>
        public Workbook Open(string filename)
        {
            var wb = new Workbook(this);
            wb.Load(filename);
            Items.Add(wb);
            return wb;
        }

        public int Count { get { return Items.Count; } }
    }

    public class Workbook
    {
        private readonly Workbooks owner;
        internal Workbook(Workbooks owner) { this.owner = owner; Worksheets = new Sheets(); }

        public string Name { get; internal set; }
        public string FullName { get; private set; }
        public XlFileFormat FileFormat { get; private set; } = XlFileFormat.xlOpenXMLWorkbook;
        public Sheets Worksheets { get; private set; }
        public Sheets Sheets { get { return Worksheets; } }

        /// <summary>
        /// fileFormat is stored, but the file content follows only the extension, so
        /// xlOpenXMLWorkbook still writes XML Spreadsheet 2003, unlike Excel, which writes the
        /// requested format.
        /// </summary>
        public void SaveAs(string filename, XlFileFormat fileFormat)
        {
            FullName = filename;
            Name = Path.GetFileName(filename);
            FileFormat = fileFormat;
            Save();
        }

        public void Save()
        {
            if (Path.GetExtension(FullName).Equals(".csv", StringComparison.OrdinalIgnoreCase))
                File.WriteAllText(FullName, Worksheets[1].ToCsv());
            else
                WriteXml();
        }

        /// <summary>
        /// Drops the workbook without saving or prompting, whereas Excel can prompt for unsaved
        /// changes.
        /// </summary>
        public void Close() { owner.Items.Remove(this); }

        internal void Show()
        {
            var form = new Form { Text = FullName ?? Name, Width = 800, Height = 500 };
            form.Controls.Add(new TextBox { Multiline = true, ReadOnly = true, WordWrap = false, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill,
                Text = string.Join("\r\n", Worksheets.Items.Select(sheet => "[" + sheet.Name + "]\r\n" + sheet.ToCsv())) });
            form.Show();
        }

        private void WriteXml()
        {
            using (var w = XmlWriter.Create(FullName, new XmlWriterSettings { Indent = true }))
            {
                const string ss = "urn:schemas-microsoft-com:office:spreadsheet";
                w.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
                w.WriteStartElement("Workbook", ss);
                w.WriteAttributeString("xmlns", "ss", null, ss);
                foreach (var sheet in Worksheets.Items)
                {
                    w.WriteStartElement("Worksheet", ss);
                    w.WriteAttributeString("Name", ss, sheet.Name);
                    w.WriteStartElement("Table", ss);
                    foreach (var row in sheet.Data.GroupBy(c => c.Key.Item1).OrderBy(g => g.Key))
                    {
                        w.WriteStartElement("Row", ss);
                        w.WriteAttributeString("Index", ss, row.Key.ToString());
                        foreach (var cell in row.OrderBy(c => c.Key.Item2))
                        {
                            w.WriteStartElement("Cell", ss);
                            w.WriteAttributeString("Index", ss, cell.Key.Item2.ToString());
                            w.WriteStartElement("Data", ss);
                            bool number = cell.Value is double || cell.Value is float || cell.Value is int || cell.Value is short || cell.Value is long || cell.Value is decimal;
                            w.WriteAttributeString("Type", ss, number ? "Number" : "String");
                            w.WriteString(Convert.ToString(cell.Value, CultureInfo.InvariantCulture));
                            w.WriteEndElement(); w.WriteEndElement();
                        }
                        w.WriteEndElement();
                    }
                    w.WriteEndElement(); w.WriteEndElement();
                }
                w.WriteEndElement();
            }
        }

        internal void Load(string filename)
        {
            FullName = filename;
            Name = Path.GetFileName(filename);
            if (Path.GetExtension(filename).Equals(".csv", StringComparison.OrdinalIgnoreCase))
            {
                var sheet = Worksheets.Add();
                var lines = File.ReadAllLines(filename);
                for (int r = 0; r < lines.Length; r++)
                {
                    var fields = Worksheet.SplitCsv(lines[r]);
                    // Fields stay strings, so numbers read from CSV come back as text, where Excel
                    // converts them to numbers.
                    for (int c = 0; c < fields.Count; c++) if (fields[c] != "") sheet.Data[Tuple.Create(r + 1, c + 1)] = fields[c];
                }
                return;
            }
            var doc = new XmlDocument();
            doc.Load(filename);
            var ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet");
            foreach (XmlElement ws in doc.SelectNodes("//ss:Worksheet", ns))
            {
                var sheet = Worksheets.Add();
                sheet.Name = ws.GetAttribute("Name", ns.LookupNamespace("ss"));
                foreach (XmlElement row in ws.SelectNodes("ss:Table/ss:Row", ns))
                {
                    int r = int.Parse(row.GetAttribute("Index", ns.LookupNamespace("ss")));
                    foreach (XmlElement cell in row.SelectNodes("ss:Cell", ns))
                    {
                        int c = int.Parse(cell.GetAttribute("Index", ns.LookupNamespace("ss")));
                        var data = (XmlElement)cell.SelectSingleNode("ss:Data", ns);
                        object v = data.InnerText;
                        if (data.GetAttribute("Type", ns.LookupNamespace("ss")) == "Number") v = double.Parse(data.InnerText, CultureInfo.InvariantCulture);
                        sheet.Data[Tuple.Create(r, c)] = v;
                    }
                }
            }
        }
    }

    public class Sheets
    {
        internal readonly List<Worksheet> Items = new List<Worksheet>();

        public Worksheet this[object index]
        {
            get
            {
                if (index is string) return Items.First(s => string.Equals(s.Name, (string)index, StringComparison.OrdinalIgnoreCase));
                return Items[Convert.ToInt32(index) - 1];
            }
        }

        public int Count { get { return Items.Count; } }

        /// <summary>Adds a new sheet before Before, after After, or else before the first sheet.</summary>
        public Worksheet Add(object Before = null, object After = null)
        {
            int n = 1;
            while (Items.Any(s => s.Name == "Sheet" + n)) n++;
            var sheet = new Worksheet(this) { Name = "Sheet" + n };
            int at = After is Worksheet ? Items.IndexOf((Worksheet)After) + 1 : Before is Worksheet ? Items.IndexOf((Worksheet)Before) : 0;
            Items.Insert(at, sheet);
            return sheet;
        }
    }

    public class Worksheet
    {
        private readonly Sheets owner;
        internal readonly Dictionary<Tuple<int, int>, object> Data = new Dictionary<Tuple<int, int>, object>();
        internal Worksheet(Sheets owner) { this.owner = owner; Shapes = new Shapes(); }

        public string Name { get; set; }
        public Shapes Shapes { get; private set; }

        /// <summary>
        /// Does nothing here, whereas Excel makes the sheet the active one.
        /// </summary>
        public void Activate() { }
        public void Delete() { owner.Items.Remove(this); }

        public void Move(object Before = null, object After = null)
        {
            if (Before == this || After == this) return;   // moved beside itself: the order stays
            owner.Items.Remove(this);
            // With neither Before nor After the sheet goes last here, whereas Excel moves it into
            // a new workbook.
            int at = After is Worksheet ? owner.Items.IndexOf((Worksheet)After) + 1 : Before is Worksheet ? owner.Items.IndexOf((Worksheet)Before) : owner.Items.Count;
            owner.Items.Insert(at, this);
        }

        public Range Cells(int row, int column) { return new Range(this, row, column, 1, 1); }

        public Range Range(Range cell1, Range cell2)
        {
            int r = Math.Min(cell1.Row, cell2.Row), c = Math.Min(cell1.Column, cell2.Column);
            return new Range(this, r, c, Math.Max(cell1.Row + cell1.RowCount, cell2.Row + cell2.RowCount) - r, Math.Max(cell1.Column + cell1.ColumnCount, cell2.Column + cell2.ColumnCount) - c);
        }

        /// <summary>
        /// Spans columns 1 to the last used column only, while Excel's row covers every column of
        /// the sheet.
        /// </summary>
        public Range Rows(int row) { return new Range(this, row, 1, 1, Math.Max(1, LastColumn)); }

        /// <summary>From A1 to the last row and column holding a value.</summary>
        public Range UsedRange
        {
            // Always starts at A1, whereas Excel's used range starts at the first used cell.
            get { return new Range(this, 1, 1, Math.Max(1, Data.Keys.Select(k => k.Item1).DefaultIfEmpty(1).Max()), Math.Max(1, LastColumn)); }
        }

        private int LastColumn { get { return Data.Keys.Select(k => k.Item2).DefaultIfEmpty(1).Max(); } }

        /// <summary>Pastes the clipboard's picture as a new shape at the selected cell.</summary>
        public void Paste() { Shapes.Add(Clipboard.ContainsImage() ? Clipboard.GetImage() : null); }
        /// <summary>
        /// Format is ignored, so only a clipboard image is pasted.
        /// </summary>
        public void PasteSpecial(object Format = null) { Paste(); }

        internal Range Selection;

        internal string ToCsv()
        {
            var sb = new StringBuilder();
            int rows = Data.Keys.Select(k => k.Item1).DefaultIfEmpty(0).Max(), cols = LastColumn;
            for (int r = 1; r <= rows; r++)
            {
                for (int c = 1; c <= cols; c++)
                {
                    object v;
                    string s = Data.TryGetValue(Tuple.Create(r, c), out v) ? Convert.ToString(v, CultureInfo.InvariantCulture) : "";
                    if (s.IndexOfAny(new[] { ',', '"', '\n', '\r' }) >= 0) s = "\"" + s.Replace("\"", "\"\"") + "\"";
                    sb.Append(c > 1 ? "," : "").Append(s);
                }
                sb.Append("\r\n");
            }
            return sb.ToString();
        }

        internal static List<string> SplitCsv(string line)
        {
            var fields = new List<string>();
            var sb = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < line.Length; i++)
            {
                char ch = line[i];
                if (quoted)
                {
                    if (ch == '"' && i + 1 < line.Length && line[i + 1] == '"') { sb.Append('"'); i++; }
                    else if (ch == '"') quoted = false;
                    else sb.Append(ch);
                }
                else if (ch == '"') quoted = true;
                else if (ch == ',') { fields.Add(sb.ToString()); sb.Clear(); }
                else sb.Append(ch);
            }
            fields.Add(sb.ToString());
            return fields;
        }
    }

    public class Font
    {
        public object Color { get; set; }
    }

    public class Range
    {
        // Excel's default cell size in points.
        private const double RowHeight = 15, ColumnWidth = 48;
        private readonly Worksheet sheet;
        internal readonly int Row, Column, RowCount, ColumnCount;

        internal Range(Worksheet sheet, int row, int column, int rows, int columns)
        {
            this.sheet = sheet; Row = row; Column = column; RowCount = rows; ColumnCount = columns;
            Font = new Font();
        }

        public Range Resize(int RowSize, int ColumnSize) { return new Range(sheet, Row, Column, RowSize, ColumnSize); }

        /// <summary>A single cell's value, or a two-dimensional array over the range.</summary>
        public object Value
        {
            get
            {
                object v;
                if (RowCount == 1 && ColumnCount == 1) return sheet.Data.TryGetValue(Tuple.Create(Row, Column), out v) ? v : null;
                // Zero-based here, whereas Excel returns arrays with lower bounds of 1.
                var a = new object[RowCount, ColumnCount];
                for (int r = 0; r < RowCount; r++)
                    for (int c = 0; c < ColumnCount; c++)
                        a[r, c] = sheet.Data.TryGetValue(Tuple.Create(Row + r, Column + c), out v) ? v : null;
                return a;
            }
            set
            {
                var a = value as Array;
                for (int r = 0; r < RowCount; r++)
                    for (int c = 0; c < ColumnCount; c++)
                    {
                        object v = a == null ? value : a.Rank == 2 ? (r <= a.GetUpperBound(0) && c <= a.GetUpperBound(1) ? a.GetValue(r, c) : null)
                                                                   : (c <= a.GetUpperBound(0) ? a.GetValue(c) : null);
                        var key = Tuple.Create(Row + r, Column + c);
                        // Values are kept as given, so an int stays an int, whereas Excel returns
                        // numbers as double.
                        if (v == null || v is DBNull) sheet.Data.Remove(key); else sheet.Data[key] = v;
                    }
            }
        }

        public Range Rows { get { return this; } }
        /// <summary>
        /// Row count, so Rows.Count matches Excel, but Excel's Range.Count on a range is its number
        /// of cells.
        /// </summary>
        public int Count { get { return RowCount; } }
        public Font Font { get; private set; }

        public double Left { get { return (Column - 1) * ColumnWidth; } }
        public double Top { get { return (Row - 1) * RowHeight; } }
        public double Width { get { return ColumnCount * ColumnWidth; } }
        public double Height { get { return RowCount * RowHeight; } }

        public object Select() { sheet.Selection = this; return true; }
    }

    public class Shapes
    {
        private readonly List<Shape> items = new List<Shape>();
        public int Count { get { return items.Count; } }
        public Shape Item(object index) { return items[Convert.ToInt32(index) - 1]; }

        internal Shape Add(Image picture)
        {
            var s = new Shape { Picture = picture, Width = picture?.Width ?? 0, Height = picture?.Height ?? 0 };
            items.Add(s);
            return s;
        }

        /// <summary>Places the picture file at Left/Top with the given size (the picture is read in now).</summary>
        public Shape AddPicture(string Filename, object LinkToFile, object SaveWithDocument, float Left, float Top, float Width, float Height)
        {
            Image picture;
            using (var img = Image.FromFile(Filename)) picture = new Bitmap(img);
            var s = Add(picture);
            s.Left = Left; s.Top = Top; s.Width = Width; s.Height = Height;
            return s;
        }
    }

    public class Shape
    {
        internal Image Picture;
        public float Left { get; set; }
        public float Top { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }

        /// <summary>Scales the height by factor, of the picture's own height when relativeToOriginal is true.</summary>
        public void ScaleHeight(float Factor, Core.MsoTriState RelativeToOriginalSize)
        {
            // Width stays unchanged, whereas Excel also scales it when the shape's aspect ratio is
            // locked.
            Height = Factor * (RelativeToOriginalSize == Core.MsoTriState.msoTrue && Picture != null ? Picture.Height : Height);
        }
    }
}
