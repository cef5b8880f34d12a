// A stand-in for Excel's Range (Microsoft.Office.Interop.Excel.Range) and its A1 addresses: areas of cells on a
// stand-in Worksheet, values read and written in the sheet's memory.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Keeps cell values in the worksheet's memory, with each range held as a list of row and
    /// column areas on one sheet. Reading, writing, copying, shifting and searching all act on that
    /// stored data. A1 addresses and defined names are parsed into areas and formatted back the
    /// same way.
    /// </summary>
    internal enum RangeKind { Cells, Rows, Columns }
    internal struct Area
    {
        public int R1, C1, R2, C2;
        public Area(int r1, int c1, int r2, int c2) { R1 = r1; C1 = c1; R2 = r2; C2 = c2; }
        public long Size => (long)(R2 - R1 + 1) * (C2 - C1 + 1);
        public bool Contains(int r, int c) => r >= R1 && r <= R2 && c >= C1 && c <= C2;
    }

    public partial class Font { public object Bold { get; set; } = false; public object Italic { get; set; } = false; public object Underline { get; set; } public object Color { get; set; } = 0; public object ColorIndex { get; set; } public object Size { get; set; } = 11; public object Name { get; set; } = "Calibri"; }
    public partial class Interior { public object Color { get; set; } = 16777215; public object ColorIndex { get; set; } public object Pattern { get; set; } }

    /// <summary>An interface, as in the interop (C# allows its member Range only there); RangeObject does the work.</summary>
    public partial interface Range : IEnumerable
    {
        int Row { get; }
        int Column { get; }
        Worksheet Worksheet { get; }
        object Parent { get; }
        Application Application { get; }
        int Count { get; }
        long CountLarge { get; }
        Range Rows { get; }
        Range Columns { get; }
        Range Cells { get; }
        Range EntireRow { get; }
        Range EntireColumn { get; }
        Areas Areas { get; }
        Range MergeArea { get; }
        object this[object RowIndex, object ColumnIndex = null] { get; set; }
        object Value { get; set; }
        object Value2 { get; set; }
        object Formula { get; set; }
        object FormulaR1C1 { get; set; }
        object Text { get; }
        object NumberFormat { get; set; }
        Font Font { get; }
        Interior Interior { get; }
        object HorizontalAlignment { get; set; }
        object VerticalAlignment { get; set; }
        object ColumnWidth { get; set; }
        object RowHeight { get; set; }
        object Hidden { get; set; }
        object Locked { get; set; }
        object WrapText { get; set; }
        object MergeCells { get; set; }
        object IndentLevel { get; set; }
        object AutoFit();
        void Merge(object Across = null);
        void UnMerge();
        string Address(object RowAbsolute = null, object ColumnAbsolute = null, XlReferenceStyle ReferenceStyle = XlReferenceStyle.xlA1, object External = null, object RelativeTo = null);
        string AddressLocal(object RowAbsolute = null, object ColumnAbsolute = null, XlReferenceStyle ReferenceStyle = XlReferenceStyle.xlA1, object External = null, object RelativeTo = null);
        object Name { get; set; }
        object Select();
        object Activate();
        object Copy(object Destination = null);
        object PasteSpecial(object Paste = null, object Operation = null, object SkipBlanks = null, object Transpose = null);
        object ClearContents();
        object Clear();
        object ClearFormats();
        object Delete(object Shift = null);
        object Insert(object Shift = null, object CopyOrigin = null);
        Range Offset(object RowOffset = null, object ColumnOffset = null);
        Range Resize(object RowSize = null, object ColumnSize = null);
        Range End(XlDirection Direction);
        Range Find(object What, object After = null, object LookIn = null, object LookAt = null, object SearchOrder = null, XlSearchDirection SearchDirection = XlSearchDirection.xlNext, object MatchCase = null, object MatchByte = null, object SearchFormat = null);
        object AutoFill(Range Destination, XlAutoFillType Type = XlAutoFillType.xlFillDefault);
        Range Range(object Cell1, object Cell2 = null);
    }
    public enum XlAutoFillType { xlFillDefault = 0, xlFillCopy = 1, xlFillSeries = 2, xlFillFormats = 3, xlFillValues = 4 }

    public partial class RangeObject : Range
    {
        internal readonly Worksheet Sheet;
        internal readonly List<Area> Areas_;
        internal readonly RangeKind Kind;
        internal RangeObject(Worksheet ws, int r1, int c1, int r2, int c2, RangeKind kind = RangeKind.Cells) : this(ws, new List<Area> { new Area(r1, c1, r2, c2) }, kind) { }
        internal RangeObject(Worksheet ws, List<Area> areas, RangeKind kind = RangeKind.Cells) { Sheet = ws; Areas_ = areas; Kind = kind; }
        Area FirstArea => Areas_[0];
        public int Row => FirstArea.R1;
        public int Column => FirstArea.C1;
        internal int LastRow => FirstArea.R2;
        internal int LastColumn => FirstArea.C2;
        public Worksheet Worksheet => Sheet;
        public object Parent => Sheet;
        public Application Application => Sheet.Wb.App;
        public int Count => (int)Math.Min(int.MaxValue, CountLarge);
        public long CountLarge => Kind == RangeKind.Rows ? FirstArea.R2 - FirstArea.R1 + 1 : Kind == RangeKind.Columns ? FirstArea.C2 - FirstArea.C1 + 1 : Areas_.Sum(a => a.Size);
        public Range Rows => new RangeObject(Sheet, Areas_, RangeKind.Rows);
        public Range Columns => new RangeObject(Sheet, Areas_, RangeKind.Columns);
        public Range Cells => new RangeObject(Sheet, Areas_, RangeKind.Cells);
        public Range EntireRow => new RangeObject(Sheet, Areas_.Select(a => new Area(a.R1, 1, a.R2, Worksheet.MaxColumns)).ToList());
        public Range EntireColumn => new RangeObject(Sheet, Areas_.Select(a => new Area(1, a.C1, Worksheet.MaxRows, a.C2)).ToList());
        public Areas Areas => new Areas(Areas_.Select(a => (Range)new RangeObject(Sheet, new List<Area> { a })).ToList());
        /// <summary>
        /// MergeArea is always the range itself here, even after Merge, whereas Excel gives the
        /// whole merged block that a cell belongs to.
        /// </summary>
        public Range MergeArea => this;

        /// <summary>Item(row, column) relative to the range; Item(i) counts cells row by row, or rows / columns of a Rows / Columns range.</summary>
        public object this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                if (RowIndex is string addr) return Sheet.Range(addr);
                int i = Convert.ToInt32(RowIndex);
                if (ColumnIndex != null && ColumnIndex != Type.Missing) { int c = ColumnIndex is string cs ? Excel.Address.ColumnNumber(cs) : Convert.ToInt32(ColumnIndex); return Cell(FirstArea.R1 + i - 1, FirstArea.C1 + c - 1); }
                if (Kind == RangeKind.Rows) return new RangeObject(Sheet, FirstArea.R1 + i - 1, FirstArea.C1, FirstArea.R1 + i - 1, FirstArea.C2);
                if (Kind == RangeKind.Columns) return new RangeObject(Sheet, FirstArea.R1, FirstArea.C1 + i - 1, FirstArea.R2, FirstArea.C1 + i - 1);
                int w = FirstArea.C2 - FirstArea.C1 + 1;
                return Cell(FirstArea.R1 + (i - 1) / w, FirstArea.C1 + (i - 1) % w);
            }
            set { ((Range)this[RowIndex, ColumnIndex]).Value = value is Range r ? r.Value : value; }
        }
        RangeObject Cell(int r, int c) => new RangeObject(Sheet, r, c, r, c);

        public object Value
        {
            get
            {
                if (FirstArea.Size == 1) return Sheet.Get(FirstArea.R1, FirstArea.C1);
                var arr = Array.CreateInstance(typeof(object), new[] { FirstArea.R2 - FirstArea.R1 + 1, FirstArea.C2 - FirstArea.C1 + 1 }, new[] { 1, 1 });
                for (int r = FirstArea.R1; r <= FirstArea.R2; r++) for (int c = FirstArea.C1; c <= FirstArea.C2; c++) arr.SetValue(Sheet.Get(r, c), r - FirstArea.R1 + 1, c - FirstArea.C1 + 1);
                return arr;
            }
            set { SetValue(value); Application.RaiseChange(Sheet, this); }
        }
        internal void SetValue(object value)
        {
            if (value is Array arr && arr.Rank == 2)
            {
                int lb0 = arr.GetLowerBound(0), lb1 = arr.GetLowerBound(1);
                for (int i = 0; i < arr.GetLength(0); i++) for (int j = 0; j < arr.GetLength(1); j++) Sheet.Set(FirstArea.R1 + i, FirstArea.C1 + j, arr.GetValue(i + lb0, j + lb1));
                return;
            }
            // A one-dimensional array fills only the first row here, cell for cell, while Excel
            // repeats it across every row of the range.
            if (value is Array row && row.Rank == 1) { for (int j = 0; j < row.Length; j++) Sheet.Set(FirstArea.R1, FirstArea.C1 + j, row.GetValue(j + row.GetLowerBound(0))); return; }
            foreach (var a in Areas_)
            {
                // In this stub, an area of more than 100000 cells is cleared whatever the value,
                // where Excel would write the value into each cell.
                if (value == null || (value is string s && s.Length == 0) || a.Size > 100000)
                {
                    foreach (var k in Sheet.Data.Keys.Where(k => a.Contains(k.Item1, k.Item2)).ToList()) Sheet.Data.Remove(k);
                    Sheet.Wb.Saved = false;
                    continue;
                }
                for (int r = a.R1; r <= a.R2; r++) for (int c = a.C1; c <= a.C2; c++) Sheet.Set(r, c, value);
            }
        }
        /// <summary>
        /// Value2, Formula and FormulaR1C1 all read and write plain Value here, so a formula is
        /// stored as text and never calculated, unlike Excel.
        /// </summary>
        public object Value2 { get => Value; set => Value = value; }
        public object Formula { get => Value; set => Value = value; }
        public object FormulaR1C1 { get => Value; set => Value = value; }
        /// <summary>
        /// Text ignores NumberFormat here and returns the raw value as a string, while Excel
        /// returns the formatted text that is shown.
        /// </summary>
        public object Text => FirstArea.Size == 1 ? Convert.ToString(Value) : null;
        /// <summary>
        /// These formats belong to each RangeObject and start at their defaults. A format set
        /// through one range is not seen through another range on the same cells, unlike Excel,
        /// where formats stay with the cells.
        /// </summary>
        public object NumberFormat { get; set; } = "General";
        public Font Font { get; } = new Font();
        public Interior Interior { get; } = new Interior();
        public object HorizontalAlignment { get; set; } = XlHAlign.xlHAlignGeneral;
        public object VerticalAlignment { get; set; } = XlVAlign.xlVAlignBottom;
        public object ColumnWidth { get; set; } = 8.43;
        public object RowHeight { get; set; } = 15.0;
        public object Hidden { get; set; } = false;
        public object Locked { get; set; } = true;
        public object WrapText { get; set; } = false;
        public object MergeCells { get; set; } = false;
        public object IndentLevel { get; set; } = 0;
        /// <summary>
        /// AutoFit changes no column width or row height here, unlike Excel.
        /// </summary>
        public object AutoFit() => true;
        /// <summary>
        /// Merge only sets the flag here. Excel also keeps just the top-left value of the merged
        /// cells.
        /// </summary>
        public void Merge(object Across = null) { MergeCells = true; }
        public void UnMerge() { MergeCells = false; }

        public string Address(object RowAbsolute = null, object ColumnAbsolute = null, XlReferenceStyle ReferenceStyle = XlReferenceStyle.xlA1, object External = null, object RelativeTo = null)
        {
            // ReferenceStyle and RelativeTo are ignored, so xlR1C1 still yields an A1-style
            // address, unlike Excel.
            bool ra = RowAbsolute == null || RowAbsolute == Type.Missing || Convert.ToBoolean(RowAbsolute), ca = ColumnAbsolute == null || ColumnAbsolute == Type.Missing || Convert.ToBoolean(ColumnAbsolute);
            var s = string.Join(",", Areas_.Select(a => Excel.Address.Format(a, ra, ca)));
            return External is bool e && e ? $"{Excel.Address.Quote("[" + Sheet.Wb.Name + "]" + Sheet.Name)}!{s}" : s;
        }
        public string AddressLocal(object RowAbsolute = null, object ColumnAbsolute = null, XlReferenceStyle ReferenceStyle = XlReferenceStyle.xlA1, object External = null, object RelativeTo = null)
            => Address(RowAbsolute, ColumnAbsolute, ReferenceStyle, External, RelativeTo);
        /// <summary>A cell address relative to this range ("A1" is its top-left cell).</summary>
        public Range Range(object Cell1, object Cell2 = null) { return Sheet.Range(Cell1, Cell2).Offset(FirstArea.R1 - 1, FirstArea.C1 - 1); }
        /// <summary>Fills the destination by repeating this range's values.</summary>
        public object AutoFill(Range Destination, XlAutoFillType Type = XlAutoFillType.xlFillDefault)
        {
            // Type is ignored and the source values are only repeated. Excel's default fill
            // extends a series, so 1, 2 would continue as 3, 4.
            var d = (RangeObject)Destination; int h = FirstArea.R2 - FirstArea.R1 + 1, w = FirstArea.C2 - FirstArea.C1 + 1;
            for (int r = d.Row; r <= d.LastRow; r++) for (int c = d.Column; c <= d.LastColumn; c++) d.Sheet.Set(r, c, Sheet.Get(FirstArea.R1 + (r - d.Row) % h, FirstArea.C1 + (c - d.Column) % w));
            return true;
        }
        internal string SheetAddress() => Excel.Address.Quote(Sheet.Name) + "!" + Address();

        /// <summary>The defined name whose reference is exactly this range; a COMException where none is.</summary>
        public object Name
        {
            get
            {
                foreach (Name n in Sheet.Wb.Names)
                {
                    var r = Excel.Address.Resolve(Sheet.Wb, n.RefersTo);
                    if (r != null && r.Sheet == Sheet && r.Address() == Address()) return n;
                }
                throw new COMException("Exception from HRESULT: 0x800A03EC", unchecked((int)0x800A03EC));
            }
            set => Sheet.Wb.Names.Add(Convert.ToString(value), "=" + SheetAddress());
        }

        public object Select()
        {
            Sheet.Activate();
            Sheet.Sel = new RangeObject(Sheet, Areas_);
            Application.RaiseSelection(Sheet, Sheet.Sel);
            return true;
        }
        public object Activate() => Select();
        public object Copy(object Destination = null)
        {
            if (Destination is RangeObject d) CopyTo(d); else Application.Clipboard = this;
            return true;
        }
        internal void CopyTo(RangeObject d)
        {
            var vals = Sheet.Data.Where(k => Areas_[0].Contains(k.Key.Item1, k.Key.Item2)).ToList();
            var to = new Area(d.Row, d.Column, d.Row + FirstArea.R2 - FirstArea.R1, d.Column + FirstArea.C2 - FirstArea.C1);
            foreach (var k in d.Sheet.Data.Keys.Where(k => to.Contains(k.Item1, k.Item2)).ToList()) d.Sheet.Data.Remove(k);
            foreach (var k in vals) d.Sheet.Set(d.Row + k.Key.Item1 - FirstArea.R1, d.Column + k.Key.Item2 - FirstArea.C1, k.Value);
        }
        /// <summary>
        /// PasteSpecial ignores all of its options and copies stored values only, while Excel
        /// applies the paste type, operation, skip-blanks and transpose choices.
        /// </summary>
        public object PasteSpecial(object Paste = null, object Operation = null, object SkipBlanks = null, object Transpose = null) { Application.Clipboard?.CopyTo(this); return true; }
        public object ClearContents() { SetValue(null); return true; }
        /// <summary>
        /// Clear removes only values here, and ClearFormats does nothing, whereas Excel's Clear
        /// also removes formats.
        /// </summary>
        public object Clear() { SetValue(null); return true; }
        public object ClearFormats() => true;
        /// <summary>Deletes whole rows or columns, moving the cells below / right of them.</summary>
        public object Delete(object Shift = null)
        {
            bool rows = FirstArea.C1 == 1 && FirstArea.C2 == Worksheet.MaxColumns || (Shift != null && Convert.ToInt32(Shift) == (int)XlDeleteShiftDirection.xlShiftUp);
            Move(rows, rows ? FirstArea.R1 : FirstArea.C1, -((rows ? FirstArea.R2 - FirstArea.R1 : FirstArea.C2 - FirstArea.C1) + 1));
            return true;
        }
        public object Insert(object Shift = null, object CopyOrigin = null)
        {
            bool rows = FirstArea.C1 == 1 && FirstArea.C2 == Worksheet.MaxColumns || (Shift != null && Convert.ToInt32(Shift) == (int)XlInsertShiftDirection.xlShiftDown);
            Move(rows, rows ? FirstArea.R1 : FirstArea.C1, (rows ? FirstArea.R2 - FirstArea.R1 : FirstArea.C2 - FirstArea.C1) + 1);
            return true;
        }
        void Move(bool rows, int from, int by)
        {
            // Every stored value at or beyond the first row or column is shifted across the whole
            // sheet, even for a partial range. Excel shifts only the cells beside the range, and
            // it moves formats too.
            var moved = Sheet.Data.Where(k => (rows ? k.Key.Item1 : k.Key.Item2) >= from).ToList();
            foreach (var k in moved) Sheet.Data.Remove(k.Key);
            foreach (var k in moved)
            {
                int at = (rows ? k.Key.Item1 : k.Key.Item2) + by;
                if (by < 0 && at < from) continue;
                Sheet.Data[rows ? (at, k.Key.Item2) : (k.Key.Item1, at)] = k.Value;
            }
            Sheet.Wb.Saved = false;
        }
        public Range Offset(object RowOffset = null, object ColumnOffset = null)
        {
            int r = RowOffset == null ? 0 : Convert.ToInt32(RowOffset), c = ColumnOffset == null ? 0 : Convert.ToInt32(ColumnOffset);
            return new RangeObject(Sheet, Areas_.Select(a => new Area(a.R1 + r, a.C1 + c, a.R2 + r, a.C2 + c)).ToList(), Kind);
        }
        public Range Resize(object RowSize = null, object ColumnSize = null)
            => new RangeObject(Sheet, FirstArea.R1, FirstArea.C1, RowSize == null ? FirstArea.R2 : FirstArea.R1 + Convert.ToInt32(RowSize) - 1, ColumnSize == null ? FirstArea.C2 : FirstArea.C1 + Convert.ToInt32(ColumnSize) - 1);
        /// <summary>Ctrl+arrow: the last filled cell before a gap, as Excel moves.</summary>
        public Range End(XlDirection Direction)
        {
            int dr = Direction == XlDirection.xlDown ? 1 : Direction == XlDirection.xlUp ? -1 : 0, dc = Direction == XlDirection.xlToRight ? 1 : Direction == XlDirection.xlToLeft ? -1 : 0;
            int r = FirstArea.R1, c = FirstArea.C1;
            bool filled(int rr, int cc) => Sheet.Data.ContainsKey((rr, cc));
            bool inside(int rr, int cc) => rr >= 1 && cc >= 1 && rr <= Worksheet.MaxRows && cc <= Worksheet.MaxColumns;
            if (filled(r, c) && inside(r + dr, c + dc) && filled(r + dr, c + dc)) { while (inside(r + dr, c + dc) && filled(r + dr, c + dc)) { r += dr; c += dc; } }
            else
            {
                var next = Sheet.Data.Keys.Where(k => dr != 0 ? k.Item2 == c && Math.Sign(k.Item1 - r) == dr : k.Item1 == r && Math.Sign(k.Item2 - c) == dc)
                    .OrderBy(k => Math.Abs(k.Item1 - r) + Math.Abs(k.Item2 - c)).Cast<(int, int)?>().FirstOrDefault();
                if (next != null) { r = next.Value.Item1; c = next.Value.Item2; }
                else { r = dr > 0 ? Worksheet.MaxRows : dr < 0 ? 1 : r; c = dc > 0 ? Worksheet.MaxColumns : dc < 0 ? 1 : c; }
            }
            return new RangeObject(Sheet, r, c, r, c);
        }
        /// <summary>First cell (row by row) whose text equals (xlWhole) or contains What; Nothing where none.</summary>
        public Range Find(object What, object After = null, object LookIn = null, object LookAt = null, object SearchOrder = null, XlSearchDirection SearchDirection = XlSearchDirection.xlNext, object MatchCase = null, object MatchByte = null, object SearchFormat = null)
        {
            var sought = Convert.ToString(What); bool whole = LookAt != null && Convert.ToInt32(LookAt) == (int)XlLookAt.xlWhole;
            var cmp = MatchCase is bool mc && mc ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            // LookIn, SearchOrder and SearchDirection are ignored, so the search always runs row
            // by row and forward, unlike Excel.
            var hits = Sheet.Data.Where(k => Areas_.Any(a => a.Contains(k.Key.Item1, k.Key.Item2)))
                .Where(k => { var t = Convert.ToString(k.Value); return whole ? string.Equals(t, sought, cmp) : t.IndexOf(sought, cmp) >= 0; })
                .Select(k => k.Key).OrderBy(k => k.Item1).ThenBy(k => k.Item2).ToList();
            if (hits.Count == 0) return null;
            var after = After as RangeObject;
            // Without After, Excel starts after the top-left cell, so that cell is found last.
            // Here the first hit is returned, and that can be the top-left cell.
            var hit = after == null ? hits[0] : hits.FirstOrDefault(k => k.Item1 > after.Row || (k.Item1 == after.Row && k.Item2 > after.Column));
            if (hit == default) hit = hits[0];
            return new RangeObject(Sheet, hit.Item1, hit.Item2, hit.Item1, hit.Item2);
        }

        internal RangeObject Intersect(RangeObject o)
        {
            if (o == null || o.Sheet != Sheet) return null;
            var res = new List<Area>();
            foreach (var a in Areas_) foreach (var b in o.Areas_)
            {
                var overlap = new Area(Math.Max(a.R1, b.R1), Math.Max(a.C1, b.C1), Math.Min(a.R2, b.R2), Math.Min(a.C2, b.C2));
                if (overlap.R1 <= overlap.R2 && overlap.C1 <= overlap.C2) res.Add(overlap);
            }
            return res.Count == 0 ? null : new RangeObject(Sheet, res);
        }
        internal RangeObject Union(RangeObject o) => new RangeObject(Sheet, Areas_.Concat(o.Areas_).ToList());

        public IEnumerator GetEnumerator()
        {
            if (Kind != RangeKind.Cells) { for (int i = 1; i <= Count; i++) yield return this[i]; yield break; }
            foreach (var a in Areas_) for (int r = a.R1; r <= a.R2; r++) for (int c = a.C1; c <= a.C2; c++) yield return Cell(r, c);
        }
    }

    public partial class Areas : IEnumerable
    {
        readonly List<Range> items;
        internal Areas(List<Range> items) { this.items = items; }
        public int Count => items.Count;
        public Range this[int Index] => items[Index - 1];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>A1 addresses: parse "$A$1", "A1:B2", "C:C", "3:3", "'Sheet'!…", comma lists and defined names; format them back.</summary>
    internal static class Address
    {
        static readonly Regex Part = new Regex(@"^\$?([A-Za-z]{1,3})?\$?(\d+)?(?::\$?([A-Za-z]{1,3})?\$?(\d+)?)?$");
        internal static int ColumnNumber(string s) { int n = 0; foreach (var ch in s.ToUpperInvariant()) n = n * 26 + ch - 'A' + 1; return n; }
        internal static string ColumnLetters(int n) { var s = ""; while (n > 0) { n--; s = (char)('A' + n % 26) + s; n /= 26; } return s; }
        internal static string Quote(string sheet) => Regex.IsMatch(sheet, @"^[A-Za-z_][A-Za-z0-9_.]*$") ? sheet : "'" + sheet.Replace("'", "''") + "'";
        internal static string Format(Area a, bool ra, bool ca)
        {
            string R(int r) => (ra ? "$" : "") + r;
            string C(int c) => (ca ? "$" : "") + ColumnLetters(c);
            if (a.C1 == 1 && a.C2 == Worksheet.MaxColumns) return R(a.R1) + ":" + R(a.R2);
            if (a.R1 == 1 && a.R2 == Worksheet.MaxRows) return C(a.C1) + ":" + C(a.C2);
            var first = C(a.C1) + R(a.R1);
            return a.R1 == a.R2 && a.C1 == a.C2 ? first : first + ":" + C(a.C2) + R(a.R2);
        }
        static IEnumerable<string> SplitList(string s)
        {
            var parts = new List<string>(); bool q = false; int start = 0;
            for (int i = 0; i < s.Length; i++) { if (s[i] == '\'') q = !q; else if (s[i] == ',' && !q) { parts.Add(s.Substring(start, i - start)); start = i + 1; } }
            parts.Add(s.Substring(start));
            return parts.Select(p => p.Trim());
        }
        static Area? ParseArea(string s)
        {
            var m = Part.Match(s);
            if (!m.Success || s.Length == 0) return null;
            string c1 = m.Groups[1].Value, r1 = m.Groups[2].Value, c2 = m.Groups[3].Value, r2 = m.Groups[4].Value;
            bool range = s.Contains(":");
            if (!range) { if (c1 == "" || r1 == "") return null; int r = int.Parse(r1), c = ColumnNumber(c1); return new Area(r, c, r, c); }
            if (c1 == "" && c2 == "" && r1 != "" && r2 != "") return new Area(int.Parse(r1), 1, int.Parse(r2), Worksheet.MaxColumns);
            if (r1 == "" && r2 == "" && c1 != "" && c2 != "") return new Area(1, ColumnNumber(c1), Worksheet.MaxRows, ColumnNumber(c2));
            if (c1 == "" || r1 == "" || c2 == "" || r2 == "") return null;
            int row1 = int.Parse(r1), row2 = int.Parse(r2), column1 = ColumnNumber(c1), column2 = ColumnNumber(c2);
            return new Area(Math.Min(row1, row2), Math.Min(column1, column2), Math.Max(row1, row2), Math.Max(column1, column2));
        }
        static (Worksheet, string) SplitSheet(Workbook wb, Worksheet dflt, string s)
        {
            int bang = s.LastIndexOf('!');
            if (bang < 0) return (dflt, s);
            var sheet = s.Substring(0, bang).Trim();
            if (sheet.StartsWith("'")) sheet = sheet.Substring(1, sheet.Length - 2).Replace("''", "'");
            if (sheet.Contains("]")) sheet = sheet.Substring(sheet.IndexOf(']') + 1);
            return (wb.Sheets.Items.FirstOrDefault(w => string.Equals(w.Name, sheet, StringComparison.OrdinalIgnoreCase)), s.Substring(bang + 1));
        }
        /// <summary>A reference such as "='Sheet'!$A$1" (or a name) in the workbook; Nothing where it is broken.</summary>
        internal static RangeObject Resolve(Workbook wb, string refersTo, Worksheet dflt = null)
        {
            var s = (refersTo ?? "").TrimStart('=').Trim();
            if (s.Length == 0 || s.Contains("#REF!")) return null;
            Worksheet ws = null; var areas = new List<Area>();
            foreach (var p in SplitList(s))
            {
                var (sheet, addr) = SplitSheet(wb, dflt, p);
                if (sheet == null) return null;
                var a = ParseArea(addr);
                if (a == null)
                {
                    var n = wb.Names.Items.FirstOrDefault(x => string.Equals(x.Name, addr, StringComparison.OrdinalIgnoreCase));
                    var nr = n == null || n.RefersTo == refersTo ? null : Resolve(wb, n.RefersTo, sheet);
                    if (nr == null) return null;
                    ws = nr.Sheet; areas.AddRange(nr.Areas_); continue;
                }
                if (ws != null && ws != sheet) return null;
                ws = sheet; areas.Add(a.Value);
            }
            return new RangeObject(ws, areas);
        }
        internal static RangeObject Parse(Worksheet ws, string s) => Resolve(ws.Wb, s, ws) ?? throw new COMException("Exception from HRESULT: 0x800A03EC", unchecked((int)0x800A03EC));
    }
}
