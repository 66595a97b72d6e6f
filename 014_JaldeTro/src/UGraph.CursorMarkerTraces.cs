using System;
using System.Drawing;
using UDataClass;
using ceTe.DynamicPDF;
using System.Drawing.Drawing2D;

namespace JaldeTro
{
    public partial class UGraph
    {
        /// <summary>
        /// Finds the index of the point in xy nearest the pointer (xc, yc), measured in screen
        /// pixels. xy is overwritten in place with screen coordinates, so callers must pass a copy
        /// if they need the data values afterwards. Only arrays with a lower bound of 0 are
        /// handled; any other lower bound returns -1.
        /// </summary>
        private int iCoordToIndex(RectangleF rect, PointF[] xy, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
        {
            // rect is a target rectangle for plotting.
            // xy  is PointF collection for 2-D display field. PointF [XY-Point].X  and PointF [XY-Point].Y contains coordinate values.

            // gs  : Scaling parameter is needed for convert to the value of pixel.

            // xc, yc : Coordinate of two-dimensional screen. Distance between xy[N].X and xc; Distance between xy[N].Y and yc. 
            // --> Closest XY-point from the target position. 

            // FocusXY :
            //          0 --> XY-distance between the closest X-value and specified Xc ("xc" argument)    4.0
            //          1 --> X-distance between the closest X-value and specified Xc("xc" argument)
            //          2 --> Y-discance between the closest X-value and specified Xc   ("xc" argument)

            // seriesN : Series Number.

        int nu = xy.GetUpperBound(0);       // To get maximum and minimum array numbers
        int nl = xy.GetLowerBound(0);       // To get maximum and minimum array numbers

        // Indexes run from 0 to nu below, so an array with any other lower bound would be read at
        // the wrong positions.
        if (nl != 0) { return -1;}

        int Count = nu + 1;

        float ScreenXdata;      // X-coordinate of a pixel
        float ScreenYdata;      // Y-coordinate of a pixel

        double Distance = 0;
        int XDistance;
        int YDistance;
        // This is a squared pixel distance, so any real candidate is far below this value. For
        // example, a 4000 x 4000 pixel area gives at most 3.2e7.
        double MinDist = 99999999.9;    // XY-distance. It should be big enough.
        // -999 is returned when the scale check fails, the pointer lies outside the plot area, or
        // xy is empty.
        int Minindex = -999;        // Array item number   It is initialized to -999

            // sc must be set before iScaleCheck and iToLogScale, because both of them and the
            // pixel factors below read sc.
            sc = gs;

            if (iScaleCheck() == false) return Minindex;

            iToLogScale();

            RectangleF PlotArea = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            // A pointer on the margins or outside the rectangle selects nothing. Edges are
            // compared after truncating to int, so a pointer exactly on the boundary still counts.
            if (xc  <  (int)PlotArea.Left  ||  xc > (int)PlotArea.Right)  return Minindex;
            if (yc  <  (int)PlotArea.Top   ||  yc > (int)PlotArea.Bottom) return Minindex;

        // Size of one screen pixel :

        float Xconst = PlotArea.Width / (sc.Xmax - sc.Xmin);
        // The pixel factor assumes Ymax != Ymin. Equal limits would make this divide by zero and
        // give an infinite factor. Xconst above assumes the same for the X limits.
        float Yconst = PlotArea.Height / (sc.Ymax - sc.Ymin);
    
        // Translate all the XY-data to the pixel values.
            for (int iii = 0; iii < Count; iii++)
        {
            ScreenXdata = xy[iii].X;
            ScreenYdata = xy[iii].Y;

            // The series gain and offset are applied before the log, so log10 acts on the scaled
            // value. For example, with XConst 10 and XOffset 0, a raw 10 becomes 100 and then 2.
            ScreenXdata = ScreenXdata * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
            if (LogXOn == 1)
            {
                // A zero or negative value is clamped to 1e-13, which makes log10 equal -13. Such
                // points are placed far below or left of the visible range instead of producing
                // NaN.
                if (ScreenXdata <= 1e-13f)  ScreenXdata = 1e-13f; // LogTransform cannot have log(0)
                ScreenXdata = (float)Math.Log10(ScreenXdata);
            }

            ScreenYdata = ScreenYdata * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
            if (LogYOn == 1)
            {
                if (ScreenYdata <= 1e-13f)  ScreenYdata = 1e-13f; // LogTransform cannot have log(0)
                ScreenYdata = (float)Math.Log10(ScreenYdata);
            }

            // Linear map into the plot area. For example, with Left 50, Width 400, Xmin 0 and Xmax
            // 10, Xconst is 40 and X = 2.5 lands at pixel 150.
            xy[iii].X = PlotArea.Left + (ScreenXdata - sc.Xmin) * Xconst;
            // Y grows downward on screen, so the value is subtracted from Bottom. For example,
            // with Bottom 300, Height 200, Ymin 0 and Ymax 100, Y = 25 lands at pixel 250.
            xy[iii].Y = PlotArea.Bottom - (ScreenYdata - sc.Ymin) * Yconst;
        }

        // Search the index, number of array, which distance from pointer is the minumum.
        // The index you are looking for is in "Minindex" and returned.

            for (int iii = 0; iii < Count; iii++)
            {
                // Screen positions are truncated to whole pixels before differencing, so points in
                // the same pixel tie.
                XDistance = (int)xy[iii].X - xc;
                YDistance = (int)xy[iii].Y - yc;
                // FocusXY 0 uses squared Euclidean distance; 1 compares only the X offset and 2
                // only the Y offset. Any other value leaves Distance at 0, so the first point
                // wins.
                if (FocusXY == 0) Distance = (double)XDistance * (double)XDistance + (double)YDistance * (double)YDistance;
                if (FocusXY == 1) Distance = (double)XDistance * (double)XDistance;
                if (FocusXY == 2) Distance = (double)YDistance * (double)YDistance;

                // The comparison is strict, so on a tie the lowest index is kept.
                if (MinDist > Distance)
                {
                   MinDist = Distance;
                   Minindex = iii;
                }
            }

            return Minindex;
        }

        /// <summary>
        /// Same search as iCoordToIndex, except that a negative seriesN skips the series gain and
        /// offset. Raw values then go straight to the log and pixel mapping. xy is overwritten with
        /// screen coordinates here as well.
        /// </summary>
        private int iCoordToIndexX(RectangleF rect, PointF[] xy, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
        {
            // rect is a target rectangle for plotting.
            // xy  is PointF collection for 2-D display field. PointF [XY-Point].X  and PointF [XY-Point].Y contains coordinate values.

            // gs  : Scaling parameter is needed for convert to the value of pixel.

            // xc, yc : Coordinate of two-dimensional screen.
            // Distance between xy[N].X and xc; Distance between xy[N].Y and yc. 

            int nu = xy.GetUpperBound(0);           // To get maximum and minimum array numbers
            int nl = xy.GetLowerBound(0);           // To get maximum and minimum array numbers

            if (nl != 0) { return -1;}

            int Count = nu + 1;

        float ScreenXdata;              // X-coordinate of a pixel
        float ScreenYdata;              // Y-coordinate of a pixel

        double Distance = 0;

        int XDistance;
        int YDistance;

        double MinDist = 99999999.9;    // XY-distance. It should be big enough.

        int Minindex = -999;            // Array item number(!!! If array item number is -999, display seems corrupted. Warning)

            sc = gs;

            if (iScaleCheck() == false) return Minindex;
            iToLogScale();

            RectangleF PlotArea = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            if (xc < (int)PlotArea.Left || xc > (int)PlotArea.Right) return Minindex;
            if (yc < (int)PlotArea.Top || yc > (int)PlotArea.Bottom) return Minindex;

            // Size of one screen pixel :

            float Xconst = (float)PlotArea.Width / (sc.Xmax - sc.Xmin);
            float Yconst = (float)PlotArea.Height / (sc.Ymax - sc.Ymin);
    
            // Translate all the XY-data to the pixel value.

            for (int iii = 0; iii < Count; iii++)
            {
                ScreenXdata = xy[iii].X;
                ScreenYdata = xy[iii].Y;
                
                // seriesN below 0 means the data is already in graph units; only the upper bound
                // is left to the caller.
                if(seriesN >=0) ScreenXdata = ScreenXdata * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
                if(LogXOn == 1)
                {
                    if (ScreenXdata <= 1e-13f)  ScreenXdata = 1e-13f; // LogTransform cannot have log(0)
                    ScreenXdata = (float)Math.Log10(ScreenXdata);
                }

                if(seriesN >=0) ScreenYdata = ScreenYdata * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
                if (LogYOn == 1)
                {
                    if (ScreenYdata <= 1e-13f)  ScreenYdata = 1e-13f; // LogTransform cannot have log(0)
                    ScreenYdata = (float)Math.Log10(ScreenYdata);
                }

                xy[iii].X = PlotArea.Left + (ScreenXdata - sc.Xmin) * Xconst;
                xy[iii].Y = PlotArea.Bottom - (ScreenYdata - sc.Ymin) * Yconst;
            }

            // Search the index, number of array, which distance from pointer is the minumum.
            // The index you are looking for is in "Minindex" and returned.
            for (int iii = 0; iii < Count; iii++)
            {
                XDistance = (int)xy[iii].X - xc;
                YDistance = (int)xy[iii].Y - yc;
                if (FocusXY == 0) Distance = (double)XDistance * (double)XDistance + (double)YDistance * (double)YDistance;
                if (FocusXY == 1) Distance = (double)XDistance * (double)XDistance;
                if (FocusXY == 2) Distance = (double)YDistance * (double)YDistance;

                if (MinDist > Distance)
                {
                    MinDist = Distance;
                    Minindex = iii;
                }
            }

            return Minindex;
        }

        /// <summary>
        /// Draws the cursor at a raw pixel position. Nothing is drawn when the cursor is switched
        /// off or the position lies outside the plot area.
        /// </summary>
        private long iPlotCursor(Graphics g, RectangleF rect, int xc, int yc)
        {
            // Draw crosshair cursor corresponding to given XY-position on the drawing plane.
            // Be careful, this cursor function plots on the actual screen pixel position rather than the graph coordinates
            // .Draw() should be processed before this

            if (cursorOnOff != 1) return 0;

            RectangleF PlotArea = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            if (xc < PlotArea.Left || PlotArea.Right < xc) return 0;
            if (yc < PlotArea.Top || PlotArea.Bottom < yc) return 0;

            // The screen is refreshed from the buffer first, so the previous cursor is erased
            // before the new one is drawn.
            UnBuffered(g, rect);
            return iDrawCursor(0, g, rect, xc, yc);
        }

        /// <summary>
        /// Converts a data point to pixels, using the series gain and offset, the log switch and
        /// the scale, then draws the cursor there. Returns 3 when the scale check rejects gs. A
        /// seriesN outside the defined series uses X1 and Y1 unscaled.
        /// </summary>
        private long iPlotCursor(Graphics g, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
        {
            // Draw crosshair cursor corresponding to given XY-position on the graph coordinates
            // .Draw() should be processed before this

            RectangleF PlotArea = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            // Scaling control of gs.Yax1, 2  rect
            sc = gs;
            if (iScaleCheck() == false) return 3;
            iToLogScale();

            float XValue, YValue;
            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                XValue = X1;
                YValue = Y1;
            }
            else
            {
                XValue = X1 * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
                YValue = Y1 * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
            }

            // Conversion of the data for log scaling.
            if (LogXOn == 1)
            {
                if (XValue <= 1e-13f) XValue = 1e-13f; // Because LogTransform cannot have log(0)
                XValue = (float)Math.Log10(XValue);
            }

            if (LogYOn == 1)
            {
                if (YValue <= 1e-13f) YValue = 1e-13f; // Because LogTransform cannot have log(0)
                YValue = (float)Math.Log10(YValue);
            }

            float Xscreen, Yscreen; // Screen address. x and y are independent.
            // Size of one screen pixel : 
            float Width1 =  (float)PlotArea.Width / (sc.Xmax - sc.Xmin);
            float Height1 = (float)PlotArea.Height / (sc.Ymax - sc.Ymin);

            Xscreen = PlotArea.Left + (XValue - sc.Xmin) * Width1;
            Yscreen = PlotArea.Bottom - (YValue - sc.Ymin) * Height1;

            return iDrawCursor(0, g, rect, Xscreen, Yscreen);
        }

        /// <summary>
        /// Bitmap cursor. It saves the pixels under the cursor lines so the next call can restore
        /// them, which avoids redrawing the whole chart on every pointer move.
        /// </summary>
        private long iPlotCursor(Bitmap OChart, RectangleF rect, int xc, int yc)
        {
            // Draw crosshair cursor corresponding to given XY-position on the drawing plane.
            // Bitmap version
            // This cursor function plots on the actual screen pixel position rather than the graph coordinates

            // if OChart is Null rises Error

            RectangleF PlotArea = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            if (xc < PlotArea.Left || PlotArea.Right < xc) return 0;
            if (yc < PlotArea.Top || PlotArea.Bottom < yc) return 0;
        
        int CR = (int)cursor.Width;
        // Keeps the saved strip at least 4 pixels thick, so a thin or zero pen width still covers
        // the antialiased line.
        if (CR < 2.0) CR = 2;
        int Len = 2 * CR;

        // Both strips must fit inside the plot area and the bitmap. Otherwise Clone below would
        // ask for a rectangle outside the image.
        if (PlotArea.Width < Len || PlotArea.Height < Len) return 0;
        if (PlotArea.Width > OChart.Width || PlotArea.Height > OChart.Height) return 0;
        
            // The old strips must be written back before new ones are copied. Otherwise the saved
            // pixels would contain the previous cursor.
            Graphics g = Graphics.FromImage(OChart);

            // To get back previous image
            if (Hcursor != null)
            {
                // A saved strip is restored only if the plot width still matches. After a resize
                // its position is stale, so it is only disposed.
                if (Hrect.Width == (int)PlotArea.Width)
                   g.DrawImage(Hcursor, Hrect);
                Hcursor.Dispose();
                Hcursor = null;
            }
            if (Vcursor != null)
            {
                if(Vrect.Height == (int)PlotArea.Height)
                {
                   g.DrawImage(Vcursor, Vrect);
                } 
                Vcursor.Dispose();
                Vcursor = null;
            }

            // bitmap variable block
            System.Drawing.Imaging.PixelFormat PF;
            PF = OChart.PixelFormat;

            // save previous image (prepare for instasnt restore)
            if(cursor.Type == 1 || cursor.Type == 0)
            {
                // Clamps the strip inside the plot area. For example, with CR 2 (so Len 4) and yc
                // = Top + 1, iy = Top - 1 is moved to Top.
                int iy = yc - CR;
                if(iy < (int)PlotArea.Top) iy = (int)PlotArea.Top;
                if(iy + Len > (int)PlotArea.Bottom) iy = (int)PlotArea.Bottom - Len;

                Hrect = new Rectangle((int)PlotArea.Left, iy, (int)PlotArea.Width, Len);
                // The copy keeps the chart's pixel format, so DrawImage restores it unchanged.
                Hcursor = OChart.Clone(Hrect, PF);
            }

            if (cursor.Type == 2 || cursor.Type == 0)
            {
                int ix = xc - CR;
                if (ix < (int)PlotArea.Left) ix = (int)PlotArea.Left;
                if (ix + Len > (int)PlotArea.Right) ix = (int)PlotArea.Right - Len;

                Vrect = new Rectangle(ix, (int)PlotArea.Top, Len, (int)PlotArea.Height);
                Vcursor = OChart.Clone(Vrect, PF);
            }

            // Strips are saved even when the cursor is off, so that switching the cursor on later
            // still has a background to restore.
            if (cursorOnOff != 1) { g.Dispose(); return 0; }

            long result = iDrawCursor(0, g, rect, xc, yc);
            g.Dispose();
            return result;
        }

        /// <summary>
        /// Same as the pixel version of the bitmap cursor, but the position comes from a data
        /// point, converted the same way as the Graphics overload.
        /// </summary>
        private long iPlotCursor(Bitmap OChart, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
        {
            // Draw crosshair cursor corresponding to given XY-position on the graph coordinates
            // .Draw() should be processed before this
        
            RectangleF PlotArea = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            // to avoid exception error
        int CR = (int)cursor.Width;
        if (CR < 2.0) CR = 2;
        int Len = 2 * CR;

        if (PlotArea.Width  < Len || PlotArea.Height  < Len) return 0;
        if (PlotArea.Width  > OChart.Width || PlotArea.Height  > OChart.Height) return 0;
        
            // Scaling control of gs.Yax1, 2  rect
            sc = gs;
            if (iScaleCheck() == false) return 3;
            iToLogScale();

            float XValue, YValue;
            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                XValue = X1;
                YValue = Y1;
            }
            else
            {
                XValue = X1 * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
                YValue = Y1 * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
            }
            // Conversion of the data for log scaling.
            if (LogXOn == 1)
            {
                if (XValue <= 1e-13f) XValue = 1e-13f; // Because LogTransform cannot have log(0)
                XValue = (float)Math.Log10(XValue);
            }

            if (LogYOn == 1)
            {
                if (YValue <= 1e-13f) YValue = 1e-13f; // Because LogTransform cannot have log(0)
                YValue = (float)Math.Log10(YValue);
            }

            float Xscreen, Yscreen; // Screen address. x and y are independent.
            // Size of one screen pixel : 
            float Width1 =  (float)PlotArea.Width / (sc.Xmax - sc.Xmin);
            float Height1 = (float)PlotArea.Height / (sc.Ymax - sc.Ymin);

            Xscreen = PlotArea.Left + (XValue - sc.Xmin) * Width1;
            Yscreen = PlotArea.Bottom - (YValue - sc.Ymin) * Height1;

            // bitmap variable block
            Graphics g = Graphics.FromImage(OChart);

            System.Drawing.Imaging.PixelFormat PF;
            PF = OChart.PixelFormat;

            // To get back previous image
            if (Hcursor != null)
            {
                if (Hrect.Width == (int)PlotArea.Width)
                    g.DrawImage(Hcursor, Hrect);
                Hcursor.Dispose();
                Hcursor = null;
            }
            if (Vcursor != null)
            {
                if (Vrect.Height == (int)PlotArea.Height)
                {
                    g.DrawImage(Vcursor, Vrect);
                }
                Vcursor.Dispose();
                Vcursor = null;
            }

            // save previous image (prepare for instasnt restore
            if (cursor.Type == 1 || cursor.Type == 0)
            {
                // The strip centre is the truncated screen position of the data point.
                int iy = (int)Yscreen - CR;
                if (iy < (int)PlotArea.Top) iy = (int)PlotArea.Top;
                if (iy + Len > (int)PlotArea.Bottom) iy = (int)PlotArea.Bottom - Len;

                Hrect = new Rectangle((int)PlotArea.Left, iy, (int)PlotArea.Width, Len);
                Hcursor = OChart.Clone(Hrect, PF);
            }

            if (cursor.Type == 2 || cursor.Type == 0)
            {
                int ix = (int)Xscreen - CR;
                if (ix < (int)PlotArea.Left) ix = (int)PlotArea.Left;
                if (ix + Len > (int)PlotArea.Right) ix = (int)PlotArea.Right - Len;

                Vrect = new Rectangle(ix, (int)PlotArea.Top, Len, (int)PlotArea.Height);
                Vcursor = OChart.Clone(Vrect, PF);
            }

            if (cursorOnOff != 1) { g.Dispose(); return 0; }

            long result = iDrawCursor(0, g, rect, Xscreen, Yscreen);
            g.Dispose();
            return result;
        }

        /// <summary>
        /// Draws the crosshair, clipped to the plot area. An HLength or VLength of 0 or less makes
        /// that line span the whole plot area. Otherwise the line is centred on the point. For
        /// example, HLength 20 at xx 100 runs from 90 to 110.
        /// </summary>
        private long iDrawCursor(int mode, Graphics g, RectangleF rect, float xx, float yy)
        {

            // Draw the crosshair cursor on the specified position given by screen pixel coordinate(xx, yy)

            // For double buffering

            RectangleF PlotArea = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            float LowL, UpL, Left, Right;
            if (cursor.HLength <= 0)
            {
                Left = PlotArea.Left;
                Right = PlotArea.Right;
            }
            else
            {
                Left = xx - cursor.HLength / 2;
                Right = xx + cursor.HLength / 2;
            }

            if (cursor.VLength <= 0)
            {
                LowL = PlotArea.Bottom;
                UpL = PlotArea.Top;
            }
            else
            {
                LowL = yy + cursor.VLength / 2;
                UpL = yy - cursor.VLength / 2;
            }

            Pen Pen1 = new Pen(cursor.Color, cursor.Width);
            Pen1.DashStyle = cursor.LineStyle;

            // The clip keeps partial-length lines near an edge from spilling onto the margins.
            g.SetClip(PlotArea);

            // An out-of-range Type is stored back as 0, so later calls also draw both lines. Type
            // 1 is horizontal only, 2 is vertical only, and 0 is both.
            if (cursor.Type > 2 || cursor.Type < 0) cursor.Type = 0;

            if (cursor.Type == 2 || cursor.Type == 0) g.DrawLine(Pen1, xx, LowL, xx, UpL); // DrawLine("left row position", "Upper colum position","right row position", "Lower column position")
            if (cursor.Type == 1 || cursor.Type == 0) g.DrawLine(Pen1, Left, yy, Right, yy);

            Pen1.Dispose();
            g.ResetClip();

            return 0;
        }

        /// <summary>
        /// Places a marker at sample mindex when X is implied by spacing. arrDim1 and arrDim2
        /// select the block in higher-rank arrays and are reset to their lower bound when out of
        /// range. Returns -2 for an undefined series and -1 for a hidden series.
        /// </summary>
        private long oPlotMarker(int mode, object g, RectangleF rect, float XSpacing, System.Array Y, long mindex, GraphScale gs, int seriesN)
        {
            // General-purpose plotting function
            // Y data is array type. Y.Rank is the multi-rank of array.    Be careful that array lower boundary is always 0. 

            // Y(0 To XUData.DataLength-1) - Y(mindex, arrDim1, arrDim2) or Y(mindex,arrDim1) or Y(mindex)
            // gs should be pre-programmed.

            // "X" values are made up as the series numbers either 0, 1, 2, ...   or 1, 2, 3,...
            // "XSpacing" is used for spacing the data. 

            // ex)  long index;
            //      for(index=0; index< YUDataGroup.DataLength; index++)
            //          PlotYOnly((PictureBox) componentPB, rectPB, 1.0e-9, YUDataGroup.CH(0).Y , index).

            if (seriesN >= trace.SeriesCnt || seriesN < 0) return -2;
            if (trace.Series[seriesN].OnOff == 0) return -1; // No displaying

            int ny = Y.GetUpperBound(0);
            int ny0 = Y.GetLowerBound(0);

            if (Y.Rank >= 2)
            {
                int ny1 = Y.GetUpperBound(1);     //ny1:max index Y(0,(ny1),0)
                int ny10 = Y.GetLowerBound(1);    //ny10:min index Y(0,(ny10),0)

                if (arrDim1 < ny10 || arrDim1 > ny1)
                    arrDim1 = ny10;
            }

            if (Y.Rank >= 3)
            {
                int ny2 = Y.GetUpperBound(2);
                int ny20 = Y.GetLowerBound(2);

                if (arrDim2 < ny20 || arrDim2 > ny2)
                    arrDim2 = ny20;
            }

            float xch;
            // Log spacing multiplies by XSpacing per step; linear spacing adds it. For example,
            // with XSpacing 2, mindex 3 and Xbegin 1, log gives 8 and linear gives 7.
            if (XspacingLogLin == 1) xch = (float)Math.Pow(XSpacing, mindex) * Xbegin;
            else xch = XSpacing * mindex + Xbegin;

            float ych;
            ych = Vcasting(Y, (int)mindex, arrDim1, arrDim2);

            return iPlotMarker(mode, g, rect, xch, ych, gs, seriesN);
        }

        /// <summary>
        /// Same as above, but X is read from its own array. arrXDim1 and arrXDim2 are checked
        /// against X's own bounds, independently of Y's.
        /// </summary>
        private long oPlotMarker(int mode, object g, RectangleF rect, System.Array X, System.Array Y, long mindex, GraphScale gs, int seriesN)
        {
            // General-purpose plotting function
            // Y data is array type. Y.Rank is the multi-rank of array.

            // Y(0 To XUData.DataLength-1) - Y(mindex, arrDim1, arrDim2) or Y(mindex,arrDim1) or Y(mindex)
            // X(0 To XUData.DataLength-1) - X(mindex, arrXDim1, arrXDim2) or X(mindex,arrXDim1) or X(mindex)

            // gs should be pre-programmed.

            // ex)  long index;
            //      for(index=0; index< YUDataGroup.DataLength; index++)
            //          PlotYOnly((PictureBox) componentPB, rectPB, 1.0e-9, YUDataGroup.CH(0).Y , index).

            if (seriesN >= trace.SeriesCnt || seriesN < 0) return -2;
            if (trace.Series[seriesN].OnOff == 0) return -1; // No displaying

            int ny = Y.GetUpperBound(0);
            int ny0 = Y.GetLowerBound(0);

            if (Y.Rank >= 2)
            {
                int ny1 = Y.GetUpperBound(1);     //ny1:max index Y(0,(ny1),0)
                int ny10 = Y.GetLowerBound(1);    //ny10:min index Y(0,(ny10),0)

                if (arrDim1 < ny10 || arrDim1 > ny1)
                    arrDim1 = ny10;
            }

            if (Y.Rank >= 3)
            {
                int ny2 = Y.GetUpperBound(2);
                int ny20 = Y.GetLowerBound(2);

                if (arrDim2 < ny20 || arrDim2 > ny2)
                    arrDim2 = ny20;
            }
            
            int nx = X.GetUpperBound(0);
            int nx0 = X.GetLowerBound(0);

            if (X.Rank >= 2)
			{ 
                int nx1 = X.GetUpperBound(1);     //nx1:max index Y(0,(nx1),0)
				int nx10 = X.GetLowerBound(1);    //nx10:min index Y(0,(nx10),0)

                if (arrXDim1 < nx10 || arrXDim1 > nx1)
                   arrXDim1 = nx10;
            }
				
            if (X.Rank >= 3)
			{
                int nx2 = X.GetUpperBound(2);
				int nx20 = X.GetLowerBound(2);

                if (arrXDim2 < nx20 || arrXDim2 > nx2)
                   arrXDim2 = nx20;
            }

            float xch, ych;
            xch = Vcasting(X, (int)mindex, arrXDim1, arrXDim2);
            ych = Vcasting(Y, (int)mindex, arrDim1, arrDim2);

            return iPlotMarker(mode, g, rect, xch, ych, gs, seriesN);
        }

        /// <summary>
        /// Checks the group, the channel switch and the sample range, returning -3, -4 and -5
        /// respectively. It then dispatches on DataType: 0 means implied X spacing, anything else
        /// means an explicit X array.
        /// </summary>
        private long oPlotMarker(int mode, object g, RectangleF rect, DataGroup UDataGroup, long mindex, GraphScale gs, int seriesN)
        {
            // Specific data plotting function

            // seriesN    means channel number of UDataGroup.CH(seriesN) or UDataGroup.TIN(seriesN)
            //            Channel to plot.  From zero to seriesN<traceN

            if (UDataGroup == null) return -3;

            if (UDataGroup.isChOn(seriesN) == false) return -4;

            if (mindex < 0 || mindex > (UDataGroup.DataLength - 1)) return -5;

            if (UDataGroup.DataType == 0) return oPlotMarker(mode, g, rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, mindex, gs, seriesN);
            else return oPlotMarker(mode, g, rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, mindex, gs, seriesN);
        }

        /// <summary>
        /// Scales the point like the cursor does, then draws on whichever surface g is.
        /// </summary>
        private long iPlotMarker(int mode, object g, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
        {
            // Draws closest X-data-point which is closest to the X-array position X(mindex, arrDim1, arrDim2).
            //      gs   is already transformed data

            // Scaling control of gs.Yax1, 2  rect
            sc = gs;
            if (iScaleCheck() == false) return 3;
            iToLogScale();

            float XValue, YValue;

            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                XValue = X1;
                YValue = Y1;
            }
            else
            {
                XValue = X1 * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
                YValue = Y1 * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
            }

            // Conversion of the data for log scaling.
            if (LogXOn == 1)
            {
                if (XValue <= 1e-13f) XValue = 1e-13f; // Because LogTransform cannot have log(0)
                XValue = (float)Math.Log10(XValue);
            }

            if (LogYOn == 1)
            {
                if (YValue <= 1e-13f) YValue = 1e-13f; // Because LogTransform cannot have log(0)
                YValue = (float)Math.Log10(YValue);
            }

            // Graphics and Bitmap do not override ToString, so it returns the full type name.
            // Every other object is cast to AreaGroup, and any other type fails that cast.
            if (g.ToString() == "System.Drawing.Graphics") return iDrawMarker(mode, (Graphics)g, rect, XValue, YValue);
            else if (g.ToString() == "System.Drawing.Bitmap") return iDrawMarker(mode, (Bitmap)g, rect, XValue, YValue);
            else return iDrawMarker((ceTe.DynamicPDF.PageElements.AreaGroup)g, rect, XValue, YValue);
        }

        /// <summary>
        /// On a bitmap the position is measured from the bitmap's own left and bottom edges, not
        /// from the margins, and the clip is the plot-area size from 0,0.
        /// </summary>
        private long iDrawMarker(int mode, Bitmap g, RectangleF drect, float Xi, float Yi)
        {
            RectangleF rect = new RectangleF(drect.Left + Margin.Left, drect.Top + Margin.Top, drect.Width - Margin.Left - Margin.Right, drect.Height - Margin.Top - Margin.Bottom);

            Graphics g2 = Graphics.FromImage(g);
            long Left = 0;
            long Right = g.Width;
            long Lower = g.Height;
            long Upper = 0;

            float Width1 = (float)rect.Width / (sc.Xmax - sc.Xmin);
            float Height1 = (float)rect.Height / (sc.Ymax - sc.Ymin);

            float Xscreen = Left + (Xi - sc.Xmin) * Width1;
            float Yscreen = Lower - (Yi - sc.Ymin) * Height1;

            float LowL, UpL, LeftL, RightL;

            if (marker.HLength <= 0)
            {
                LeftL = Left;
                RightL = Right;
            }
            else
            {
                LeftL = Xscreen - marker.HLength / 2;
                RightL = Xscreen + marker.HLength / 2;
            }

            if (marker.VLength <= 0)
            {
                LowL = Lower;
                UpL = Upper;
            }
            else
            {
                LowL = Yscreen + marker.VLength / 2;
                UpL = Yscreen - marker.VLength / 2;
            }


            Pen Pen1 = new Pen(marker.Color, marker.Width);
            Pen1.DashStyle = marker.LineStyle;

            g2.SetClip(new RectangleF(0, 0, rect.Width, rect.Height));

            if (marker.Type > 2 || marker.Type < 0) marker.Type = 0;

            if (marker.Type == 2 || marker.Type == 0)
            {
                // A failing DrawLine, for example one with non-finite coordinates, is ignored, so
                // the remaining line is still drawn.
                try
                {
                    g2.DrawLine(Pen1, Xscreen, LowL, Xscreen, UpL); // DrawLine("left positon", "Lower colum position", "left position", "Upper column position")
                }
                catch (Exception)
                {
                }
            }

            if (marker.Type == 1 || marker.Type == 0)
            {
                try
                {
                    g2.DrawLine(Pen1, LeftL, Yscreen, RightL, Yscreen);
                }
                catch (Exception)
                {
                }
            }

            Pen1.Dispose();
            g2.ResetClip();
            g2.Dispose();

            return 0;
        }

        /// <summary>
        /// mode 1 draws directly on g in plot-area coordinates. Otherwise drawing goes to MChart
        /// when mode is -1, or to Chart for any other mode. Each bitmap is created on first use at
        /// the current size and reused afterwards. With BMType 1 the bitmap covers only the plot
        /// area and coordinates start at 0. With other BMType values it covers the whole rectangle
        /// and uses the margin offsets.
        /// </summary>
        private long iDrawMarker(int mode, Graphics g, RectangleF drect, float Xi, float Yi)
        {
            // For imaging

            Graphics g2;
            long Left;
            long Right;
            long Lower;
            long Upper;

            RectangleF rect = new RectangleF(drect.Left + Margin.Left, drect.Top + Margin.Top, drect.Width - Margin.Left - Margin.Right, drect.Height - Margin.Top - Margin.Bottom);

            if (mode == 1)
            {
                g2 = g;
                Left = (long)rect.Left;
                Right = (long)rect.Right;
                Lower = (long)rect.Bottom;
                Upper = (long)rect.Top;
            }
            else if (BMType == 1)
            {
                if (mode == -1) // If Virtual drawing is on. Virtual Drawing means making New Montage. 
                {
                    if (MChart == null)
                        MChart = new Bitmap((int)rect.Width, (int)rect.Height, g);

                    g2 = Graphics.FromImage(MChart);

                    Left = 0;
                    Right = MChart.Width;
                    Lower = MChart.Height;
                    Upper = 0;
                }
                else
                {
                    if (Chart == null)
                        Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);  // Make Bitmap box of this form

                    g2 = Graphics.FromImage(Chart);

                    Left = 0;
                    Right = Chart.Width;
                    Lower = Chart.Height;
                    Upper = 0;
                }
            }
            else
            {
                if (mode == -1) // If Virtual drawing is on. Virtual Drawing means making New Montage. 
                {
                    if (MChart == null)
                        MChart = new Bitmap((int)drect.Width, (int)drect.Height, g);

                    g2 = Graphics.FromImage(MChart);

                    Left = (long)rect.Left;
                    Right = (long)rect.Right;
                    Lower = (long)rect.Bottom;
                    Upper = (long)rect.Top;
                }
                else
                {
                    if (Chart == null)
                        Chart = new Bitmap((int)drect.Width, (int)drect.Height, g);  // Make Bitmap box of this form

                    g2 = Graphics.FromImage(Chart);

                    Left = (long)rect.Left;
                    Right = (long)rect.Right;
                    Lower = (long)rect.Bottom;
                    Upper = (long)rect.Top;
                }
            }

            float Width1 = (float)rect.Width / (sc.Xmax - sc.Xmin);
            float Height1 = (float)rect.Height / (sc.Ymax - sc.Ymin);

            float Xscreen = Left + (Xi - sc.Xmin) * Width1;
            float Yscreen = Lower - (Yi - sc.Ymin) * Height1;

            float LowL, UpL, LeftL, RightL;

            if (marker.HLength <= 0)
            {
                LeftL = Left;
                RightL = Right;
            }
            else
            {
                LeftL = Xscreen - marker.HLength / 2;
                RightL = Xscreen + marker.HLength / 2;
            }

            if (marker.VLength <= 0)
            {
                LowL = Lower;
                UpL = Upper;
            }
            else
            {
                LowL = Yscreen + marker.VLength / 2;
                UpL = Yscreen - marker.VLength / 2;
            }

            Pen Pen1 = new Pen(marker.Color, marker.Width);
            Pen1.DashStyle = marker.LineStyle;

            if (mode != 1 && BMType == 1) g2.SetClip(new RectangleF(0, 0, rect.Width, rect.Height));
            else g2.SetClip(rect);

            if (marker.Type > 2 || marker.Type < 0) marker.Type = 0;

            if (marker.Type == 2 || marker.Type == 0)
            {
                try
                {
                    g2.DrawLine(Pen1, Xscreen, LowL, Xscreen, UpL); // DrawLine("left positon", "Lower colum position", "left position", "Upper column position")
                
                }
                catch (Exception)
                {
                }
            }

            if (marker.Type == 1 || marker.Type == 0)
            {
                try
                {
                    g2.DrawLine(Pen1, LeftL, Yscreen, RightL, Yscreen);
                }
                catch (Exception)
                {
                }
            }

            Pen1.Dispose();
            g2.ResetClip();
            if (mode != 1) g2.Dispose();

            return 0;
        }

        /// <summary>
        /// PDF output. Markers whose centre lies outside the plot area are skipped, because page
        /// elements get no clip.
        /// </summary>
        private long iDrawMarker(ceTe.DynamicPDF.PageElements.AreaGroup areagroup, RectangleF drect, float Xi, float Yi)
        {
            RectangleF rect = new RectangleF(drect.Left + Margin.Left, drect.Top + Margin.Top, drect.Width - Margin.Left - Margin.Right, drect.Height - Margin.Top - Margin.Bottom);

            long Left = (long)rect.Left;
            long Right = (long)rect.Right;
            long Lower = (long)rect.Bottom;
            long Upper = (long)rect.Top;

            float Width1 = (float)rect.Width / (sc.Xmax - sc.Xmin);
            float Height1 = (float)rect.Height / (sc.Ymax - sc.Ymin);

            float Xscreen = Left + (Xi - sc.Xmin) * Width1;
            float Yscreen = Lower - (Yi - sc.Ymin) * Height1;

            if ((long)Xscreen < Left || (long)Xscreen > Right) return 0;
            if ((long)Yscreen < Upper || (long)Yscreen > Lower) return 0;

            float LowL, UpL, LeftL, RightL;

            if (marker.HLength <= 0)
            {
                LeftL = Left;
                RightL = Right;
            }
            else
            {
                LeftL = Xscreen - marker.HLength / 2;
                RightL = Xscreen + marker.HLength / 2;
            }

            if (marker.VLength <= 0)
            {
                LowL = Lower;
                UpL = Upper;
            }
            else
            {
                LowL = Yscreen + marker.VLength / 2;
                UpL = Yscreen - marker.VLength / 2;
            }

            byte R = marker.Color.R;
            byte G = marker.Color.G;
            byte B = marker.Color.B;

            ceTe.DynamicPDF.Color tColor = new RgbColor(R, G, B);
            float lineWidth = marker.Width;
            ceTe.DynamicPDF.LineStyle lineStyle = ceTe.DynamicPDF.LineStyle.Solid;

            // PDF line styles are fewer than GDI+ dash styles, so both dash-dot kinds map to
            // DashSmall, and custom styles map to Solid.
            switch (marker.LineStyle)
            {
                case DashStyle.Solid: lineStyle = ceTe.DynamicPDF.LineStyle.Solid; break;
                case DashStyle.Dash: lineStyle = ceTe.DynamicPDF.LineStyle.Dash; break;
                case DashStyle.DashDot: lineStyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
                case DashStyle.DashDotDot: lineStyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
                case DashStyle.Dot: lineStyle = ceTe.DynamicPDF.LineStyle.Dots; break;
                default: lineStyle = ceTe.DynamicPDF.LineStyle.Solid; break;
            }

            if (marker.Type > 2 || marker.Type < 0) marker.Type = 0;

            if (marker.Type == 2 || marker.Type == 0) 
                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(Xscreen, LowL, Xscreen, UpL, lineWidth, tColor, lineStyle));

            if (marker.Type == 1 || marker.Type == 0)
                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(LeftL, Yscreen, RightL, Yscreen, lineWidth, tColor, lineStyle));

