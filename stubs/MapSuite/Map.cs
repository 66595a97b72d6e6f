// Stand-in for ThinkGeo MapSuite's desktop map control (MapSuite.DesktopEdition.Map) and its map
// shapes. A plain WinForms control: it keeps the current extent (lon/lat), zooms and pans it (buttons,
// drag, rubber band, wheel) and paints its MapShapes that fall inside the extent. Layers are kept
// for the callers but not drawn.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;
using MapSuite.Geometry;

namespace MapSuite
{
    public class PointMapShape
    {
        public PointShape Point { get; }
        public PointSymbol Symbol { get; }
        public string Name { get; set; }
        public TextSymbolCollection TextSymbols { get; } = new TextSymbolCollection();
        public PointMapShape(PointShape point, PointSymbol symbol) { Point = point; Symbol = symbol; }
    }

    public class MapShapeCollection : Collection<PointMapShape> { }
}

namespace MapSuite.DesktopEdition
{
    public enum ModeType { Pan, TrackZoomIn }
    public enum ScaleBarLocationEnum { BottomRight }
    public enum SelectionModeType { None }

    /// <summary>Scale bar settings (kept, not drawn).</summary>
    public class ScaleBar
    {
        public bool Visible { get; set; }
        public ScaleBarLocationEnum Location { get; set; }
        public UnitSystem UnitFamily { get; set; }
    }

    public delegate void MapNewScaleFactorEventHandler(RectangleR Extent, int MapWidth, int MapHeight, MapLengthUnits MapUnit);
    public delegate void MapUnhandledExceptionEventHandler(Exception Ex);

    public class Map : UserControl
    {
        RectangleR extent = new RectangleR(-180, 90, 180, -90);
        Point down;
        RectangleR downExtent;
        Rectangle band;

        public LayerCollection Layers { get; } = new LayerCollection();
        public ImageLayerCollection ImageLayers { get; } = new ImageLayerCollection();
        public MapShapeCollection MapShapes { get; } = new MapShapeCollection();
        public ScaleBar ScaleBar { get; } = new ScaleBar();
        public ModeType Mode { get; set; }
        public MapLengthUnits MapUnit { get; set; }
        public bool MapWheelSupport { get; set; } = true;
        /// <summary>Percent per wheel notch; a negative value turns the wheel's direction round.</summary>
        public short MouseWheelZoomPercentage { get; set; } = 20;
        public int MouseWheelInterval { get; set; }
        public short ZoomPercentage { get; set; }
        public Color CanvasColor { get; set; } = Color.White;
        public Brush CanvasBrush { get; set; }
        public bool AutoFullExtent { get; set; }
        public bool AlwaysShowControlPoints { get; set; }
        public bool EnableSelectionRightClick { get; set; }
        public bool GenerateMetaFiles { get; set; }
        public CompositingMode CompositingMode { get; set; }
        public CompositingQuality CompositingQuality { get; set; }
        public SmoothingMode SmoothingMode { get; set; }
        public TextRenderingHint TextRenderingHint { get; set; }
        public double CurrentScale { get; set; }
        public float MapRotation { get; set; }
        public int PixelPerInch { get; set; }
        public SelectionModeType SelectionMode { get; set; }
        public MouseButtons PanMouseButton { get; set; } = MouseButtons.Left;
        public MouseButtons TrackShapeMouseButton { get; set; }
        public MouseButtons TrackZoomInMouseButton { get; set; } = MouseButtons.Left;
        public AreaSymbol TrackZoomInSymbol { get; set; }

        public event MapNewScaleFactorEventHandler MapNewScaleFactor;
        public event MapUnhandledExceptionEventHandler UnhandledException;

        public Map() { DoubleBuffered = true; }

        /// <summary>The extent shown; setting Nothing keeps the current one.</summary>
        public RectangleR CurrentExtent
        {
            get { return extent; }
            set
            {
                if (value == null) return;
                extent = value;
                MapNewScaleFactor?.Invoke(extent, Width, Height, MapUnit);
                Invalidate();
            }
        }

        public void ZoomIn(double percent) { Zoom((100 - percent) / 100); }
        public void ZoomOut(double percent) { Zoom(100 / (100 - percent)); }
        public void RefreshDynamic() { Invalidate(); }

        void Zoom(double factor)
        {
            PointR c = extent.Centroid;
            double w = extent.Width * factor / 2, h = extent.Height * factor / 2;
            CurrentExtent = new RectangleR(c.X - w, c.Y + h, c.X + w, c.Y - h);
        }

