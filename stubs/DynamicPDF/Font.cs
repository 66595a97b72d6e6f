// Stand-in for ceTe.DynamicPDF (commercial PDF library, not to be had): Font, Color, RgbColor, LineStyle and the
// alignment enums. Helvetica and Times map to Liberation Sans / Serif (Debian fonts-liberation) for PDFsharp 6.2.4.
using System.Collections.Generic;
using System.IO;
using PdfSharp.Drawing;
using PdfSharp.Fonts;

namespace ceTe.DynamicPDF
{
    public enum TextAlign { Left, Center, Right, Justify }
    public enum HorizontalAlign { Left, Center, Right }
    public enum VAlign { Top, Center, Bottom }

    public class Font
    {
        readonly string family;
        readonly XFontStyleEx style;
        readonly Dictionary<string, double> widths = new Dictionary<string, double>();
        static readonly XGraphics measure;

        static Font()
        {
            if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new Resolver();
            measure = XGraphics.CreateMeasureContext(new XSize(1000, 1000), XGraphicsUnit.Point, XPageDirection.Downwards, null);
        }
        Font(string family, XFontStyleEx style) { this.family = family; this.style = style; }

        public static Font Helvetica { get; } = new Font("Helvetica", XFontStyleEx.Regular);
        public static Font HelveticaBold { get; } = new Font("Helvetica", XFontStyleEx.Bold);
        public static Font HelveticaOblique { get; } = new Font("Helvetica", XFontStyleEx.Italic);
        public static Font HelveticaBoldOblique { get; } = new Font("Helvetica", XFontStyleEx.BoldItalic);
        public static Font TimesRoman { get; } = new Font("Times", XFontStyleEx.Regular);

        internal XFont X(double size) => new XFont(family, size, style);

        public float GetTextWidth(string text, float fontSize)
        {
            string key = fontSize + "\0" + text;
            if (!widths.TryGetValue(key, out double w)) widths[key] = w = measure.MeasureString(text, X(fontSize)).Width;
            return (float)w;
        }
        public float GetAscender(float fontSize) { var m = X(fontSize).Metrics; return fontSize * m.Ascent / m.UnitsPerEm; }
        public float GetDescender(float fontSize) { var m = X(fontSize).Metrics; return fontSize * System.Math.Abs(m.Descent) / m.UnitsPerEm; }
        internal float LineHeight(float fontSize) => (float)X(fontSize).GetHeight();

        // Splits text at line breaks and wraps each paragraph at spaces to the width; Last marks a paragraph's end.
        internal List<(string Text, bool Last)> Wrap(string text, float size, double width)
        {
            var lines = new List<(string, bool)>();
            foreach (string para in (text ?? "").Replace("\r\n", "\n").Replace('\r', '\n').Split('\n'))
            {
                string line = "";
                foreach (string word in para.Split(' '))
                {
                    string t = line.Length == 0 ? word : line + " " + word;
                    if (line.Length > 0 && GetTextWidth(t, size) > width) { lines.Add((line, false)); line = word; }
                    else line = t;
                }
                lines.Add((line, true));
            }
            return lines;
        }

        // Draws the lines in the box (x, y, w, h) with the alignments given.
        internal void Draw(XGraphics g, List<(string Text, bool Last)> lines, float size, Color color, double x, double y, double w, double h, TextAlign align, VAlign valign)
        {
            XFont xf = X(size);
            double lh = LineHeight(size), asc = GetAscender(size);
            double top = valign == VAlign.Top ? y : valign == VAlign.Center ? y + (h - lh * lines.Count) / 2 : y + h - lh * lines.Count;
            XBrush brush = Color.Brush(color ?? RgbColor.Black);
            for (int i = 0; i < lines.Count; i++)
            {
                double by = top + i * lh + asc, tw = GetTextWidth(lines[i].Text, size);
                string[] words = lines[i].Text.Split(' ');
                if (align == TextAlign.Justify && !lines[i].Last && words.Length > 1)
                {
                    double sum = 0, wx = x;
                    foreach (string s in words) sum += GetTextWidth(s, size);
                    foreach (string s in words) { g.DrawString(s, xf, brush, wx, by); wx += GetTextWidth(s, size) + (w - sum) / (words.Length - 1); }
                    continue;
                }
                double tx = align == TextAlign.Center ? x + (w - tw) / 2 : align == TextAlign.Right ? x + w - tw : x;
                g.DrawString(lines[i].Text, xf, brush, tx, by);
            }
        }

        class Resolver : IFontResolver
        {
            public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic) =>
                new FontResolverInfo((familyName.StartsWith("Times") ? "LiberationSerif-" : "LiberationSans-")
                    + (bold ? (italic ? "BoldItalic" : "Bold") : (italic ? "Italic" : "Regular")));
            /// <summary>
            /// Each face is read from a Liberation TrueType file at this fixed path, so GetFont
            /// throws when that file is missing, and the face is embedded in the PDF. In
            /// DynamicPDF, Helvetica and Times are PDF core fonts, which need no font file and are
            /// not embedded.
            /// </summary>
            public byte[] GetFont(string faceName) => File.ReadAllBytes("/usr/share/fonts/truetype/liberation/" + faceName + ".ttf");
        }
    }

    public abstract class Color
    {
        internal abstract XColor X { get; }
        public static RgbColor Black { get; } = new RgbColor(0, 0, 0);
        public static RgbColor DarkGray { get; } = new RgbColor(169, 169, 169);
        public static RgbColor Gainsboro { get; } = new RgbColor(220, 220, 220);
        public static RgbColor Green { get; } = new RgbColor(0, 128, 0);
        public static RgbColor Navy { get; } = new RgbColor(0, 0, 128);
        public static RgbColor Red { get; } = new RgbColor(255, 0, 0);
        public static RgbColor Silver { get; } = new RgbColor(192, 192, 192);
        public static RgbColor White { get; } = new RgbColor(255, 255, 255);
        public static RgbColor WhiteSmoke { get; } = new RgbColor(245, 245, 245);
        public static RgbColor Yellow { get; } = new RgbColor(255, 255, 0);

        internal static XBrush Brush(Color c) => c == null ? null : new XSolidBrush(c.X);
        internal static XPen Pen(Color c, float width, LineStyle style)
        {
            if (c == null || style == LineStyle.None) return null;
            var pen = new XPen(c.X, width);
            if (style?.Dashes != null)
            {
                pen.DashStyle = XDashStyle.Custom;
                pen.DashPattern = System.Array.ConvertAll(style.Dashes, d => d / System.Math.Max(width, 0.1));
            }
            return pen;
        }
    }

    public class RgbColor : Color
    {
        readonly XColor x;
        public RgbColor(byte red, byte green, byte blue) { x = XColor.FromArgb(red, green, blue); }
        internal override XColor X => x;
    }

    public class LineStyle
    {
        internal readonly double[] Dashes; // dash and gap lengths in points; null draws solid
        LineStyle(params double[] dashes) { Dashes = dashes.Length == 0 ? null : dashes; }
        public static LineStyle Solid { get; } = new LineStyle();
        public static LineStyle Dash { get; } = new LineStyle(6, 3);
        public static LineStyle DashSmall { get; } = new LineStyle(3, 2);
        public static LineStyle Dots { get; } = new LineStyle(1, 2);
        public static LineStyle None { get; } = new LineStyle();
    }
}