            return 0;
        }

        /// <summary>
        /// Plots every series from SeriesBase up to SeriesCnt that is switched on. For each series
        /// the array block index is set to the series number, so series n reads block n of X and Y.
        /// </summary>
        public long PlotTraces(int mode, object drawsurface, RectangleF rect, System.Array X, System.Array Y, GraphScale gs)
        {
            for (int seriesN = trace.SeriesBase; seriesN < trace.SeriesCnt; seriesN++)
            {
                if (trace.Series[seriesN].OnOff == 1)
                {
                    arrDim1 = seriesN;  // Block number of the array. It should be defined ex) component X(0 to 2, 0, X) 
                    arrXDim1 = seriesN; // Block number of the array. It should be defined ex) component XX(0 to 2, 0 ,X)

                    PlotXY(mode, drawsurface, rect, X, Y, gs, seriesN);
                }
            }

            return 0;
        }

        public long PlotTraces(int mode, object drawsurface, RectangleF rect, DataGroup UDataGroup, GraphScale gs)
        {
            for (int seriesN = trace.SeriesBase; seriesN < trace.SeriesCnt; seriesN++)
            {
                PlotXY(mode, drawsurface, rect, UDataGroup, gs, seriesN);
            }

            return 0;
        }

        public long PlotTraces(int mode, object drawsurface, RectangleF rect, UData udata, int groupIndex, GraphScale gs)
        {
            // trace user should apply gs to the pretreatment part
            for (int seriesN = trace.SeriesBase; seriesN < trace.SeriesCnt; seriesN++)
            {
                PlotXY(mode, drawsurface, rect, udata, groupIndex, gs, seriesN);
            }

            return 0;
        }

