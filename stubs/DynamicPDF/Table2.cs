// Stand-in for ceTe.DynamicPDF.PageElements.Table2 (commercial PDF library, not to be had): columns, rows and cells
// laid out here (spans, wrapped text, nested tables, images, inherited cell defaults, borders, rows that overflow
// onto the next page with repeated header rows), drawn with PDFsharp 6.2.4.
using System;
using System.Collections.Generic;
using System.Linq;
using PdfSharp.Drawing;

namespace ceTe.DynamicPDF.PageElements
{
    // One side of a border; an unset value comes from the next level (cell, row default, table default).
    public class BorderSide
    {
        internal Color color;
        internal float? width;
        internal LineStyle style;
        public Color Color { get => color ?? RgbColor.Black; set => color = value; }
        public float Width { get => width ?? 1; set => width = value; }
        public LineStyle LineStyle { get => style ?? LineStyle.Solid; set => style = value; }
    }

    public class Border : BorderSide
    {
        public BorderSide Left { get; } = new BorderSide();
        public BorderSide Top { get; } = new BorderSide();
        public BorderSide Right { get; } = new BorderSide();
        public BorderSide Bottom { get; } = new BorderSide();
    }

    // Cell settings; those of a cell left unset come from its row's CellDefault, then its table's.
    public class CellDefault
    {
        internal TextAlign? align;
        internal Color background, textColor;
        internal Font font;
        internal float? fontSize;
        public TextAlign Align { get => align ?? TextAlign.Left; set => align = value; }
        public Color BackgroundColor { get => background; set => background = value; }
        public Color TextColor { get => textColor ?? RgbColor.Black; set => textColor = value; }
        public Font Font { get => font ?? Font.Helvetica; set => font = value; }
        public float FontSize { get => fontSize ?? 12; set => fontSize = value; }
        public Border Border { get; } = new Border();
    }

    public class Cell2 : CellDefault
    {
        internal readonly Row2 row;
        internal readonly object content; // string, nested Table2 or another page element
        internal int col;                  // first column, set by the layout
        internal Cell2(Row2 row, object content) { this.row = row; this.content = content; }
        public int ColumnSpan { get; set; } = 1;
        public int RowSpan { get; set; } = 1;

        const float Padding = 2;
        T Get<T>(Func<CellDefault, T> f) where T : class => f(this) ?? f(row.CellDefault) ?? f(row.table.CellDefault);
        S? Get<S>(Func<CellDefault, S?> f) where S : struct => f(this) ?? f(row.CellDefault) ?? f(row.table.CellDefault);
        Font CFont => Get(c => c.font) ?? Font.Helvetica;
        float CSize => Get(c => c.fontSize) ?? 12;
        TextAlign CAlign => Get(c => c.align) ?? TextAlign.Left;

        (Font, float, float, float) measured; // font, size and width of the last text measure, and its height

        internal float RequiredHeight(float width)
        {
            if (content is Table2 t) return t.GetRequiredHeight();
            if (content is Image img) return img.Height + 2 * Padding;
            if (content is PageElement) return 0;
            Font f = CFont;
            float size = CSize;
            if (measured.Item1 != f || measured.Item2 != size || measured.Item3 != width)
                measured = (f, size, width, f.Wrap((string)content, size, width - 2 * Padding).Count * f.LineHeight(size) + 2 * Padding);
            return measured.Item4;
        }

        internal void Draw(XGraphics g, double x, double y, double w, double h)
        {
            XBrush back = Color.Brush(Get(c => c.background));
            if (back != null) g.DrawRectangle(back, x, y, w, h);
            TextAlign align = CAlign;
            if (content is Table2 t) t.DrawRows(g, x, y, t.Rows.Count);
            else if (content is Image img)
                img.DrawAt(g, img.X + Math.Max(x + Padding, align == TextAlign.Center ? x + (w - img.Width) / 2 : align == TextAlign.Right ? x + w - Padding - img.Width : 0), img.Y + y + Padding);
            else if (content is PageElement e) { XGraphicsState s = g.Save(); g.TranslateTransform(x, y); e.Draw(g); g.Restore(s); }
            else CFont.Draw(g, CFont.Wrap((string)content, CSize, w - 2 * Padding), CSize, Get(c => c.textColor), x + Padding, y + Padding, w - 2 * Padding, h - 2 * Padding, align, VAlign.Top);
            Side(g, b => b.Left, x, y, x, y + h);
            Side(g, b => b.Top, x, y, x + w, y);
            Side(g, b => b.Right, x + w, y, x + w, y + h);
            Side(g, b => b.Bottom, x, y + h, x + w, y + h);
        }

        void Side(XGraphics g, Func<Border, BorderSide> side, double x1, double y1, double x2, double y2)
        {
            var chain = new[] { Border, row.CellDefault.Border, row.table.CellDefault.Border }.SelectMany(b => new[] { side(b), b }).ToList();
            LineStyle style = chain.Select(b => b.style).FirstOrDefault(s => s != null) ?? LineStyle.Solid;
            float width = chain.Select(b => b.width).FirstOrDefault(v => v != null) ?? 1;
            XPen pen = width > 0 ? Color.Pen(chain.Select(b => b.color).FirstOrDefault(c => c != null) ?? RgbColor.Black, width, style) : null;
            if (pen != null) g.DrawLine(pen, x1, y1, x2, y2);
        }
    }

