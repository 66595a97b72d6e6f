// Stand-in for ThinkGeo MapSuite's Layer, Threshold, DefaultLabeler and their collections
// (namespace MapSuite). A layer keeps its shapefile's path, name and extent (read from the .shp
// header) and the styles set on it; it draws nothing.
using System;
using System.Collections.ObjectModel;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.IO;
using MapSuite.Geometry;

namespace MapSuite
{
    public enum PointPlacement { Over, First, CenterRight, RightMiddle, BottomRight }
    public enum StyleType { Edit }

    public class Layer : IDisposable
    {
        public string ShapeFile { get; }
        /// <summary>File name without folder or extension; both \ and / count as separators.</summary>
        public string ShapeName { get; }
        /// <summary>From the .shp header; an empty rectangle for a file shorter than the header.</summary>
        public RectangleR Extent { get; } = new RectangleR();
        public string Name { get; set; } = "";
        public bool Active { get; set; } = true;
        public ThresholdUnits ThresholdUnit { get; set; }
        public ThresholdCollection Thresholds { get; } = new ThresholdCollection();
        public SmoothingMode SmoothingMode { get; set; }
        public CompositingQuality CompositingQuality { get; set; }
        public TextRenderingHint TextRenderingHint { get; set; }
        public int LabelOrder { get; set; }
        public bool SelectFeatureMode { get; set; }

        public Layer(string shapeFile) : this(shapeFile, false) { }

        /// <summary>Opens the shapefile, which must exist (FileNotFoundException otherwise). The callers
        /// always pass True as the second argument; it changes nothing here.</summary>
        public Layer(string shapeFile, bool flag)
        {
            ShapeFile = shapeFile;
            string name = shapeFile.Substring(shapeFile.LastIndexOfAny(new[] { '\\', '/' }) + 1);
            ShapeName = name.LastIndexOf('.') < 0 ? name : name.Substring(0, name.LastIndexOf('.'));
            using (var r = new BinaryReader(File.OpenRead(shapeFile)))
                if (r.BaseStream.Length >= 100)
                {
                    r.BaseStream.Position = 36; // Xmin, Ymin, Xmax, Ymax as little-endian doubles
                    double x1 = r.ReadDouble(), y1 = r.ReadDouble(), x2 = r.ReadDouble(), y2 = r.ReadDouble();
                    Extent = new RectangleR(x1, y2, x2, y1);
                }
        }

        public void Dispose() { }
    }

    public class LayerCollection : Collection<Layer> { }
    /// <summary>Raster layers: none are ever added here.</summary>
    public class ImageLayerCollection : Collection<object> { }

    /// <summary>Styles for a band of the map measure; the band's limits are not kept.</summary>
    public class Threshold
    {
        public SymbolRendererCollection SymbolRenderers { get; } = new SymbolRendererCollection();
        public LabelRendererCollection LabelRenderers { get; } = new LabelRendererCollection();
        public DefaultLabeler DefaultLabeler { get; } = new DefaultLabeler();
        public Threshold(double upperLimit, double lowerLimit) { }
    }

    public class ThresholdCollection : Collection<Threshold> { }

    /// <summary>Label placement settings of a threshold (kept, not applied).</summary>
    public class DefaultLabeler
    {
        public bool AllowInterLayerOverlapping { get; set; }
        public bool AllowOverlapping { get; set; }
        public bool AllowDuplicate { get; set; }
        public bool AllowDuplicateInQuadrant { get; set; }
        public bool Randomize { get; set; }
        public bool BestPlacement { get; set; }
        public bool ClipLines { get; set; }
        public bool GridSampling { get; set; }
        public int SampleGridSize { get; set; }
        public double TextLineSegmentRatio { get; set; }
        public PointPlacement PointPlacement { get; set; }
    }
}