        public long PlotTraces(int mode, object drawsurface, RectangleF rect, UData udata, int groupIndex, int blockOffset, GraphScale gs)
        {
            // trace user should apply gs to the pretreatment part
            for (int seriesN = trace.SeriesBase; seriesN < trace.SeriesCnt; seriesN++)
            {
                // Every series reads the same block, blockOffset, unlike the overload that uses
                // the series number.
                arrDim1 = blockOffset; // Block number of the array. It should be defined ex) component X(0 to 2, 0, X) 
                arrXDim1 = blockOffset; // Block number of the array. It should be defined ex) component XX(0 to 2, 0 ,X)

                PlotXY(mode, drawsurface, rect, udata, groupIndex, gs, seriesN);
            }

            return 0;
        }

        public long PlotTraces(int mode, object drawsurface, RectangleF rect, DataGroup XUDataGroup, DataGroup YUDataGroup, GraphScale gs)
        {
            for (int seriesN = trace.SeriesBase; seriesN < trace.SeriesCnt; seriesN++)
            {
                PlotXY(mode, drawsurface, rect, XUDataGroup, YUDataGroup, gs, seriesN);
            }

            return 0;
        }

        public long PlotXY(int mode,     
                        object drawsurface, 
                        RectangleF rect, 
                        System.Array X, 
                        System.Array Y, 
                        GraphScale gs, int seriesN)
        {
            // gs     : Scaling parameter. Value is already transformed.
            // seriesN: "Series Number", It means CH(seriesN) or TIN(seriesN) , Channel to plot   : From zero to seriesN<traceN

            return oPlotXY(mode, drawsurface, rect, X, Y, gs, seriesN);
        }

