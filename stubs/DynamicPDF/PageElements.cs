// Stand-in for ceTe.DynamicPDF.PageElements (commercial PDF library, not to be had): Label, TextArea, Line, Rectangle,
// Circle, Path and its sub-paths, Image and AreaGroup, drawn with PDFsharp 6.2.4.
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using PdfSharp.Drawing;

namespace ceTe.DynamicPDF.PageElements
{
    public abstract class TextElement : PageElement
    {
        protected TextElement(string text, float x, float y, float width, float height, Font font, float fontSize)
        { Text = text; X = x; Y = y; Width = width; Height = height; Font = font; FontSize = fontSize; }
        public string Text { get; set; }
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public Font Font { get; set; }
        public float FontSize { get; set; }
        public Color TextColor { get; set; }
        public TextAlign Align { get; set; }
        public VAlign VAlign { get; set; }
        internal abstract List<(string Text, bool Last)> Lines();
        internal override void Draw(XGraphics g) => Font.Draw(g, Lines(), FontSize, TextColor, X, Y, Width, Height, Align, VAlign);
    }

    // One line per line break, no wrapping.
    public class Label : TextElement
    {
        public Label(string text, float x, float y, float width, float height, Font font, float fontSize, Color textColor)
            : base(text, x, y, width, height, font, fontSize) { TextColor = textColor; }
        internal override List<(string Text, bool Last)> Lines() => Font.Wrap(Text, FontSize, double.MaxValue);
    }

    // Text wrapped to the width.
    public class TextArea : TextElement
    {
        public TextArea(string text, float x, float y, float width, float height, Font font, float fontSize, TextAlign align)
            : base(text, x, y, width, height, font, fontSize) { Align = align; }
        internal override List<(string Text, bool Last)> Lines() => Font.Wrap(Text, FontSize, Width);
        public float GetRequiredHeight() => Lines().Count * Font.LineHeight(FontSize);
    }

    public class Line : PageElement
    {
        readonly float x1, y1, x2, y2, width;
        readonly Color color;
        readonly LineStyle style;
        public Line(float x1, float y1, float x2, float y2, float width, Color color, LineStyle style = null)
        { this.x1 = x1; this.y1 = y1; this.x2 = x2; this.y2 = y2; this.width = width; this.color = color; this.style = style; }
        internal override void Draw(XGraphics g)
        {
            XPen pen = Color.Pen(color, width, style);
            if (pen != null) g.DrawLine(pen, x1, y1, x2, y2);
        }
    }

    public class Rectangle : PageElement
    {
        readonly Color border, fill;
        readonly float borderWidth;
        readonly LineStyle style;
        public Rectangle(float x, float y, float width, float height, Color borderColor, Color fillColor, float borderWidth = 1, LineStyle borderStyle = null)
        { X = x; Y = y; Width = width; Height = height; border = borderColor; fill = fillColor; this.borderWidth = borderWidth; style = borderStyle; }
        public Rectangle(float x, float y, float width, float height, Color borderColor, float borderWidth = 1, LineStyle borderStyle = null)
            : this(x, y, width, height, borderColor, null, borderWidth, borderStyle) { }
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        internal override void Draw(XGraphics g)
        {
            XPen pen = borderWidth > 0 ? Color.Pen(border, borderWidth, style) : null;
            XBrush brush = Color.Brush(fill);
            if (pen != null || brush != null) g.DrawRectangle(pen, brush, X, Y, Width, Height);
        }
    }

    public class Circle : PageElement
    {
        readonly float x, y, r, width;
        readonly Color border, fill;
        public Circle(float x, float y, float radius, Color borderColor, Color fillColor, float borderWidth)
        { this.x = x; this.y = y; r = radius; border = borderColor; fill = fillColor; width = borderWidth; }
        internal override void Draw(XGraphics g)
        {
            XPen pen = width > 0 ? Color.Pen(border, width, LineStyle.Solid) : null;
            XBrush brush = Color.Brush(fill);
            if (pen != null || brush != null) g.DrawEllipse(pen, brush, x - r, y - r, 2 * r, 2 * r);
        }
    }

    public abstract class SubPath
    {
        protected SubPath(float x, float y) { X = x; Y = y; }
        internal readonly float X, Y;
        internal abstract void AddTo(XGraphicsPath path, XPoint from);
    }

    public class LineSubPath : SubPath
    {
        public LineSubPath(float x, float y) : base(x, y) { }
        internal override void AddTo(XGraphicsPath path, XPoint from) => path.AddLine(from.X, from.Y, X, Y);
    }

    public class CurveSubPath : SubPath
    {
        readonly XPoint c1, c2;
        public CurveSubPath(float x, float y, float sourceControlPointX, float sourceControlPointY, float destinationControlPointX, float destinationControlPointY)
            : base(x, y) { c1 = new XPoint(sourceControlPointX, sourceControlPointY); c2 = new XPoint(destinationControlPointX, destinationControlPointY); }
        internal override void AddTo(XGraphicsPath path, XPoint from) => path.AddBezier(from, c1, c2, new XPoint(X, Y));
    }

    // A figure from (x, y) through its sub-paths; filled where a fill colour is given.
    public class Path : PageElement
    {
        readonly float x, y, width;
        readonly Color line, fill;
        readonly LineStyle style;
        readonly bool closed;
        public Path(float x, float y, Color lineColor, Color fillColor, float lineWidth, LineStyle lineStyle, bool closePath)
        { this.x = x; this.y = y; line = lineColor; fill = fillColor; width = lineWidth; style = lineStyle; closed = closePath; }
        public Path(float x, float y, Color lineColor, float lineWidth, LineStyle lineStyle) : this(x, y, lineColor, null, lineWidth, lineStyle, false) { }
        public List<SubPath> SubPaths { get; } = new List<SubPath>();
        internal override void Draw(XGraphics g)
        {
            var path = new XGraphicsPath();
            var at = new XPoint(x, y);
            foreach (SubPath s in SubPaths) { s.AddTo(path, at); at = new XPoint(s.X, s.Y); }
            if (closed) path.CloseFigure();
            XPen pen = Color.Pen(line, width, style);
            XBrush brush = Color.Brush(fill);
            if (pen != null || brush != null) g.DrawPath(pen, brush, path);
        }
    }

    // A bitmap, sized from its resolution (72 pt per inch; 96 dpi where it has none, as a new Bitmap has under Mono)
    // times the scale.
    public class Image : PageElement
    {
        readonly byte[] png;
        public Image(System.Drawing.Image image, float x, float y, float scale = 1)
        {
            X = x; Y = y;
            Width = image.Width * 72f / (image.HorizontalResolution > 0 ? image.HorizontalResolution : 96) * scale;
            Height = image.Height * 72f / (image.VerticalResolution > 0 ? image.VerticalResolution : 96) * scale;
            using (var ms = new MemoryStream()) { image.Save(ms, ImageFormat.Png); png = ms.ToArray(); }
        }
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        internal override void Draw(XGraphics g) => DrawAt(g, X, Y);
        internal void DrawAt(XGraphics g, double x, double y) => g.DrawImage(XImage.FromStream(new MemoryStream(png)), x, y, Width, Height);
    }

    // A group of elements placed together; UGraph draws into it by its type name.
    public class AreaGroup : PageElement
    {
        readonly List<PageElement> elements = new List<PageElement>();
        public AreaGroup(float width, float height) { Width = width; Height = height; }
        public float Width { get; }
        public float Height { get; }
        public void Add(PageElement element) => elements.Add(element);
        internal override void Draw(XGraphics g) { foreach (PageElement e in elements) e.Draw(g); }
    }
}
