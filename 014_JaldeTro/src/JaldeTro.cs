/*
 * Defines plain data structures for graph margins, scale, series, overlays, markers, cursors, pies
 * and PDF pages, plus a UGraph routine that maps X data values to pixel columns and draws a cursor
 * at each. Both iPlotCursorM overloads copy the given scale into the shared field sc and check it.
 * They then transform each X by the series' XConst and XOffset, and optionally by log10, and map
 * it into the rectangle left after removing Margin. The Bitmap overload first pastes back the plot
 * area saved by its previous call, then saves a fresh copy before drawing, so each call replaces
 * the earlier cursors. The Graphics overload draws directly without saving anything.
 */
using System;
using System.Drawing.Printing;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using UDataClass;


namespace JaldeTro
{ //UGLClass
    #region Graph Structures
    public struct GraphMargin
    {
        public int Bottom;
        public int Left;
        public int Right;
        public int Top;
    };
    /// <summary>
    /// Data range of the plot. iPlotCursorM stretches Xmin..Xmax across the plot width, so Xmax
    /// equal to Xmin would make that scale divide by zero.
    /// </summary>
    public struct GraphScale
    {
        public float Xmax;
        public float Xmin;
        public float Ymax;
        public float Ymin;
    };
    public struct ViewProperties
    {
        public Color Color;
        public long Width;
    };
    public struct GraphProperties
    {
        public string XKey;
        public string YKey;

        public long HlblOffset;
        public long VlblOffset;
        public long GridYDiv;
        public float GridYStart;
        public float GridYperDiv;
        public string YLabelFormat;
        public float GridXStart;
        public float GridXperDiv;
        public string XLabelFormat;
        public long GridPDiv;
        public long GridOnOff;
        public long GridTickL;
        public Color TextColor;
        public Font TextFont;
        public Color GraphColor;
        public ViewProperties Grid;
        public ViewProperties Zero;
        public long ylblUpshift;
        public long xlblRightshift;
    };
    /// <summary>
    /// XConst and XOffset turn raw X data into X*XConst+XOffset in iPlotCursorM.
    /// </summary>
    public struct SeriesProperties
    {
        public Color Color;
        public float LineWidth;
        public DashStyle LineStyle;
        public int SymbolStyle;
        public int OnOff;
        public float XConst;
        public float YConst;
        public float XOffset;
        public float YOffset;
    };

    /// <summary>
    /// SeriesCnt bounds the series index that iPlotCursorM accepts; Series is only read for an
    /// index below it.
    /// </summary>
    public struct Trace
    {
        public SeriesProperties[] Series;
        public float SymbolWidth;
        public int Type;
        public float Tension;
        public int Bndx;
        public int Endx;
        public int SeriesCnt;
        internal int SeriesBase;
    };
    public struct Overlay
    {
        public Color TextColor;
        public Color BackColor;
        public Font TextFont;
        public string Text;
        public long Zone;
        public long HOffset;
        public long VOffset;
        public long Width;
        public long Height;
    };
    public struct Marker
    {
        public Color Color;
        public float Width;
        public DashStyle LineStyle;
        public int Type;
        public int HLength;
        public int VLength;
    };
    public struct Cursor
    {
        public Color Color;
        public float Width;
        public DashStyle LineStyle;
        public int Type;
        public int HLength;
        public int VLength;
    };
    public struct PieProperties
    {
        public int pieType;
        public float pieDepth;
        public float pieLine;
        public Color pieLineColor;
        public double StartAngle;
        public double labelOffset;
        public int labelInPie;
        public Color TextColor;
        public Font TextFont;
        public double colorRatioFS;
        public int pieSides;
        public int pieFront;
    }
    /// <summary>
    /// Text, grid and zero-line settings expressed with the PDF library's own color and font types.
    /// </summary>
    public struct PdfPageProperties
    {
        public ceTe.DynamicPDF.Color TextColor;
        public ceTe.DynamicPDF.Font TextFont;
        public float TextFontSize;
        public ceTe.DynamicPDF.Color GridColor;
        public float GridLineWidth;
        public ceTe.DynamicPDF.Color ZeroColor;
        public float ZeroLineWidth;
    };
    #endregion Structures

    public partial class UGraph
    { //UGraph
        /// <summary>
        /// CURVESCATTER and Hcursor share the value -1, so they compare equal to each other.
        /// </summary>
        public enum TraceType { CURVE=0x00, SCATTER=0x01, BAR=0x02, CURVESCATTER=-1, Hcursor=-1};
        /// <summary>
        /// Overlap is an alias of CROSS (0), just as Point is in MarkerType.
        /// </summary>
        public enum CursorType { CROSS=0x00, HORIZ=0x01, VERTI=0x02, Overlap=CROSS};
        public enum MarkerType { CROSS=0x00, HORIZ=0x01, VERTI=0x02, Point=CROSS};
        public enum SymbolStyle { SQUARE=0x01, ROUND=0x02, TRIANGLE=0x03, DIAMOND=0x04 };
        public enum PieType { Pie=0x00 };
        public enum PieLabelPosition { LabelOff=0x00 };
        public enum PieDisplay { PieDrawNone=0x00, PieDrawFront=0x01 };