        /// <summary>Map units per pixel, the extent fitted whole into the client area.</summary>
        double UnitsPerPixel => Math.Max(extent.Width / Math.Max(1, ClientSize.Width), extent.Height / Math.Max(1, ClientSize.Height));

        PointF ToScreen(double x, double y)
        {
            PointR c = extent.Centroid;
            double u = UnitsPerPixel;
            return new PointF((float)(ClientSize.Width / 2.0 + (x - c.X) / u), (float)(ClientSize.Height / 2.0 - (y - c.Y) / u));
        }

        PointR ToMap(Point p)
        {
            PointR c = extent.Centroid;
            double u = UnitsPerPixel;
            return new PointR(c.X + (p.X - ClientSize.Width / 2.0) * u, c.Y - (p.Y - ClientSize.Height / 2.0) * u);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            try
            {
                Graphics g = e.Graphics;
                g.SmoothingMode = SmoothingMode;
                if (CanvasBrush != null) g.FillRectangle(CanvasBrush, ClientRectangle); else g.Clear(CanvasColor);
                // MapSuite draws each point style and font glyph with its own shape, but this stub
                // gives only Square, Triangle and ArrowUp their own outline. Circle, Dot,
                // FourPointedStar, X and font-glyph symbols all come out as a circle, because
                // DrawPoint never reads Font or CharacterIndex.
                foreach (PointMapShape s in MapShapes)
                    if (extent.Contains(s.Point.X, s.Point.Y)) DrawPoint(g, ToScreen(s.Point.X, s.Point.Y), s.Symbol);
                if (band.Width > 0) g.DrawRectangle(Pens.Black, band);
                base.OnPaint(e);
            }
            catch (Exception ex)
            {
                UnhandledException?.Invoke(ex);
            }
        }

        static void DrawPoint(Graphics g, PointF p, PointSymbol s)
        {
            GraphicsState st = g.Save();
            g.TranslateTransform(p.X + s.XOffset, p.Y + s.YOffset);
            g.RotateTransform(s.Rotation);
            if (s.BitMap != null)
                g.DrawImage(s.BitMap, -s.BitMap.Width / 2f, -s.BitMap.Height / 2f);
            else
            {
                float r = Math.Max(s.Size, 6) / 2;
                var box = new RectangleF(-r, -r, 2 * r, 2 * r);
                using (var path = new GraphicsPath())
                {
                    if (s.PointStyle == PointStyleEnum.Square) path.AddRectangle(box);
                    else if (s.PointStyle == PointStyleEnum.Triangle || s.PointStyle == PointStyleEnum.ArrowUp)
                        path.AddPolygon(new[] { new PointF(0, -r), new PointF(r, r), new PointF(-r, r) });
                    else path.AddEllipse(box);
                    g.FillPath(s.Brush ?? Brushes.Black, path);
                    if (s.Pen != null) g.DrawPath(s.Pen, path);
                }
            }
            g.Restore(st);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            down = e.Location;
            downExtent = extent;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (downExtent == null) return;
            if (Mode == ModeType.Pan && e.Button == PanMouseButton)
            {
                double u = UnitsPerPixel, dx = (e.X - down.X) * u, dy = (e.Y - down.Y) * u;
                extent = new RectangleR(downExtent.UpperLeftPoint.X - dx, downExtent.UpperLeftPoint.Y + dy,
                                        downExtent.LowerRightPoint.X - dx, downExtent.LowerRightPoint.Y + dy);
            }
            else if (Mode == ModeType.TrackZoomIn && e.Button == TrackZoomInMouseButton)
                band = Rectangle.FromLTRB(Math.Min(down.X, e.X), Math.Min(down.Y, e.Y), Math.Max(down.X, e.X), Math.Max(down.Y, e.Y));
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (downExtent == null) return;
            downExtent = null;
            if (band.Width > 2 && band.Height > 2)
            {
                PointR ul = ToMap(band.Location), lr = ToMap(new Point(band.Right, band.Bottom));
                band = Rectangle.Empty;
                CurrentExtent = new RectangleR(ul, lr);
            }
            else
            {
                band = Rectangle.Empty;
                CurrentExtent = extent;
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (!MapWheelSupport || e.Delta == 0) return;
            double pct = Math.Min(90, Math.Abs((double)MouseWheelZoomPercentage));
            if ((e.Delta > 0) == (MouseWheelZoomPercentage > 0)) ZoomIn(pct); else ZoomOut(pct);
        }
    }
}