    public class Cell2List : List<Cell2>
    {
        readonly Row2 row;
        internal Cell2List(Row2 row) { this.row = row; }
        public Cell2 Add(string text) => Put(text ?? "");
        public Cell2 Add(PageElement element) => Put(element);
        public Cell2 Add(object value) => value is PageElement e ? Put(e) : Put(Convert.ToString(value));
        Cell2 Put(object content) { var c = new Cell2(row, content); base.Add(c); return c; }
    }

    public class Row2
    {
        internal readonly Table2 table;
        internal Row2(Table2 table, float height) { this.table = table; Height = height; Cells = new Cell2List(this); }
        public float Height { get; set; }
        public Cell2List Cells { get; }
        public CellDefault CellDefault { get; } = new CellDefault();
        public float ActualRowHeight => table.RowHeights()[table.Rows.IndexOf(this)];
    }

    public class Row2List : List<Row2>
    {
        readonly Table2 table;
        internal Row2List(Table2 table) { this.table = table; }
        public Row2 Add(float height) { var r = new Row2(table, height); Add(r); return r; }
    }

    public class Column2
    {
        public float Width { get; set; }
    }

    public class Column2List : List<Column2>
    {
        public Column2 Add(float width) { var c = new Column2 { Width = width }; Add(c); return c; }
    }

    public class Table2 : PageElement
    {
        public Table2(float x, float y, float width, float height) { X = x; Y = y; Width = width; Height = height; Rows = new Row2List(this); }
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public Column2List Columns { get; private set; } = new Column2List();
        public Row2List Rows { get; }
        public Border Border { get; private set; } = new Border();
        public CellDefault CellDefault { get; private set; } = new CellDefault();
        public int RepeatColumnHeaderCount { get; set; }

        public float GetRequiredHeight() => RowHeights().Sum();

        // Places each cell on the column grid (after its row's earlier cells and the columns that row spans from above
        // hold) and returns the row heights: the largest of the row's set height and its cells' needs, a cell spanning
        // rows growing the last of them.
        internal float[] RowHeights()
        {
            var h = new float[Rows.Count];
            var freeFrom = new int[Columns.Count];
            var spans = new List<(Cell2 Cell, int Row, float Width)>();
            for (int r = 0; r < Rows.Count; r++)
            {
                h[r] = Rows[r].Height;
                int c = 0;
                foreach (Cell2 cell in Rows[r].Cells)
                {
                    while (c < Columns.Count && freeFrom[c] > r) c++;
                    cell.col = c;
                    float w = 0;
                    for (int k = c; k < Math.Min(c + cell.ColumnSpan, Columns.Count); k++) { w += Columns[k].Width; freeFrom[k] = r + cell.RowSpan; }
                    c += cell.ColumnSpan;
                    if (cell.RowSpan > 1) spans.Add((cell, r, w));
                    else h[r] = Math.Max(h[r], cell.RequiredHeight(w));
                }
            }
            foreach (var (cell, r, w) in spans)
            {
                int last = Math.Min(r + cell.RowSpan, Rows.Count) - 1;
                float need = cell.RequiredHeight(w) - h.Skip(r).Take(last - r + 1).Sum();
                if (need > 0) h[last] += need;
            }
            return h;
        }

        // The number of rows drawn here: those within the table's height and, on a page, above the body's bottom;
        // at least one row after the header rows, and no row span cut.
        int FitCount()
        {
            float[] h = RowHeights();
            float room = page == null ? Height : Math.Min(Height, page.Dimensions.Body.Height - Y);
            int n = 0;
            for (float used = 0; n < h.Length && used + h[n] <= room + 0.01f; n++) used += h[n];
            for (int r = 0; r < n; r++)
                foreach (Cell2 cell in Rows[r].Cells)
                    if (r + cell.RowSpan > n && r > RepeatColumnHeaderCount) n = r;
            return Math.Min(h.Length, Math.Max(n, RepeatColumnHeaderCount + 1));
        }

        // A table of the rows that did not fit, after copies of the header rows; null once all rows are placed.
        public Table2 GetOverflowRows()
        {
            int n = FitCount();
            if (n >= Rows.Count) return null;
            var t = new Table2(X, Y, Width, Height) { Columns = Columns, Border = Border, CellDefault = CellDefault, RepeatColumnHeaderCount = RepeatColumnHeaderCount };
            t.Rows.AddRange(Rows.Take(RepeatColumnHeaderCount).Concat(Rows.Skip(n)));
            return t;
        }

        internal override void Draw(XGraphics g) => DrawRows(g, X, Y, FitCount());

        internal void DrawRows(XGraphics g, double x, double y, int count)
        {
            float[] h = RowHeights();
            double top = y;
            for (int r = 0; r < count; r++)
            {
                foreach (Cell2 cell in Rows[r].Cells)
                {
                    if (cell.col >= Columns.Count) continue;
                    double cx = x + Columns.Take(cell.col).Sum(c => c.Width);
                    double cw = Columns.Skip(cell.col).Take(cell.ColumnSpan).Sum(c => c.Width);
                    cell.Draw(g, cx, top, cw, h.Skip(r).Take(Math.Min(cell.RowSpan, count - r)).Sum());
                }
                top += h[r];
            }
            XPen pen = Color.Pen(Border.Color, Border.Width, Border.LineStyle);
            if (pen != null && Border.Width > 0) g.DrawRectangle(pen, x, y, Columns.Sum(c => c.Width), top - y);
        }
    }
}