        //* data2XY calculation, apply trace.Series[seriesN].XConst, offset and log *//
        //* plot cursor *//
        private Int64 iPlotCursorM(Bitmap OChart, RectangleF rect, float[] X1, GraphScale gs, int seriesN)
        { //data2XY calc
            // The plot area is rect shrunk by Margin on each side: a rect 500 wide with Left and
            // Right margins of 50 gives a 400-pixel area starting at x 50. Returns 0 without
            // drawing when that area is wider or taller than the bitmap, and 3 when the scale
            // check fails. Otherwise it returns the code of the last iDrawCursor call, which is 0
            // for an empty X1.
            RectangleF GraphRect = new RectangleF(rect.Left + this.Margin.Left, rect.Top + this.Margin.Top,
                                                  rect.Width - this.Margin.Left - this.Margin.Right,
                                                  rect.Height - this.Margin.Top - this.Margin.Bottom);

            if ((GraphRect.Width > OChart.Width) || (GraphRect.Height > OChart.Height))
                return (0);

            Int32 sampleN = X1.Length;
            float[] X2 = new float[sampleN];
            float cursor_y = 0;

            // The scale is kept in the shared field sc, so it stays in effect after this call.
            // iScaleCheck must pass before the division by the scale span below.
            sc = gs;
            if (!iScaleCheck())
                return (3);
            iToLogScale();

            // A seriesN out of range, including negative values, means raw values: X1 is copied
            // unchanged. Otherwise 2 with XConst 10 and XOffset 5 becomes 25.
            if ((seriesN >= this.trace.SeriesCnt)||(seriesN < 0))
                X2 = (float[])X1.Clone();
            else
            {
                for (Int32 i = 0; i < sampleN; i++)
                    X2[i] = X1[i] * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
            }

            if (LogXOn == 1) //apply log function
            {
                for (int i = 0; i < sampleN; i++)
                {
                    // Values at or below 1e-13 are clamped before log10, so zero and negative
                    // inputs give about -13 instead of infinity or NaN.
                    if (X2[i] <= 0.0000000000001)
                        X2[i] = (float)0.0000000000001;
                    X2[i] = (float)System.Math.Log10(X2[i]);
                }
            }

            float scalex = (float)GraphRect.Width / (sc.Xmax - sc.Xmin);
            float scaley = (float)GraphRect.Height / (sc.Ymax - sc.Ymin);

            // Linear map from data to pixels: with Xmin 0, Xmax 100, width 400 and left 50, x 25
            // lands at 50 + 25*4 = 150.
            for (int i = 0; i < sampleN; i++)
            {
                X2[i] = GraphRect.Left + (X2[i] - (float)sc.Xmin) * scalex;
            }

            System.Drawing.Graphics gfx = Graphics.FromImage(OChart);
            // Vcursor holds the plot area as it was before the previous cursors were drawn, and
            // pasting it back erases them. It is pasted only while its height still matches the
            // current plot area, but it is disposed either way.
            if (Vcursor != null)
            {
               if (Vrect.Height == (int)GraphRect.Height)
                    gfx.DrawImage(Vcursor, Vrect);
                Vcursor.Dispose();
                Vcursor = null;
            }
            PixelFormat px = OChart.PixelFormat;
            // The snapshot is taken before drawing, so it holds the chart without this call's
            // cursors and lets the next call erase them.
            Vrect = new Rectangle((int)GraphRect.Left, (int)GraphRect.Top, (int)GraphRect.Width, (int)GraphRect.Height);          
            Vcursor = (Bitmap)OChart.Clone(Vrect, px);

            // With cursors switched off, the snapshot is still refreshed and the Graphics
            // released, so a later call restores the current chart.
            if (cursorOnOff != 1)
            {
                gfx.Dispose();
                return (0);
            }

            Int64 ccode = 0;
            // One cursor is drawn per X value, all at cursor_y 0, and only the last return code is
            // kept.
            for (int i = 0; i < sampleN; i++)
            {
                ccode = iDrawCursor(0, gfx, rect, X2[i], cursor_y);
            }
            gfx.Dispose();

            return (ccode);
        } //end of iPlotCursorM

        private Int64 iPlotCursorM(Graphics g, RectangleF rect, float[] X1, GraphScale gs, int seriesN)
        {//data2XY calc
            // Same transform as the Bitmap overload, but it draws straight onto the caller's
            // Graphics. There is no bitmap size check and no saving or restoring of earlier
            // cursors. The Graphics is not disposed here, because the caller owns it.
            RectangleF GraphRect = new RectangleF(rect.Left + this.Margin.Left, rect.Top + this.Margin.Top,
                                                  rect.Width - this.Margin.Left - this.Margin.Right,
                                                  rect.Height - this.Margin.Top - this.Margin.Bottom);
            Int32 sampleN = X1.Length;
            float[] X2 = new float[sampleN];
            float cursor_y = 0;

            sc = gs;
            if (!iScaleCheck())
                return (3);
            iToLogScale();

            if ((seriesN >= this.trace.SeriesCnt)||(seriesN < 0))
                X2 = (float[])X1.Clone();
            else
            {
                for (Int32 i = 0; i < sampleN; i++)
                    X2[i] = X1[i] * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
            }

            if (LogXOn == 1) //apply log function
            {
                for (int i = 0; i < sampleN; i++)
                {
                    if (X2[i] <= 0.0000000000001)
                        X2[i] = (float)0.0000000000001;
                    X2[i] = (float)System.Math.Log10(X2[i]);
                }
            }

            float scalex = (float)GraphRect.Width / (sc.Xmax - sc.Xmin);
            float scaley = (float)GraphRect.Height / (sc.Ymax - sc.Ymin);

            for (int i = 0; i < sampleN; i++)
            {
                X2[i] = GraphRect.Left + (X2[i] - (float)sc.Xmin) * scalex;
            }

            System.Drawing.Graphics gfx = g;

            // Returns 0 when cursors are off; otherwise it returns the code from the last
            // iDrawCursor call.
            if (cursorOnOff != 1)
                return (0);

            Int64 ccode = 0;
            for (int i = 0; i < sampleN; i++)
            {
                ccode = iDrawCursor(0, gfx, rect, X2[i], cursor_y);
            }

            return (ccode);
        } //end of iPlotCursorM

    };// end of UGraph
} //end of UGLClass