        public long PlotXY(int mode,     
                        object drawsurface,
                        RectangleF rect, 
                        float XSpacing, 
                        System.Array Y, 
                        GraphScale gs, int seriesN)
        {
            return oPlotXY(mode, drawsurface, rect, XSpacing, Y, gs, seriesN);
        }

        public long PlotXY(int mode, 
                        object drawsurface,
                        RectangleF rect,  
                        float X1, 
                        float Y1, 
                        float X2, 
                        float Y2, 
                        GraphScale gs, int seriesN) 
        {
            return oPlotXY(mode, drawsurface, rect, X1, Y1, X2, Y2, gs, seriesN);
        }

        public long PlotXY(int mode,     // 1: Normal draw,  0: BMType
                            object drawsurface,  // bitmap or Graphics or AreaGroup (ObjectType Checking is inside)
                            RectangleF rect, 
                            DataGroup UDataGroup, 
                            GraphScale gs, 
                            int seriesN)
        {
            // seriesN    means channel number of UDataGroup.CH(seriesN) or UDataGroup.TIN(seriesN)
            //            Channel to plot.  From zero to seriesN<traceN

            return oPlotXY(mode, drawsurface, rect, UDataGroup, gs, seriesN);
        }

        public long PlotXY(int mode, 
                            object drawsurface, 
                            RectangleF rect, 
                            UData udata,
                            int groupIndex,
                            GraphScale gs,
                            int seriesN)
        {
            // seriesN    means channel number of UDataGroup.CH(seriesN) or UDataGroup.TIN(seriesN)
            //            Channel to plot.  From zero to seriesN<traceN

            if (udata == null) return -3;

            // groupIndex is not range-checked here.
            return this.PlotXY(mode, drawsurface, rect, udata.Group[groupIndex], gs, seriesN);
        }

