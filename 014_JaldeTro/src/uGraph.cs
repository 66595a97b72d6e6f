/*
 * Draws the frame of a chart (plot area background, margin strips and axis labels) onto either a
 * GDI+ Graphics or a DynamicPDF AreaGroup, and holds the chart's default settings. Each public
 * Plot or Clear method checks the runtime type name of the surface and forwards to a private
 * overload for that kind of surface; any other surface type draws nothing and returns 0. On GDI+,
 * the mode argument chooses between drawing straight onto the caller's Graphics and drawing into
 * the cached bitmaps Chart or MChart, which are created on demand and kept until ClearGraph
 * disposes them. All layout starts from the plot area, which is the given rectangle shrunk by the
 * four Margin values.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using JaldeTro;
using Color = System.Drawing.Color;
using Font = System.Drawing.Font;
using Rectangle = System.Drawing.Rectangle;

namespace JaldeTro
{
    #region "variable and parameter structure"

    public partial class UGraph
    {
        /// <summary>
        /// Compared with the mode argument (1 means draw directly on the caller's Graphics) and
        /// with BMType (1 means cached bitmaps cover only the plot area instead of the whole
        /// rectangle).
        /// </summary>
        private const int BM = 1;

        /// <summary>
        /// When equal to BM, bitmaps are sized to the plot area and filled edge to edge; any other
        /// value sizes them to the full rectangle and fills only the inner plot area.
        /// </summary>
        public int BMType;
        private GraphScale sc;

        public double ScaleLimit;
        public int ScaleRoundFactor;
        public int arrDim1;
        public int arrDim2;
        public int arrXDim1;
        public int arrXDim2;
        public GraphMargin Margin;
        public GraphProperties Properties;
        public Trace trace;
        private SeriesProperties iSeries;
        public Overlay overlay;
        public Cursor cursor;
        private int cursorOnOff;
        public Marker marker;
        private int markerOnOff;
        private int bufferOnOff;
        public int LogXOn;
        public int LogYOn;
        /// <summary>
        /// Cached off-screen image used by every non-direct mode except Hcursor; released by
        /// ClearGraph and replaced by each background pass for those modes.
        /// </summary>
        public Bitmap Chart;
        /// <summary>
        /// Cached off-screen image used only when the mode is TraceType.Hcursor; released by
        /// ClearGraph and whenever MarkerOnOff is set to a value other than -1.
        /// </summary>
        private Bitmap MChart;

        private int curNdx;
        private Bitmap Hcursor;
        private Bitmap Vcursor;
        private Rectangle Hrect;
        private Rectangle Vrect;
        
        public int XspacingLogLin;
        public float Xbegin;

        public SeriesProperties defaultSeriesProperties
        {
            get { return iSeries; }
        }
        public int cursorIndex
        {
            get { return curNdx; }
            set { curNdx = value; }
        }
        /// <summary>
        /// Normalises the switch: 1 turns the cursor on, and any other value, including 2 or -1, is
        /// stored as 0.
        /// </summary>
        public int CursorOnOff
        {
            get { return cursorOnOff; }
            set
            {
                if (value == 1)
                {
                    cursorOnOff = value;
                }
                else
                {
                    cursorOnOff = 0;
                }
                
            }
        }
        /// <summary>
        /// Three states are kept: -1 is stored as given and leaves the marker bitmap alone, while
        /// any other value first disposes MChart so the next Hcursor background pass builds a fresh
        /// one, then stores 1 for 1 and 0 for everything else.
        /// </summary>
        private int MarkerOnOff
        {
            get { return markerOnOff; }
            set
            {            
                if (value != -1)
                {
                    if (MChart != null)
                    {
                        MChart.Dispose();
                        MChart = null;
                    }
                    if (value == 1)
                    {
                        markerOnOff=value;
                    }
                    else
                    {
                        markerOnOff=0;
                    }
                }
                else
                {
                    markerOnOff=value;
                }
            }
        }

        //Pie
        public PieProperties pieProperties;

        public PdfPageProperties pdfProperties;

        #endregion

#pragma warning disable 108
        /// <summary>
        /// Every instance starts from the defaults written by GraphInitial, so a caller only needs
        /// to override the settings it cares about.
        /// </summary>
        public UGraph()
#pragma warning restore 108
        {
            GraphInitial();
        }

        /// <summary>
        /// Fills the template that every trace series is seeded from in GraphInitial; it must run
        /// before that copy loop, otherwise the series would start from unset values.
        /// </summary>
        private void SeriesPropInitial()
        {
            iSeries.Color = Color.Red;
            iSeries.LineStyle = DashStyle.Solid;
            iSeries.LineWidth = 2;
            iSeries.OnOff = 0;
            iSeries.SymbolStyle = 1;
            iSeries.XConst = 1;
            iSeries.YConst = 1;
            iSeries.XOffset = 0;
            iSeries.YOffset = 0;

        }

        /// <summary>
        /// Resets all layout, trace, cursor, marker, overlay, pie and PDF settings to fixed
        /// defaults and drops references to both cached bitmaps without disposing them, so it is
        /// meant for a fresh object rather than for reuse.
        /// </summary>
        private void GraphInitial()
        {
            //--------Graph----------
            Chart = null;
            MChart = null;
            BMType = 0;
            Margin = new GraphMargin();
            Properties = new GraphProperties();
            arrDim1 = 0;
            arrDim2 = 0;
            arrXDim1 = 0;
            arrXDim2 = 0;
            curNdx = 0;
            //--------Graph----------
            trace.SeriesCnt = 32;
            trace.SeriesBase = 0;
            trace.Bndx = 0;
            // The visible index range starts at 0 and ends at 1024 until a caller narrows it.
            trace.Endx = 1024;
            trace.Series = new SeriesProperties[trace.SeriesCnt];
            SeriesPropInitial();
            // Each slot is first given the default template, then the first four slots get their
            // own colours and are switched on while the rest stay off.
            for (int i = 0; i < trace.SeriesCnt; i++)
            {
                trace.Series[i] = defaultSeriesProperties;

            }
            trace.Series[0].Color = Color.Blue;
            trace.Series[2].Color = Color.Yellow;
            trace.Series[3].Color = Color.Green;
            trace.Series[0].OnOff = 1;
            trace.Series[1].OnOff = 1;
            trace.Series[2].OnOff = 1;
            trace.Series[3].OnOff = 1;
            trace.Type = 0;
            trace.Tension = 0;
            trace.SymbolWidth = 3;

            ScaleLimit = 0;
            ScaleRoundFactor = 1;
            // With these margins an 800 by 600 rectangle yields a plot area at (100, 20) that is
            // 680 wide and 530 high.
            Margin.Top = 20;
            Margin.Bottom = 50;
            Margin.Left = 100;
            Margin.Right = 20;
            Properties.XKey = "Time (msec)";
            Properties.YKey = "Acceloration\n(G)";
            Properties.HlblOffset = 15;
            Properties.VlblOffset = 60;
            Properties.GridXperDiv = 10;
            Properties.XLabelFormat = "G";
            // The first X grid label starts one division in, so with 10 per division it begins at
            // 10.
            Properties.GridXStart = Properties.GridXperDiv;
            Properties.GridYDiv = 8;
            Properties.GridYperDiv = 100;
            Properties.YLabelFormat = "G";
            Properties.GridPDiv = 6;
            Properties.GridOnOff = 1;
            Properties.GridTickL = 8;
            Properties.TextColor = Color.Black;
            Properties.TextFont = new Font("Times New Roman", 10);
            Properties.GraphColor = Color.Black;
            Properties.Grid.Color = Color.Green;
            Properties.Grid.Width = 1;
            Properties.Zero.Color = Color.White;
            Properties.Zero.Width = 1;
            Properties.xlblRightshift = 0;
            Properties.ylblUpshift = 0;

            cursorOnOff = 0;
            cursor.Color = Color.Gray;
            cursor.Width = 1;
            cursor.HLength = 0;
            cursor.VLength = 0;
            cursor.LineStyle = DashStyle.Dash;
            cursor.Type = (int)CursorType.Overlap;

            // Written through the field rather than the MarkerOnOff property so that no bitmap
            // disposal happens during setup.
            markerOnOff = 1;
            marker.Color = Color.Red;
            marker.Width = 1;
            marker.HLength = 0;
            marker.VLength = 0;
            marker.LineStyle = DashStyle.Solid;       //DashStyle enum
            marker.Type = (int)MarkerType.Point;

            overlay.BackColor = Color.White;
            overlay.TextColor = Color.Black;
            overlay.TextFont = new Font("Times New Roman", 10);
            overlay.Text = "";
            overlay.Zone = 0;
            overlay.HOffset = 10;
            overlay.VOffset = 10;
            overlay.Width = 50;
            overlay.Height = 15;
            bufferOnOff = 1;

            //Pie

            pieProperties.pieType = (int)PieType.Pie;
            pieProperties.pieDepth = 0;
            pieProperties.pieLine = 0;
            pieProperties.pieLineColor = Color.Black;
            pieProperties.StartAngle = 0;
            pieProperties.labelOffset = 0;
            pieProperties.labelInPie = (int)PieLabelPosition.LabelOff;
            pieProperties.TextColor = Color.Black;
            pieProperties.TextFont = new Font("Times New Roman", 10);
            pieProperties.colorRatioFS = 0.7;
            pieProperties.pieFront = (int)PieDisplay.PieDrawFront;
            pieProperties.pieSides = (int)PieDisplay.PieDrawNone;

            // These values are used only by the AreaGroup overloads; the GDI+ overloads take their
            // text and grid colours from Properties.
            pdfProperties.TextColor = RgbColor.Black;
            pdfProperties.TextFont = ceTe.DynamicPDF.Font.TimesRoman;
            pdfProperties.TextFontSize = 8;

            pdfProperties.GridColor = RgbColor.Green;
            pdfProperties.GridLineWidth = (float)0.5;

            pdfProperties.ZeroColor = RgbColor.Black;
            pdfProperties.ZeroLineWidth = (float)0.5;
        }

        /// <summary>
        /// Routes by the surface's runtime type name: an AreaGroup gets a filled PDF rectangle, a
        /// Graphics gets the mode and Transparent handling, and anything else is skipped with a
        /// return of 0; a null surface throws when GetType is called.
        /// </summary>
        public long PlotBackGround(int mode, object drawsurface, RectangleF rect, int Transparent)
        {
            long ret = 0;
            if (drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup areagroup = (AreaGroup)drawsurface;
                ret = iPlotBackGround(areagroup, rect);
            }
            else if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                ret = iPlotBackGround(mode, g, rect, Transparent);
            }
            return ret;
        }

        /// <summary>
        /// Paints the four margin strips around the plot area in BColor, using the same dispatch by
        /// type name as PlotBackGround.
        /// </summary>
        public long ClearMarginBackground(object drawsurface, RectangleF rect, Color BColor)
        {
            long ret = 0;

            if (drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup areagroup = (AreaGroup)drawsurface;
                ret = iClearMarginBackground(areagroup, rect, BColor);
            }
            else if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                ret = iClearMarginBackground(g, rect, BColor);
            }
            return ret;

        }

        //----------------------------------------------------------------
        //							Support Utilities
        //----------------------------------------------------------------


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
        /// Fills the plot area with GraphColor either directly or into a cached bitmap, depending
        /// on mode and BMType, and always returns 0.
        /// </summary>
        private long iPlotBackGround(int mode, Graphics g, RectangleF rect, int Transparent)
        {
            Graphics tg;
            // Plot area in surface coordinates, for example (100, 20, 680, 530) for an 800 by 600
            // rect with default margins; its width or height goes negative when the margins exceed
            // the rect.
            Rectangle rectC = new Rectangle((int)rect.Left + Margin.Left, (int)rect.Top + Margin.Top,
                                            (int)rect.Width - Margin.Left - Margin.Right, (int)rect.Height - Margin.Top - Margin.Bottom);
            SolidBrush graphColorBrush = new SolidBrush(Properties.GraphColor);
            Pen gridPen = new Pen(Properties.Grid.Color, 1);

            // Direct mode draws on the caller's surface and fills only when Transparent is 0; any
            // other value leaves whatever is already there.
            if (mode == BM)
            {
                tg = g;
                if (Transparent == 0)
                {
                    tg.FillRectangle(graphColorBrush, rectC);
                }
            }
            else
            {
                // Bitmap sized to the plot area alone, so the fill covers the whole image starting
                // at (0, 0).
                if (BMType == BM)
                {
                    // The Hcursor mode works on the separate MChart layer so redrawing it never
                    // touches the Chart bitmap.
                    if (mode == (int)TraceType.Hcursor)
                    {
                        ClearMarker();
                        if (MChart == null)
                        {
                            // Math.Abs keeps the Bitmap constructor from getting a negative size
                            // when margins exceed the rect, though a zero size can still reach it.
                            MChart = new Bitmap(Math.Abs(rectC.Width), Math.Abs(rectC.Height), g);
                        }
                        tg = Graphics.FromImage(MChart);
                        tg.FillRectangle(graphColorBrush, 0, 0, MChart.Width, MChart.Height);
                        // Turning GraphColor pixels transparent after the fill makes the whole
                        // bitmap see-through, so it can be laid over other layers.
                        if (Transparent == 1) MChart.MakeTransparent(Properties.GraphColor);
                    }
                    else
                    {
                        // The old Chart is disposed first, so the null check below always builds a
                        // new bitmap at the current size.
                        iClearChart();
                        if (Chart == null)
                        {
                            Chart = new Bitmap(Math.Abs(rectC.Width), Math.Abs(rectC.Height), g);
                        }
                        tg = Graphics.FromImage(Chart);
                        tg.FillRectangle(graphColorBrush, 0, 0, Chart.Width, Chart.Height);
                        if (Transparent == 1) Chart.MakeTransparent(Properties.GraphColor);
                    }
                }
                else
                {
                    // Bitmap sized to the full rect, so the fill uses the plot area offsets and
                    // the margin strip stays as the new bitmap left it.
                    if (mode == (int)TraceType.Hcursor)
                    {
                        ClearMarker();                      
                        if (MChart == null)
                        {
                            MChart = new Bitmap((int)Math.Abs(rect.Width), (int)Math.Abs(rect.Height), g);
                        }
                        tg = Graphics.FromImage(MChart);
                        tg.FillRectangle(graphColorBrush, rectC);
                        if (Transparent == 1) MChart.MakeTransparent(Properties.GraphColor);
                    }
                    else
                    {
                        iClearChart();
                        if (Chart == null)
                        {
                            Chart = new Bitmap((int)Math.Abs(rect.Width), (int)Math.Abs(rect.Height), g);
                        }
                        tg = Graphics.FromImage(Chart);
                        tg.FillRectangle(graphColorBrush, rectC);
                        if (Transparent == 1) Chart.MakeTransparent(Properties.GraphColor);
                    }
                }
            }
            // Only the Graphics made here from a bitmap is disposed; the caller's Graphics stays
            // open.
            if (tg != g) tg.Dispose();
            gridPen.Dispose();
            graphColorBrush.Dispose();
            return 0;
        }

        /// <summary>
        /// The PDF path has no bitmaps or transparency; it adds one rectangle whose border and fill
        /// are both GraphColor, with alpha dropped since only R, G and B are copied.
        /// </summary>
        private long iPlotBackGround(AreaGroup areagroup, RectangleF rect)
        {
            byte r, g, b;
            r = Properties.GraphColor.R;
            g = Properties.GraphColor.G;
            b = Properties.GraphColor.B;
            ceTe.DynamicPDF.Color backgroundColor = new RgbColor(r, g, b);
            ceTe.DynamicPDF.PageElements.Rectangle tRectangle =
                new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
                                     rect.Height - Margin.Top - Margin.Bottom, backgroundColor, backgroundColor);
            areagroup.Add(tRectangle);
            return 0;
        }

        /// <summary>
        /// Left and right strips span the full height and top and bottom strips span the full
        /// width, so the corners are painted twice but no gap is left around the plot area.
        /// </summary>
        private long iClearMarginBackground(Graphics g, RectangleF rect, Color BColor)
        {

            SolidBrush MBackgroundBrush = new SolidBrush(BColor);
            Rectangle rectM = new Rectangle((int)rect.Left, (int)rect.Top, Margin.Left, (int)rect.Height);
            g.FillRectangle(MBackgroundBrush, rectM);
            rectM = new Rectangle((int)rect.Left, (int)rect.Top, (int)rect.Width, Margin.Top);
            g.FillRectangle(MBackgroundBrush, rectM);
            // rect.Right minus Margin.Right puts the right strip flush with the outer edge, for
            // example 800 - 20 = 780 with a strip width of 20.
            rectM = new Rectangle((int)rect.Right - Margin.Right, (int)rect.Top, Margin.Right, (int)rect.Height);
            g.FillRectangle(MBackgroundBrush, rectM);
            rectM = new Rectangle((int)rect.Left, (int)rect.Bottom - Margin.Bottom, (int)rect.Width, Margin.Bottom);
            g.FillRectangle(MBackgroundBrush, rectM);
            MBackgroundBrush.Dispose();
            return 0;
        }

        /// <summary>
        /// Same four strips as the GDI+ overload, added as PDF rectangles whose border and fill
        /// share BColor's RGB.
        /// </summary>
        private long iClearMarginBackground(AreaGroup areagroup, RectangleF rect, Color BColor)
        {

            byte r, g, b;
            r = BColor.R;
            g = BColor.G;
            b = BColor.B;

            ceTe.DynamicPDF.Color lineColor = new RgbColor(r, g, b);            
            ceTe.DynamicPDF.PageElements.Rectangle tRectangle = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left, rect.Top, Margin.Left, rect.Height,
                                    lineColor, lineColor);
            areagroup.Add(tRectangle);            
            tRectangle = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left, rect.Top, rect.Width, Margin.Top, lineColor, lineColor);
            areagroup.Add(tRectangle);
            tRectangle = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Right - Margin.Right, rect.Top, Margin.Right, rect.Height,
                                    lineColor, lineColor);
            areagroup.Add(tRectangle);
            tRectangle = new ceTe.DynamicPDF.PageElements.Rectangle(rect.Left, rect.Bottom - Margin.Bottom, rect.Width, Margin.Bottom,
                                    lineColor, lineColor);
            areagroup.Add(tRectangle);
            return 0;
        }

        /// <summary>
        /// Disposes and clears only Chart, leaving MChart in place.
        /// </summary>
        private void iClearChart()
        {
            if (Chart != null)
            {
                Chart.Dispose();
                Chart = null;
            }
        }

        //----------------------------------------------------------------
        //							LabelX
        //----------------------------------------------------------------

        public long PlotXLabel(int mode, object drawsurface, RectangleF rect, string strL, string strR)
        {
            long ret = 0;

            if (drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup areagroup = (AreaGroup)drawsurface;
                ret = iPlotXLabel(areagroup, rect, strL, strR);
            }
            else if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                ret = iPlotXLabel(mode, g, rect, strL, strR);
            }
            return ret;
        }

        /// <summary>
        /// Draws the top and bottom Y range strings beside the plot area and the YKey caption
        /// further left, on a Graphics or an AreaGroup.
        /// </summary>
        public long PlotYLabel(int mode, object drawsurface, RectangleF rect, string strL, string strU)
        {
            long ret = 0;

            if (drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup areagroup = (AreaGroup)drawsurface;
                ret = iPlotYLabel(areagroup, rect, strL, strU);
            }
            else if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                ret = iPlotYLabel(mode, g, rect, strL, strU);
            }
            return ret;
        }

        /// <summary>
        /// Forwards the pie labels, percentages and the Bndx to Endx index range to the overload
        /// for the surface type; a surface of any other type returns 0.
        /// </summary>
        public long PlotPieLabel(int mode, object drawsurface, RectangleF rect, string[] label, float[] percent, int Bndx, int Endx)
        {
            long ret = 0;

            if (drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup areagroup = (AreaGroup)drawsurface;
                ret = iPlotPieLabel(areagroup, rect, label, percent, Bndx, Endx);
            }
            else if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                ret = iPlotPieLabel(mode, g, rect, label, percent, Bndx, Endx);
            }
            return ret;
        }

        /// <summary>
        /// Forwards the X grid request with the scale and key switch to the overload for the
        /// surface type.
        /// </summary>
        public long PlotGridX(int mode, object drawsurface, RectangleF rect, GraphScale gs, int KeyOn)
        {
            long ret = 0;
            if (drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup areagroup = (AreaGroup)drawsurface;
                ret = iPlotGridX(areagroup, rect, gs, KeyOn);
            }
            else if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                ret = iPlotGridX(mode, g, rect, gs, KeyOn);
            }
            return ret;
        }
        /// <summary>
        /// Unlike PlotGridX, this also passes Properties.GridYStart as the first Y grid value.
        /// </summary>
        public long PlotGridY(int mode, object drawsurface, RectangleF rect, GraphScale gs, int KeyOn)
        {
            long ret = 0;
            if (drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup areagroup = (AreaGroup)drawsurface;
                ret = iPlotGridY(areagroup, rect, gs, KeyOn, Properties.GridYStart);
            }
            else if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                ret = iPlotGridY(mode, g, rect, gs, KeyOn, Properties.GridYStart);
            }
            return ret;
        }

        //------------------------------------------
        private long iPlotXLabel(int mode, Graphics g, RectangleF rect, string strL, string strR)
        {
            PointF vP = new PointF(0, 0);
            Pen textPen = new Pen(Properties.TextColor, 1);
            Font textFont = Properties.TextFont;
            SolidBrush textBrush = new SolidBrush(Properties.TextColor);
            Graphics tg;
            RectangleF rectC = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            if (mode == BM)
            {
                tg = g;
            }
            else
            {
                if (BMType == BM)
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rectC.Width, (int)rectC.Height, g);
                    }
                }
                else
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                    }
                }
                tg = Graphics.FromImage(Chart);
            }

            // The left string starts at the plot area's left edge just below its bottom line,
            // shifted right by xlblRightshift.
            vP.X = rect.Left + Margin.Left + Properties.xlblRightshift;
            vP.Y = rect.Bottom - Margin.Bottom;
            tg.DrawString(strL, textFont, textBrush, vP);

            StringFormat sf = new StringFormat();
            // Far alignment makes the right string end at the plot area's right edge instead of
            // starting there, so both range values sit inside the axis span.
            sf.Alignment = StringAlignment.Far;
            vP.X = rect.Right - Margin.Right+ Properties.xlblRightshift;
            tg.DrawString(strR, textFont, textBrush, vP, sf);

            sf.Alignment = StringAlignment.Center;
            // Midpoint of the plot area's left and right edges, for example (100 + 0 + 800 - 20) /
            // 2 = 440 for an 800 wide rect.
            vP.X = (Margin.Left + rect.Left + rect.Right - Margin.Right) / 2;
            vP.Y = rect.Bottom - Margin.Bottom + Properties.HlblOffset;
            tg.DrawString(Properties.XKey, textFont, textBrush, vP, sf);
            if (tg != g) tg.Dispose();
            sf.Dispose();
            textBrush.Dispose();
            textPen.Dispose();
            return 0;
        }

        /// <summary>
        /// PDF labels are placed by their top-left corner, so each one is measured with the PDF
        /// font first and its X is shifted by its width where it must end at an edge.
        /// </summary>
        private long iPlotXLabel(AreaGroup areagroup, RectangleF rect, string strL, string strR)
        {
            RectangleF rectC = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                                            rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            Label tLabelText;
            string cstr = "label";
            cstr = strL;
            tLabelText = new Label(cstr, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);

            tLabelText.Width = tLabelText.Font.GetTextWidth(cstr, pdfProperties.TextFontSize);
            // Height is one text line, ascender plus descender at the PDF font size.
            tLabelText.Height = tLabelText.Font.GetAscender(pdfProperties.TextFontSize) + tLabelText.Font.GetDescender(pdfProperties.TextFontSize);

            tLabelText.Align = TextAlign.Left;
            tLabelText.X = rect.Left + Margin.Left + Properties.xlblRightshift;
            tLabelText.Y = rect.Bottom - Margin.Bottom;

            areagroup.Add(tLabelText);

            cstr = strR;
            tLabelText = new Label(cstr, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize,
                                   pdfProperties.TextColor);
            tLabelText.Width = tLabelText.Font.GetTextWidth(cstr, pdfProperties.TextFontSize);
            tLabelText.Height = tLabelText.Font.GetAscender(pdfProperties.TextFontSize) + tLabelText.Font.GetDescender(pdfProperties.TextFontSize);

            tLabelText.Align = TextAlign.Right;
            // Subtracting the measured width makes the right label end at the plot area's right
            // edge, matching the Far alignment of the GDI+ overload.
            tLabelText.X = rect.Right - Margin.Right + Properties.xlblRightshift - tLabelText.Width;
            tLabelText.Y = rect.Bottom - Margin.Bottom;
            areagroup.Add(tLabelText);

            cstr = Properties.XKey;
            tLabelText = new Label(cstr, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize,pdfProperties.TextColor);
            tLabelText.Width = tLabelText.Font.GetTextWidth(cstr, pdfProperties.TextFontSize);
            // The key label is given four line heights so a caption with line breaks still has
            // room.
            tLabelText.Height = (tLabelText.Font.GetAscender(pdfProperties.TextFontSize) + tLabelText.Font.GetDescender(pdfProperties.TextFontSize)) * 4;

            tLabelText.Align = TextAlign.Center;
            tLabelText.VAlign = VAlign.Top;            
            // Subtracting half the width centres the caption on the plot area's horizontal
            // midpoint.
            tLabelText.X = (Margin.Left + rect.Left + rect.Right - Margin.Right) / 2 - tLabelText.Width/2;
            tLabelText.Y = rect.Bottom - Margin.Bottom + Properties.HlblOffset;

            areagroup.Add(tLabelText);
            return 0;
        }

        /// <summary>
        /// Follows the same bitmap handling as iPlotXLabel and places the range strings in the left
        /// margin, right-aligned against the plot area.
        /// </summary>
        private long iPlotYLabel(int mode, Graphics g, RectangleF rect, string strL, string strU)
        {
            PointF vP = new PointF(0, 0);
            Pen textPen = new Pen(Properties.TextColor, 1);
            Font textFont = Properties.TextFont;
            SolidBrush textBrush = new SolidBrush(Properties.TextColor);
            Graphics tg;

            RectangleF rectC = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                                              rect.Width - Margin.Left - Margin.Right,
                                              rect.Height - Margin.Top - Margin.Bottom);
            if (mode == BM)
            {
                tg = g;
            }
            else
            {
                if (BMType == BM)
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rectC.Width, (int)rectC.Height, g);
                    }
                }
                else
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                    }
                }

                tg = Graphics.FromImage(Chart);
            }

            StringFormat sf = new StringFormat();
            // With Far alignment the X value is where the text ends, so the strings sit just left
            // of the plot area's left edge.
            sf.Alignment = StringAlignment.Far;
            vP.X = rect.Left + Margin.Left;
            // Half the font height is subtracted so the text is centred on the plot area's top
            // line; ylblUpshift then raises both range strings by the same amount.
            vP.Y = rect.Top + Margin.Top - textFont.Height/2 -Properties.ylblUpshift;
            tg.DrawString(strU, textFont, textBrush, vP, sf);
            sf.Alignment = StringAlignment.Far;
            vP.Y = rect.Bottom - Margin.Bottom - textFont.Height/2 -Properties.ylblUpshift;
            tg.DrawString(strL, textFont, textBrush, vP, sf);

            sf.Alignment = StringAlignment.Center;
            // The YKey caption is centred on a point VlblOffset to the left of the plot area, 60
            // units by default, and halfway down it.
            vP.X = rect.Left + Margin.Left - Properties.VlblOffset;
            vP.Y = (rect.Top + Margin.Top + rect.Bottom - Margin.Bottom) / 2;
            tg.DrawString(Properties.YKey, textFont, textBrush, vP, sf);
            if (tg != g) tg.Dispose();
            sf.Dispose();
            textBrush.Dispose();
            textPen.Dispose();
            return 0;
        }
        /// <summary>
        /// PDF counterpart of the Y labels: each string is measured, right-aligned one unit left of
        /// the plot area, and centred vertically on its line.
        /// </summary>
        private long iPlotYLabel(AreaGroup areagroup, RectangleF rect, string strL, string strU)
        {
            RectangleF rectC = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                                              rect.Width - Margin.Left - Margin.Right,
                                              rect.Height - Margin.Top - Margin.Bottom);

            Label tLabelText;
            String cstr = "label";
            cstr = strU;
            tLabelText = new Label(cstr, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize,
                                   pdfProperties.TextColor);
            tLabelText.Width = tLabelText.Font.GetTextWidth(cstr, pdfProperties.TextFontSize);
            tLabelText.Height = tLabelText.Font.GetAscender(pdfProperties.TextFontSize) + tLabelText.Font.GetDescender(pdfProperties.TextFontSize);
            tLabelText.Align = TextAlign.Right;
            // Subtracting the width and one more unit leaves a one-unit gap between the text's end
            // and the plot area's edge.
            tLabelText.X = rect.Left + Margin.Left - tLabelText.Width - 1;
            tLabelText.Y = rect.Top + Margin.Top - tLabelText.Height / 2 - Properties.ylblUpshift;
            areagroup.Add(tLabelText);
            cstr = strL;
            tLabelText = new Label(cstr, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize,
                                   pdfProperties.TextColor);
            tLabelText.Width = tLabelText.Font.GetTextWidth(cstr, pdfProperties.TextFontSize);
            tLabelText.Height = tLabelText.Font.GetAscender(pdfProperties.TextFontSize) + tLabelText.Font.GetDescender(pdfProperties.TextFontSize);
            tLabelText.Align = TextAlign.Right;
            tLabelText.X = rect.Left + Margin.Left - tLabelText.Width - 1;
            tLabelText.Y = rect.Bottom - Margin.Bottom - tLabelText.Height / 2 - Properties.ylblUpshift;
            areagroup.Add(tLabelText);

            cstr = Properties.YKey;
            tLabelText = new Label(cstr, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
            tLabelText.Width = tLabelText.Font.GetTextWidth(cstr, pdfProperties.TextFontSize);
            // Four line heights give the YKey room for its line breaks; the default key has one.
            tLabelText.Height = (tLabelText.Font.GetAscender(pdfProperties.TextFontSize) + tLabelText.Font.GetDescender(pdfProperties.TextFontSize)) * 4;
            tLabelText.Align = TextAlign.Center;
            tLabelText.VAlign = VAlign.Center;
            tLabelText.X = rect.Left + Margin.Left - Properties.VlblOffset;
            // Subtracting the label height before halving centres the tall label box on the plot
            // area's vertical midpoint, and VAlign.Center centres the text within that box.
            tLabelText.Y = (rect.Top + Margin.Top + rect.Bottom - Margin.Bottom - tLabelText.Height) / 2;

            areagroup.Add(tLabelText);

            return 0;
        }
    }
}
