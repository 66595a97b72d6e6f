// Stand-in for the geometry classes of ThinkGeo MapSuite (namespace MapSuite.Geometry): points,
// rectangles and lines in map units (lon/lat), with a great-circle DistanceTo.
using System;
using System.Collections.ObjectModel;

namespace MapSuite.Geometry
{
    public enum ThresholdUnits { Miles, ApproximatedPixels, Origin }
    public enum MapLengthUnits { Feet, USSurveyFoot, Meters }
    public enum UnitSystem { English = 0, Metric = 1 }

    public class PointR
    {
        public double X, Y;
        public PointR(double x, double y) { X = x; Y = y; }
    }

    /// <summary>An extent given by its upper-left and lower-right corners (Y grows upward).</summary>
    public class RectangleR
    {
        public PointR UpperLeftPoint = new PointR(0, 0), LowerRightPoint = new PointR(0, 0);
        public RectangleR() { }
        public RectangleR(PointR upperLeft, PointR lowerRight) { UpperLeftPoint = upperLeft; LowerRightPoint = lowerRight; }
        public RectangleR(double ulx, double uly, double lrx, double lry) : this(new PointR(ulx, uly), new PointR(lrx, lry)) { }
        public PointR UpperRightPoint => new PointR(LowerRightPoint.X, UpperLeftPoint.Y);
        public double Width => LowerRightPoint.X - UpperLeftPoint.X;
        public double Height => UpperLeftPoint.Y - LowerRightPoint.Y;
        public PointR Centroid => new PointR(UpperLeftPoint.X + Width / 2, LowerRightPoint.Y + Height / 2);
        public bool Contains(double x, double y) =>
            x >= UpperLeftPoint.X && x <= LowerRightPoint.X && y <= UpperLeftPoint.Y && y >= LowerRightPoint.Y;
        public bool IntersectsWith(RectangleR r) => r != null &&
            r.UpperLeftPoint.X <= LowerRightPoint.X && r.LowerRightPoint.X >= UpperLeftPoint.X &&
            r.LowerRightPoint.Y <= UpperLeftPoint.Y && r.UpperLeftPoint.Y >= LowerRightPoint.Y;
    }

    /// <summary>A point in lon (X) / lat (Y) degrees.</summary>
    public class PointShape
    {
        public double X, Y;
        public PointShape() { }
        public PointShape(double x, double y) { X = x; Y = y; }
        public PointShape(PointR p) : this(p.X, p.Y) { }

        /// <summary>Great-circle (haversine) distance on the mean earth radius, in the unit asked.</summary>
        public double DistanceTo(PointShape other, MapLengthUnits unit)
        {
            const double R = 6371008.8, D = Math.PI / 180;
            double a = Math.Pow(Math.Sin((other.Y - Y) * D / 2), 2) +
                       Math.Cos(Y * D) * Math.Cos(other.Y * D) * Math.Pow(Math.Sin((other.X - X) * D / 2), 2);
            double m = 2 * R * Math.Asin(Math.Min(1, Math.Sqrt(a)));
            return unit == MapLengthUnits.Meters ? m : unit == MapLengthUnits.Feet ? m / 0.3048 : m * 3937 / 1200;
        }
    }

    public class LineShape
    {
        public Collection<PointShape> Points { get; } = new Collection<PointShape>();
    }

    public class StraightRectangle
    {
        public PointShape UpperLeftPoint = new PointShape(), LowerRightPoint = new PointShape();

        /// <summary>Grows the rectangle about its centre by the given percent of its size.</summary>
        public void ScaleUp(double percent)
        {
            double dx = (LowerRightPoint.X - UpperLeftPoint.X) * percent / 200, dy = (UpperLeftPoint.Y - LowerRightPoint.Y) * percent / 200;
            UpperLeftPoint = new PointShape(UpperLeftPoint.X - dx, UpperLeftPoint.Y + dy);
            LowerRightPoint = new PointShape(LowerRightPoint.X + dx, LowerRightPoint.Y - dy);
        }

        public RectangleR ToRectangleR() => new RectangleR(UpperLeftPoint.X, UpperLeftPoint.Y, LowerRightPoint.X, LowerRightPoint.Y);
    }
}