        public long PlotXY(int mode, 
                            object drawsurface, 
                            RectangleF rect, 
                            DataGroup XUDataGroup, 
                            DataGroup YUDataGroup, 
                            GraphScale gs, 
                            int seriesN)
        {
            // used for data group like xt on yx
            // seriesN    means channel number of UDataGroup.CH(seriesN) or UDataGroup.TIN(seriesN)
            //            Channel to plot.  From zero to seriesN<traceN

            if (XUDataGroup == null) return -3;

            if (YUDataGroup == null) return -3;

            if (XUDataGroup.isChOn(seriesN) == false) return -4;
            if (YUDataGroup.isChOn(seriesN) == false) return -4;

            // X and Y are both taken from each group's Y channel, so one group's values drive the
            // horizontal axis.
            return PlotXY(mode, drawsurface, rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, gs, seriesN);
        }

        public long PlotRectangleF(object drawsurface, RectangleF rect)
        {
            long functionReturnValue = 0;

            // Matching is by type name only. Any other surface type, including Bitmap, draws
            // nothing and returns 0.
            if (drawsurface.GetType().Name == "AreaGroup")
            {
                ceTe.DynamicPDF.PageElements.AreaGroup agroup = (ceTe.DynamicPDF.PageElements.AreaGroup)drawsurface;
                functionReturnValue = iPlotRectangleF(agroup, rect);
            }

            if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                functionReturnValue = iPlotRectangleF(g, rect);
            }

            return functionReturnValue;
        }
    }
}
