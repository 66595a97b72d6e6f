/*
 * Holds a chart's settings and draws its background, axis labels and vertical X grid. Drawing goes
 * either straight onto a caller's Graphics or into bitmaps the object owns, and parallel methods
 * add the same shapes to a DynamicPDF AreaGroup. The BMP mode argument picks the target: BMP.Graph
 * draws on the given Graphics in its own coordinates, while other modes draw into Chart, or into
 * MChart for BMP.Marker, each created on first use. BMType then sets the bitmap size: BMP.Graph
 * makes it cover only the plot area inside Margin, and any other value makes it cover the whole
 * rectangle. The background pass resets and rebuilds the bitmaps, so it runs before the label and
 * grid passes, which only create Chart when it is still null.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using DDatClass;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using Color = System.Drawing.Color;
using Font = System.Drawing.Font;
using Rectangle = System.Drawing.Rectangle;

namespace JaldeTro
{
    public partial class UGraph
    {
        private const int BM = 1;

        /// <summary>
        /// Bitmap that the non-Graph drawing modes render into; the plot methods create it when it
        /// is null and ClearGraph releases it.
        /// </summary>
        public System.Drawing.Bitmap Chart;

        /// <summary>
        /// Separate bitmap for BMP.Marker drawing, so the marker layer can be rebuilt without
        /// redrawing Chart; the MarkerOnOff setter disposes it when switching to On or Off.
        /// </summary>
        private System.Drawing.Bitmap MChart;

        /// <summary>
        /// Chooses the bitmap layout: BMP.Graph makes bitmaps the size of the plot area with their
        /// origin at its top-left corner, and any other value makes them the size of the whole
        /// rectangle.
        /// </summary>
        public BMP BMType;

        /// <summary>
        /// Scale last passed to iPlotGridX; it is assigned before iScaleCheck and iToLogScale run.
        /// </summary>
        private GraphScale sc;


        /// <summary>
        /// Pixel gaps between the outer rectangle and the plot area; every plot method subtracts
        /// them the same way.
        /// </summary>
        public GraphMargin Margin;


        public GraphProperties Properties;

        public int arrDim1;

        public int arrDim2;
        
        public int arrXDim1;

        public int arrXDim2;

        public double ScaleLimit;

        public int ScaleRoundFactor;

        /// <summary>
        /// Series table and drawing options; GraphInitial fills it with 17 series and an index
        /// range of 0 to 1024.
        /// </summary>
        public Trace trace;

        /// <summary>
        /// Template series settings built by SeriesPropInitial and assigned to every trace slot by
        /// GraphInitial.
        /// </summary>
        private SeriesProperties iSeries;

        public SeriesProperties defaultSeriesProperties
        {
            get
            {
                return iSeries;
            }
        }

        public Overlay overlay;
        
        public Cursor cursor;
        
        private sOnOff cursorOnOff;
        
        /// <summary>
        /// Only On is kept; every other value, None included, is stored as Off.
        /// </summary>
        public sOnOff CursorOnOff
        {
            get
            {
                return cursorOnOff;
            }
            set
            {
                if (value == sOnOff.On)
                {
                    cursorOnOff = value;
                }
                else
                {
                    cursorOnOff = sOnOff.Off;
                }
            }
        }
        
        public Marker marker;
        
        private sOnOff markerOnOff;
        
        /// <summary>
        /// None is stored without touching the marker bitmap. On or Off first disposes MChart so
        /// the next marker pass builds a fresh one, and any value other than On or None becomes
        /// Off.
        /// </summary>
        private sOnOff MarkerOnOff
        {
            get
            {
                return markerOnOff;
            }
            set
            {
                if (value == sOnOff.None)
                {
                    markerOnOff = value;
                }
                else
                {
                    if (MChart != null)
                    {
                        MChart.Dispose() ;
                        MChart = null;
                    }
                    if (value == sOnOff.On)
                    {
                        markerOnOff = value;
                    }
                    else
                    {
                        markerOnOff = sOnOff.Off;
                    }
                }
            }
        }

        private sOnOff bufferOnOff;
        
        /// <summary>
        /// Set to 1 for a logarithmic X axis in iPlotGridX and 0 for a linear one; any other value
        /// draws no X grid or X labels there.
        /// </summary>
        public int LogXOn;

        public int LogYOn;

        public int XspacingLogLin;
        
        public float Xbegin;
        
        public PieProperties pieProperties;

        public PdfPageProperties pdfProperties;

        private int curNdx;

        /// <summary>
        /// Exposes curNdx with no range check against the trace.
        /// </summary>
        public int cursorIndex
        {
            get
            {
                return curNdx;
            }
            set
            {
                curNdx = value;
            }
        }


        private Bitmap Hcursor;

        private Bitmap Vcursor;

        private Rectangle Hrect;

        private Rectangle Vrect;
        
        /// <summary>
        /// All defaults come from GraphInitial; no bitmap exists until a plot method creates one.
        /// </summary>
        public UGraph()
        {
            GraphInitial();
        }

        /// <summary>
        /// Template series: red, solid, 2 pixels wide, switched off, no symbol, with unit scale
        /// factors and zero offsets.
        /// </summary>
        private void SeriesPropInitial()
        {
            iSeries.Color = Color.Red;
            iSeries.LineStyle = DashStyle.Solid;
            iSeries.LineWidth = 2f;
            iSeries.OnOff = sOnOff.Off;
            iSeries.SymbolStyle = sSymbolStyle.None;
            iSeries.XConst = 1f;
            iSeries.YConst = 1f;
            iSeries.XOffset = 0f;
            iSeries.YOffset = 0f;
        }

        /// <summary>
        /// Sets every default. It nulls Chart and MChart without disposing them; the constructor is
        /// its caller in this class.
        /// </summary>
        private void GraphInitial()
        {
            Chart = null;

            MChart= null;

            BMType = BMP.None;

            Margin = new GraphMargin();

            Properties = new GraphProperties();

            arrDim1 = 0;

            arrDim2 = 0;
            
            arrXDim1 = 0;
            
            arrXDim2 = 0;

            curNdx = 0;

            // SeriesCnt must not exceed the array length below, since the loop fills slots 0 to
            // SeriesCnt-1.
            trace.SeriesCnt = 17;

            trace.SeriesBase = 0;

            trace.Bndx = 0;

            trace.Endx = 1024;

            trace.Series = new SeriesProperties[17];

           // The template must be set before the loop, which assigns it to every slot.
           SeriesPropInitial();
           
            for (int ndx = 0; ndx < trace.SeriesCnt; ndx++ )
            {
                trace.Series[ndx] = defaultSeriesProperties;
            }

            // After the loop, series 0 to 3 become blue, red (kept from the template), yellow and
            // green and are switched on; series 4 to 16 stay red and off.
            trace.Series[0].Color = Color.Blue;
            trace.Series[2].Color = Color.Yellow;
            trace.Series[3].Color = Color.Green;
            
            trace.Series[0].OnOff = sOnOff.On;
            trace.Series[1].OnOff = sOnOff.On;
            trace.Series[2].OnOff = sOnOff.On;
            trace.Series[3].OnOff = sOnOff.On;

            trace.Type = sTraceType.line;

            trace.Tension = 0f;

            trace.SymbolWidth = 3f;

            ScaleLimit = 0;

            ScaleRoundFactor = 1;

            Margin.Top = 20;

            Margin.Bottom = 50;

            Margin.Left = 100;

            Margin.Right = 20;
            
            Properties.XKey = "Time (msec)";

            // The newline makes the vertical axis title two lines.
            Properties.YKey = "Acceloration\n(G)";

            Properties.HlblOffset = 15;

            Properties.VlblOffset = 60;

            Properties.GridXperDiv = 10;

            Properties.XLabelFormat = "G";

            // The first X grid line sits one division in (10 by default); iPlotGridX steps up and
            // down from this value.
            Properties.GridXStart = Properties.GridXperDiv;
            

            Properties.GridYDiv = 8;

            Properties.GridYperDiv = 100;

            Properties.YLabelFormat = "G";

            Properties.GridPDiv = 6;

            // 1 draws full-height grid lines; any other value draws ticks GridTickL pixels long at
            // the bottom edge instead.
            Properties.GridOnOff = 1;

            Properties.GridTickL = 8;

            Properties.TextColor = Color.Black;
            Properties.TextFont = new Font("Times New Roman", 10f);

            Properties.GraphColor = Color.Black;

            Properties.Grid.Color = Color.Green;

            Properties.Grid.Width = 1;

            Properties.Zero.Color = Color.White;

            Properties.Zero.Width = 1;

            Properties.xlblRightshift = 0;

            Properties.ylblUpshift = 0;

            cursorOnOff= sOnOff.Off;

            cursor.Color = Color.Gray;
            cursor.Width = 1f;
            cursor.HLength = 0;
            cursor.VLength = 0;
            cursor.LineStyle = DashStyle.Dash;
            cursor.Type = sCursor.None;

            // The field is set directly, so the MarkerOnOff setter's disposal of MChart does not
            // run here.
            markerOnOff = sOnOff.On;
            marker.Color = Color.Red;
            marker.Width = 1f;
            marker.HLength = 0;
            marker.VLength = 0;
            marker.LineStyle = DashStyle.Solid;
            marker.Type = sMarker.SquareX;

            // Overlay box defaults: 50 by 15 pixels, offset 10 pixels in the top-right zone, with
            // empty text.
            overlay.BackColor = Color.White;
            overlay.TextColor = Color.Black;
            overlay.TextFont = new Font("Times New Roman", 10f);
            overlay.Text = "";
            overlay.Zone = rZone.TopRight;
            overlay.HOffset = 10;
            overlay.VOffset = 10;
            overlay.Width = 50;
            overlay.Height = 15;

            bufferOnOff = sOnOff.On;

            pieProperties.pieType = sPieType.None;
            pieProperties.pieDepth = 0.0f;
            pieProperties.pieLine = 0.0f;
            pieProperties.pieLineColor = Color.Black;
            pieProperties.StartAngle =  0.0;
            pieProperties.labelOffset = 0.0;
            pieProperties.labelInPie = 0;
            pieProperties.TextColor = Color.Black;
            pieProperties.TextFont = new Font("Times New Roman", 10f);
            pieProperties.colorRatioFS = 0.7;
            pieProperties.pieFront = 1;
            pieProperties.pieSides=0;


            // PDF output uses its own color and font types, so it keeps separate defaults instead
            // of reusing Properties.
            pdfProperties.TextColor = RgbColor.Black;
            pdfProperties.TextFont = ceTe.DynamicPDF.Font.TimesRoman;
            pdfProperties.TextFontSize = 8;
            pdfProperties.GridColor = RgbColor.Green;
            pdfProperties.GridLineWidth = 0.5f;
            pdfProperties.ZeroColor = RgbColor.Black;
            pdfProperties.ZeroLineWidth = 0.5f;

        }

        /// <summary>
        /// Disposes and nulls both bitmaps. The plot methods size a bitmap only when creating it,
        /// so the next bitmap-mode pass allocates new ones at the current rectangle size.
        /// </summary>
        public void ClearGraph()
        {
            if (Chart != null)
            {
                Chart.Dispose();
                Chart = null;
            }
            if (MChart != null)
            {
                MChart.Dispose();
                MChart = null;
            }
        }

        /// <summary>
        /// Fills the plot area with GraphColor. With default margins and a 600 by 400 rectangle at
        /// the origin, the plot area starts at (100, 20) and measures 480 by 330. Transparent is
        /// read as 0 to fill in Graph mode and as 1 to key GraphColor out of the bitmap in the
        /// other modes. Always returns 0.
        /// </summary>
        private long iPlotBackGround(BMP mode, Graphics g, RectangleF rect, int Transparent)
        {
            Graphics GMod;
            Rectangle rectPB = new Rectangle((int)rect.Left + Margin.Left, (int)rect.Top + Margin.Top,
                (int)rect.Width - Margin.Left - Margin.Right, (int)rect.Height - Margin.Top - Margin.Bottom);
            SolidBrush BGBrush = new SolidBrush(Properties.GraphColor);
            Pen pen = new Pen(Properties.Grid.Color, 1);

            if (mode == BMP.Graph)
            {
                GMod = g;
                // Direct mode draws on the caller's surface; a nonzero Transparent skips the fill
                // so the content underneath still shows.
                if (Transparent == 0)
                {
                    GMod.FillRectangle(BGBrush, rectPB);
                }
            }
            else if (BMType == BMP.Graph)
            {
                // Plot-area sized bitmaps: the whole bitmap is the plot area, so it is filled from
                // 0,0. Math.Abs keeps the size positive when the margins are larger than the
                // rectangle.
                if (mode == BMP.Marker)
                {
                    // ClearMarker runs first; a bitmap is made only if MChart is null afterwards.
                    ClearMarker();
                    if (MChart == null)
                    {
                        // Passing g gives the bitmap the resolution of the caller's Graphics.
                        MChart = new Bitmap(Math.Abs(rectPB.Width), Math.Abs(rectPB.Height), g);
                    }
                    GMod = Graphics.FromImage(MChart);
                    GMod.FillRectangle(BGBrush, 0, 0, MChart.Width, MChart.Height);
                    // MakeTransparent turns every GraphColor pixel transparent, so the layer can
                    // be laid over another image.
                    if (Transparent == 1)
                    {
                        MChart.MakeTransparent((Color)Properties.GraphColor);
                    }
                }
                else
                {
                    iClearChart();
                    if (Chart == null)
                    {
                        Chart = new Bitmap(Math.Abs(rectPB.Width), Math.Abs(rectPB.Height), g);
                    }
                    GMod = Graphics.FromImage(Chart);
                    GMod.FillRectangle(BGBrush, 0, 0, Chart.Width, Chart.Height);
                    if (Transparent == 1)
                    {
                        Chart.MakeTransparent((Color)Properties.GraphColor);
                    }
                }
            }
            else
            {
                // Full-size bitmaps: only the plot rectangle is filled, at its margin offset, and
                // the margin pixels are left unpainted.
                if (mode == BMP.Marker)
                {
                    ClearMarker();
                    if (MChart == null)
                    {
                        MChart = new Bitmap((int)Math.Abs(rect.Width), (int)Math.Abs(rect.Height), g);
                    }
                    GMod = Graphics.FromImage(MChart);
                    GMod.FillRectangle(BGBrush, rectPB);
                    if (Transparent == 1)
                    {
                        MChart.MakeTransparent((Color)Properties.GraphColor);
                    }
                }
                else
                {
                    iClearChart();
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)Math.Abs(rect.Width), (int)Math.Abs(rect.Height), g);
                    }
                    GMod = Graphics.FromImage(Chart);
                    GMod.FillRectangle(BGBrush, rectPB);
                    if (Transparent == 1)
                    {
                        Chart.MakeTransparent((Color)Properties.GraphColor);
                    }
                }
            }

            pen.Dispose();
            BGBrush.Dispose();

            return 0;
        }

        /// <summary>
        /// PDF counterpart: adds one rectangle over the plot area, with GraphColor as both border
        /// and fill; PDF output has no transparency option.
        /// </summary>
        private long iPlotBackGround(AreaGroup areagroup, RectangleF rect)
        {
            byte r=Properties.GraphColor.R, g=Properties.GraphColor.G, b=Properties.GraphColor.B;
            ceTe.DynamicPDF.Color BGColor = new RgbColor(r, g, b);
            ceTe.DynamicPDF.PageElements.Rectangle rectPDF = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom, BGColor, BGColor);
            areagroup.Add(rectPDF);

            return 0;
        }

        /// <summary>
        /// Paints four strips (left, top, right, bottom) that together cover everything between
        /// rect and the plot area; the corners are painted twice.
        /// </summary>
        private long iClearMarginBackground(Graphics g, RectangleF rect, Color BColor)
        {
            SolidBrush BGBrush = new SolidBrush(BColor);
            Rectangle rectPB = new Rectangle((int)rect.Left, (int)rect.Top, Margin.Left, (int)rect.Height);
            g.FillRectangle(BGBrush, rectPB);
            rectPB = new Rectangle((int)rect.Left, (int)rect.Top, (int)rect.Width, Margin.Top);
            g.FillRectangle(BGBrush, rectPB);
            rectPB = new Rectangle((int)rect.Right - Margin.Right, (int)rect.Top, Margin.Right, (int)rect.Height);
            g.FillRectangle(BGBrush, rectPB);
            rectPB = new Rectangle((int)rect.Left, (int)rect.Bottom - Margin.Bottom, (int)rect.Width, Margin.Bottom);
            g.FillRectangle(BGBrush, rectPB);
            BGBrush.Dispose();
            return 0;
        }

        /// <summary>
        /// Adds the same four strips as the Graphics version to the PDF group, with BColor as both
        /// border and fill.
        /// </summary>
        private long iClearMarginBackground(AreaGroup areagroup, RectangleF rect, Color BColor)
        {
            byte r = BColor.R, g = BColor.G, b = BColor.B;
            ceTe.DynamicPDF.Color BGColor = new RgbColor(r, g, b);
            ceTe.DynamicPDF.PageElements.Rectangle rectPDF = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left, rect.Top, 
                (float)Margin.Left, rect.Height, BGColor, BGColor);
            areagroup.Add(rectPDF);
            rectPDF = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left, rect.Top,
                rect.Width, (float)Margin.Top, BGColor, BGColor);
            areagroup.Add(rectPDF);
            rectPDF = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Right - Margin.Right, rect.Top,
            (float)Margin.Right, rect.Height, BGColor, BGColor);
            areagroup.Add(rectPDF);
            rectPDF = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left, rect.Bottom - Margin.Bottom,
                rect.Width, (float)Margin.Bottom, BGColor, BGColor);
            areagroup.Add(rectPDF);
            return 0;
        }

        /// <summary>
        /// Writes the end values strL and strR under the plot area's bottom corners and the axis
        /// title XKey centred below them. Positions always include the rect and Margin offsets,
        /// whichever bitmap layout is active. Always returns 0.
        /// </summary>
        private long iPlotXLabel(BMP mode, Graphics g, RectangleF rect, string strL, string strR)
        {
            PointF pt = new PointF(0, 0);
            Pen outline = new Pen(Properties.TextColor, 1);
            Font font = Properties.TextFont;
            SolidBrush fontBrush = new SolidBrush(Properties.TextColor);
            Graphics GMod;
            RectangleF rectMargin = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            if (mode == BMP.Graph)
            {
                GMod = g;
            }
            else
            {
                // Chart is only created here when it is missing; its size follows BMType as in
                // iPlotBackGround.
                if (BMType == BMP.Graph)
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rectMargin.Width, (int)rectMargin.Height, g);
                    }
                }
                else
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                    }
                }
                GMod = Graphics.FromImage(Chart);
            }

            // strL starts at the plot's left edge, pushed right by xlblRightshift, with the top of
            // the text on the bottom edge.
            pt.X = rect.Left + Margin.Left + Properties.xlblRightshift;
            pt.Y = rect.Bottom - Margin.Bottom;
            GMod.DrawString(strL, font, fontBrush, pt);

            StringFormat StrAlign = new StringFormat();
            // Far alignment puts the right end of strR at the plot's right edge, so the text stays
            // within the plot width.
            StrAlign.Alignment = StringAlignment.Far;
            pt.X = rect.Right - Margin.Right + Properties.xlblRightshift;
            GMod.DrawString(strR, font, fontBrush, pt, StrAlign);

            StrAlign.Alignment = StringAlignment.Center;
            // Centre of the plot width: with rect at 0, width 600 and margins 100 and 20, this is
            // (100 + 0 + 600 - 20) / 2 = 340.
            pt.X = (Margin.Left + rect.Left + rect.Right - Margin.Right) / 2;
            // The title drops HlblOffset pixels (15 by default) below the end values.
            pt.Y = rect.Bottom - Margin.Bottom + Properties.HlblOffset;
            GMod.DrawString(Properties.XKey, font, fontBrush, pt, StrAlign);


            StrAlign.Dispose();
            fontBrush.Dispose();
            outline.Dispose();

            return 0;
        }

        /// <summary>
        /// Writes strU and strL right-aligned against the plot's left edge at its top and bottom,
        /// and centres the title YKey VlblOffset pixels left of the plot. Always returns 0.
        /// </summary>
        private long iPlotYLabel(BMP mode, Graphics g, RectangleF rect, string strL, string strU)
        {
            PointF pt = new PointF(0, 0);
            Pen outline = new Pen(Properties.TextColor, 1);
            Font font = Properties.TextFont;
            SolidBrush fontBrush = new SolidBrush(Properties.TextColor);
            Graphics GMod;
            RectangleF rectMargin = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            if (mode == BMP.Graph)
            {
                GMod = g;
            }
            else
            {
                if (BMType == BMP.Graph)
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rectMargin.Width, (int)rectMargin.Height, g);
                    }
                }
                else
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                    }
                }
                GMod = Graphics.FromImage(Chart);
            }

            StringFormat StrAlign = new StringFormat();

            StrAlign.Alignment = StringAlignment.Far;
            pt.X = rect.Left + Margin.Left;
            // Subtracting half the font height centres the text on the top edge; font.Height is an
            // int, so the half rounds down. ylblUpshift raises both end values.
            pt.Y = rect.Top + Margin.Top - font.Height / 2 - Properties.ylblUpshift;
            GMod.DrawString(strU, font, fontBrush, pt, StrAlign);

            StrAlign.Alignment = StringAlignment.Far;
            pt.Y = rect.Bottom - Margin.Bottom - font.Height / 2 - Properties.ylblUpshift;
            GMod.DrawString(strL, font, fontBrush, pt, StrAlign);

            StrAlign.Alignment = StringAlignment.Center;
            // With the default VlblOffset of 60 and left margin of 100, the title is centred 40
            // pixels right of rect's left side.
            pt.X = rect.Left + Margin.Left - Properties.VlblOffset;
            // The text starts at the vertical midpoint of the plot area; only the horizontal
            // alignment is centred, so the two-line default title hangs below that point.
            pt.Y = (rect.Top + Margin.Top + rect.Bottom - Margin.Bottom) / 2;
            GMod.DrawString(Properties.YKey, font, fontBrush, pt, StrAlign);

            StrAlign.Dispose();
            fontBrush.Dispose();
            outline.Dispose();

            return 0;
        }

        /// <summary>
        /// Draws vertical X grid lines or ticks, then, when KeyOn is above 0, their values and the
        /// X title; KeyOn 2 also labels Xmin and Xmax at the plot edges. Returns 3 without drawing
        /// when iScaleCheck fails, otherwise 0.
        /// </summary>
        private long iPlotGridX(BMP mode, Graphics g, RectangleF rect, GraphScale gs, int KeyOn)
        {
            float left, right, yb;
            long height, bottom;
            Graphics GMod;
            StringFormat StrAlign = new StringFormat();
            RectangleF rectMargin = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            Pen gridPen = new Pen(Properties.Grid.Color, (float)Properties.Grid.Width);

            // left and bottom place the lines: in g's coordinates in Graph mode, at 0 and the
            // bitmap height in a plot-sized bitmap, and at the margin offsets in a full-size
            // bitmap.
            if (mode == BMP.Graph)
            {
                GMod = g;
                left = rectMargin.Left;
                bottom = (long)rectMargin.Bottom;
                // height is the line length: the full plot height for a grid, or GridTickL pixels
                // (8 by default) for ticks.
                if (Properties.GridOnOff == 1)
                {
                    height = (long)rectMargin.Height;
                }
                else
                {
                    height = Properties.GridTickL;
                }
            }
            else if (BMType == BMP.Graph)
            {
                if (Chart == null)
                {
                    Chart = new Bitmap((int)rectMargin.Width, (int)rectMargin.Height, g);
                }
                GMod = Graphics.FromImage(Chart);
                left = 0;
                bottom = Chart.Height;
                if (Properties.GridOnOff == 1)
                {
                    height = Chart.Height;
                }
                else
                {
                    height = Properties.GridTickL;
                }
            }
            else
            {
                if (Chart == null)
                {
                    Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                }
                GMod = Graphics.FromImage(Chart);
                left = rectMargin.Left;
                bottom = (long)rectMargin.Bottom;
                if (Properties.GridOnOff == 1)
                {
                    height = (long)rectMargin.Height;
                }
                else
                {
                    height = Properties.GridTickL;
                }
            }

            // sc is assigned first; iScaleCheck and iToLogScale take no arguments and run after
            // it.
            sc = gs;
            if (!iScaleCheck())
            {
                // GMod is disposed only when it was made here from Chart; the caller's g is left
                // alone.
                if (mode != BMP.Graph) GMod.Dispose();
                return 3;
            }

            iToLogScale();

            // Pixels per X unit: a 480 pixel plot with Xmin 0 and Xmax 100 gives 4.8, so the value
            // 10 lies 48 pixels right of left.
            float Ks = rectMargin.Width / (sc.Xmax - sc.Xmin);

            PointF pt = new PointF(0, 0);
            Pen outline = new Pen(Properties.TextColor, 1);
            Font font = Properties.TextFont;
            SolidBrush fontBrush = new SolidBrush(Properties.TextColor);

            // In log mode sc.Xmin and sc.Xmax are compared with log10 values, so they are read as
            // decade exponents.
            if (LogXOn == 1)
            {
                int xstart = 0;

                // Walks every decade from floor(Xmin) to floor(Xmax) and the multiples 1 to 9 in
                // each. With Xmin 0 and Xmax 2, lines fall at 1 to 9, 10 to 90 and 100, while 200
                // and above are out of range and skipped.
                for (double ndx1 = System.Math.Floor(sc.Xmin); ndx1 <= System.Math.Floor(sc.Xmax); ndx1++)
                {
                    for (int ndx2 = 1; ndx2 <= 9; ndx2++)
                    {
                        float xval = (float)System.Math.Log10(ndx2 * System.Math.Pow(10, ndx1));

                        if (xval >= sc.Xmin && xval <= sc.Xmax)
                        {
                            // yb places labels from rectMargin.Left, while right places lines from
                            // left, which is 0 in a plot-sized bitmap.
                            yb = (xval - sc.Xmin) * Ks + rectMargin.Left;
                            right = (xval - sc.Xmin) * Ks + left;
                            // The clip keeps the line inside the plot area and is reset right
                            // after, so the labels can be drawn in the margin.
                            GMod.SetClip(new RectangleF(left, bottom - rectMargin.Height, rectMargin.Width, rectMargin.Height));
                            GMod.DrawLine(gridPen, right, bottom - height, right, bottom);
                            GMod.ResetClip();
                            if (KeyOn > 0)
                            {
                                // Only the 1 and 2 multiples of each decade get a label, for
                                // example 1, 2, 10, 20 and 100, which leaves the crowded upper end
                                // of each decade unlabelled.
                                if (ndx2 == 1 || ndx2 == 2)
                                {
                                    StrAlign.Alignment = StringAlignment.Center;
                                    // The first label is near-aligned so it starts at its line and
                                    // does not spill past the left edge; later ones are centred.
                                    if (xstart == 0)
                                    {
                                        StrAlign.Alignment = StringAlignment.Near;
                                        xstart = 1;
                                    }
                                    // Labels more than one pixel outside the plot width are
                                    // skipped.
                                    if (yb >= rectMargin.Left-1 && yb <= rectMargin.Right+1)
                                    {
                                        pt.X = yb+Properties.xlblRightshift;
                                        pt.Y = rectMargin.Bottom;
                                        GMod.DrawString((ndx2 * System.Math.Pow(10, ndx1)).ToString(), font, fontBrush, pt, StrAlign);
                                    }
                                }
                            }
                        }
                    }
                }

                // The log branch adds the title only for KeyOn 1, while the linear branch adds it
                // for any KeyOn above 0.
                if (KeyOn == 1)
                {
                    StrAlign.Alignment = StringAlignment.Center;
                    pt.X = (rectMargin.Left + rectMargin.Right) / 2;
                    pt.Y = rectMargin.Bottom + Properties.HlblOffset;
                    GMod.DrawString(Properties.XKey, font, fontBrush, pt, StrAlign);
                }

            }

            if (LogXOn == 0)
            {
                GMod.SetClip(new RectangleF(left, bottom - rectMargin.Height, rectMargin.Width, rectMargin.Height));
                // Lines go up from GridXStart to Xmax and down to Xmin, so the step must be
                // positive for the loops to end; both loops draw the GridXStart line. A GridXStart
                // outside the range still draws a line, which the clip removes.
                for (double yx1 = Properties.GridXStart; yx1 <= sc.Xmax; yx1 += Properties.GridXperDiv)
                {
                    yb = right = left + ((float)yx1 - sc.Xmin) * Ks;
                    GMod.DrawLine(gridPen, right, bottom - height, right, bottom);
                }
                for (double yx1 = Properties.GridXStart; yx1 >= sc.Xmin; yx1 -= Properties.GridXperDiv)
                {
                    yb = right = left + ((float)yx1 - sc.Xmin) * Ks;
                    GMod.DrawLine(gridPen, right, bottom - height, right, bottom);
                }

                GMod.ResetClip();

                if (KeyOn > 0)
                {
                    string sFormat = "g";
                    int indLength = 0;
                    float grid = Properties.GridXperDiv;
                    // Decimal places follow the step: 0.05 gives 2, 0.5 gives 1 and 10 gives 0,
                    // since each later check overrides the earlier ones.
                    if (grid < 0.1)
                    {
                        indLength = 2;
                    }
                    if (grid < 0.01)
                    {
                        indLength = 3;
                    }
                    if (grid < 0.001)
                    {
                        indLength = 4;
                    }
                    if (grid < 0.0001)
                    {
                        indLength = 5;
                    }
                    if (grid < 0.00001)
                    {
                        indLength = 6;
                    }
                    if (grid >= 0.1)
                    {
                        indLength = 1;
                    }
                    if (grid >= 1)
                    {
                        indLength = 0;
                    }

                    // Only an XLabelFormat of f or F switches to fixed point with that many
                    // decimals; any other value uses the general format.
                    if (Properties.XLabelFormat.ToLower() == "f")
                    {
                        sFormat = "f" + indLength.ToString();
                    }

                    StrAlign.Alignment = StringAlignment.Center;
                    pt.Y = rectMargin.Bottom;

                    double yx;
                    // The loop limits are widened by 1% of GridYperDiv (1.0 with the default of
                    // 100), so a label landing on Xmin or Xmax after repeated additions still
                    // passes the test.
                    double eps = Properties.GridYperDiv * 0.01;
                    for (double yx1 = Properties.GridXStart; yx1 <= (sc.Xmax + eps); yx1 += Properties.GridXperDiv)
                    {
                        // Rounding removes accumulated error: 0.1 added three times gives
                        // 0.30000000000000004, which is shown as 0.3.
                        yx = System.Math.Round(yx1, indLength);
                        yb = rectMargin.Left + ((float)yx1 - sc.Xmin) * Ks;
                        if (yb >= rectMargin.Left-1 && yb <= rectMargin.Right+1)
                        {
                            pt.X = yb+Properties.xlblRightshift;
                            GMod.DrawString(yx.ToString(sFormat), font, fontBrush, pt, StrAlign);
                        }
                    }
                    for (double yx1 = Properties.GridXStart; yx1 >= (sc.Xmin - eps); yx1 -= Properties.GridXperDiv)
                    {
                        yx = System.Math.Round(yx1, indLength);
                        yb = rectMargin.Left + ((float)yx1 - sc.Xmin) * Ks;
                        if (yb >= rectMargin.Left-1 && yb <= rectMargin.Right+1)
                        {
                            pt.X = yb+Properties.xlblRightshift;
                            GMod.DrawString(yx.ToString(sFormat), font, fontBrush, pt, StrAlign);
                        }
                    }

                    // KeyOn 2 also prints the range ends, rounded the same way, even when they
                    // fall between grid values.
                    if (KeyOn == 2)
                    {
                        pt.X = rectMargin.Left+Properties.xlblRightshift;
                        yx = System.Math.Round(sc.Xmin, indLength);
                        GMod.DrawString(yx.ToString(sFormat), font, fontBrush, pt, StrAlign);
                        pt.X = rectMargin.Right+Properties.xlblRightshift;
                        yx = System.Math.Round(sc.Xmax, indLength);
                        GMod.DrawString(yx.ToString(sFormat), font, fontBrush, pt, StrAlign);
                    }

                    StrAlign.Alignment = StringAlignment.Center;
                    pt.X = (rectMargin.Left + rectMargin.Right) / 2;
                    pt.Y = rectMargin.Bottom + Properties.HlblOffset;
                    GMod.DrawString(Properties.XKey, font, fontBrush, pt, StrAlign);

                }
            }

            StrAlign.Dispose();
            gridPen.Dispose();
            fontBrush.Dispose();
            outline.Dispose();
            if (mode != BMP.Graph) GMod.Dispose();

            return 0;
        }

    }
}
