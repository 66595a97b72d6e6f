/*
 * Turns data series and single clicked points into X-Y graphics, drawn either with GDI+ onto a
 * Graphics or bitmap, or as DynamicPDF page elements added to an AreaGroup. The oPlotXY overloads
 * check the series, narrow the index window trace.Bndx..trace.Endx to the array bounds and fill a
 * PointF array. They hand that array to iPlotXY, which applies each series' constant, offset and
 * optional log10, maps the values into the margin-inset rectangle and calls one of the two iDrawXY
 * overloads. iPlotMarker converts one point the same way and picks an iDrawMarker overload from
 * the runtime type name of g. State shared across calls includes sc, the lazily created Chart and
 * MChart bitmaps, BMType, LogXOn/LogYOn, trace and marker. sc must be assigned before iScaleCheck
 * and iToLogScale run, and those must run before any ratio is computed.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using UDataClass;
using PageElements = ceTe.DynamicPDF.PageElements;
using LineStyle = ceTe.DynamicPDF.LineStyle;
//---------------------------------------------------------------------
//---------------------------------------------------------------------
// This class plots the X-Y plot of a 1-D array.
// This subroutine uses the following external C#.NET dll (MS form-independant control) :
//   ceTe.DynamicPDF.dll -- the PDF library used in this class
/// <summary>
///  This object provide plots subroutines of 1D arrays  
/// </summary>
namespace JaldeTro
{
public partial class UGraph{
    #region PDF Graph
        /// <summary>
        /// Places three PDF labels around the bottom edge of the plot area: strL at the inset left
        /// edge, strR right-aligned to the inset right edge, and Properties.XKey centred below
        /// them. It always returns 0.
        /// </summary>
        private long iPlotXLabel(PageElements.AreaGroup areagroup, RectangleF rect, string strL, string strR)
        { 
            RectangleF rect1 = new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,
                            rect.Width-Margin.Left-Margin.Right,rect.Height-Margin.Top-Margin.Bottom);
            PageElements.Label TextLabel;
            string strT = "label";
// Plot X-axis label
            strT = strL;
            TextLabel = new PageElements.Label(strT,0,0,10,10,pdfProperties.TextFont,pdfProperties.TextFontSize, pdfProperties.TextColor);
            // Width and height are measured from the font so that right and centre placement can
            // be computed by subtracting the width. The height is one text line, ascender plus
            // descender.
            TextLabel.Width = TextLabel.Font.GetTextWidth(strT,pdfProperties.TextFontSize);
            TextLabel.Height = TextLabel.Font.GetAscender(pdfProperties.TextFontSize) + 
                               TextLabel.Font.GetDescender(pdfProperties.TextFontSize);
            TextLabel.Align = ceTe.DynamicPDF.TextAlign.Left;
            TextLabel.X = (float)(rect.Left + Margin.Left + Properties.xlblRightshift);
            TextLabel.Y = (float)(rect.Bottom - Margin.Bottom); 
            areagroup.Add(TextLabel);
// Plot X-axis right label
            strT = strR;
            TextLabel = new PageElements.Label(strT, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
            TextLabel.Width = TextLabel.Font.GetTextWidth(strT, pdfProperties.TextFontSize);
            TextLabel.Height = TextLabel.Font.GetAscender(pdfProperties.TextFontSize) +
                               TextLabel.Font.GetDescender(pdfProperties.TextFontSize);
            TextLabel.Align = ceTe.DynamicPDF.TextAlign.Right;
            // The right label ends at the inset right edge. Example: rect.Right 500, Margin.Right
            // 20, shift 0, width 30 gives X = 450, so the text ends at 480.
            TextLabel.X = (float)(rect.Right-Margin.Right+Properties.xlblRightshift)-TextLabel.Width;
            TextLabel.Y = (float)(rect.Bottom-Margin.Bottom);
            areagroup.Add(TextLabel);
// Plot X-axis Key
            strT = Properties.XKey;
            TextLabel = new PageElements.Label(strT, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
            TextLabel.Width = TextLabel.Font.GetTextWidth(strT, pdfProperties.TextFontSize);
            // The key box is four text lines tall, with its text aligned to the top, so the key
            // hangs below the tick labels.
            TextLabel.Height = (TextLabel.Font.GetAscender(pdfProperties.TextFontSize) +
                               TextLabel.Font.GetDescender(pdfProperties.TextFontSize))*4;
            TextLabel.Align = ceTe.DynamicPDF.TextAlign.Center;
            TextLabel.VAlign = ceTe.DynamicPDF.VAlign.Top;
            // Centres the key on the midpoint of the inset left and right edges. Example: rect
            // 0..500, margins 50 and 20 give a midpoint of (50+480)/2 = 265, and a key 60 wide
            // starts at X = 235.
            TextLabel.X = (float)(Margin.Left+rect.Left+rect.Right-Margin.Right)/2f-TextLabel.Width/2f;
            // HlblOffset sets how far below the inset bottom edge the key starts.
            TextLabel.Y = (float)(rect.Bottom-Margin.Bottom+Properties.HlblOffset);
            areagroup.Add(TextLabel);
            return 0;
        }
// X-Y plot : Draw ylables  - upper ylabel, ylabel and then ylabel key
        private long iPlotYLabel(PageElements.AreaGroup areagroup, RectangleF rect, string strL, string strU)
        {     
            RectangleF rect1 = new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,
                                              rect.Width-Margin.Left-Margin.Right, 
                                              rect.Height-Margin.Top-Margin.Bottom);
            // Places the upper and lower Y tick labels just left of the inset left edge, then the
            // Y key centred vertically. It always returns 0.
            PageElements.Label TextLabel;
            string strT = "label";
// Draw upper ylabel
            strT = strU;
            TextLabel = new PageElements.Label(strT, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
            TextLabel.Width = TextLabel.Font.GetTextWidth(strT, pdfProperties.TextFontSize);
            TextLabel.Height = TextLabel.Font.GetAscender(pdfProperties.TextFontSize) +
                               TextLabel.Font.GetDescender(pdfProperties.TextFontSize);
            TextLabel.Align = ceTe.DynamicPDF.TextAlign.Right;
            // The label's right edge sits 1 unit left of the plot's left edge. Y centres the text
            // on the inset top edge, raised by ylblUpshift.
            TextLabel.X = (float)(rect.Left+Margin.Left)-TextLabel.Width-1f;
            TextLabel.Y = (float)(rect.Top+Margin.Top-TextLabel.Height/2f-Properties.ylblUpshift);
            areagroup.Add(TextLabel);
// Draw ylabel
            strT = strL;
            TextLabel = new PageElements.Label(strT, 0, 0, 10, 10,pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
            TextLabel.Width = TextLabel.Font.GetTextWidth(strT, pdfProperties.TextFontSize);
            TextLabel.Height = TextLabel.Font.GetAscender(pdfProperties.TextFontSize) +
                               TextLabel.Font.GetDescender(pdfProperties.TextFontSize);
            TextLabel.Align = ceTe.DynamicPDF.TextAlign.Right;
            TextLabel.X = (float)(rect.Left + Margin.Left) - TextLabel.Width - 1f;
            // The lower label is centred on the inset bottom edge, raised by ylblUpshift like the
            // upper one.
            TextLabel.Y = (float)(rect.Bottom - Margin.Bottom - TextLabel.Height / 2f-Properties.ylblUpshift);
            areagroup.Add(TextLabel);
// Draw ylable key
            strT = Properties.YKey;
            TextLabel = new PageElements.Label(strT, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
            TextLabel.Width = TextLabel.Font.GetTextWidth(strT, pdfProperties.TextFontSize);
            TextLabel.Height = (TextLabel.Font.GetAscender(pdfProperties.TextFontSize) +
                                TextLabel.Font.GetDescender(pdfProperties.TextFontSize))*4;
            TextLabel.Align = ceTe.DynamicPDF.TextAlign.Center;
            TextLabel.VAlign = ceTe.DynamicPDF.VAlign.Bottom;
            // VlblOffset moves the key box to the left of the inset left edge.
            TextLabel.X = (float)(rect.Left + Margin.Left-Properties.VlblOffset);
            // Centres the four-line box between the inset top and bottom. Example: Top 0,
            // Margin.Top 10, Bottom 400, Margin.Bottom 40, Height 40 gives (10+360-40)/2 = 165.
            TextLabel.Y = (rect.Top+Margin.Top+rect.Bottom-Margin.Bottom-(float)TextLabel.Height)/2f;
            areagroup.Add(TextLabel);
            return 0;
        }
// Plotting the array-array line-plot graph
// Convert X-array, Y-array into PointF[] with plot information
        private long iPlotXY(int mode, object g, RectangleF rect, PointF[] xy, GraphScale gs, int seriesN)
        {
            // Return codes: 1 when the array does not start at index 0, 3 when iScaleCheck fails,
            // 0 after drawing. The array is transformed in place into device coordinates, so the
            // caller's xy holds pixel values afterwards.
            int a3 = xy.GetUpperBound(0);
            int a4 = xy.GetLowerBound(0);
            if (a4 != 0) return 1;

            int count = a3+1;
            long x, y;
            float pX, pY;

            RectangleF Rect1 = new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,
                                              rect.Width-Margin.Left-Margin.Right,
                                              rect.Height-Margin.Top-Margin.Bottom);
            // By default the origin is the bottom-left corner of the inset plot area in device
            // units. The PDF path always uses this origin.
            x  = (long)Rect1.Left; //xoffset
            y  = (long)Rect1.Bottom; //yoffset
            // The target is recognised by its type name. For a Graphics with mode other than 1,
            // drawing goes into the Chart bitmap instead of g, and the origin must match the one
            // iDrawXY uses for the same BMType.
            if((g.ToString() == "System.Drawing.Graphics")&&(mode!=1))
            {
// we need also a virtual bitmap here
                if(BMType == 1)
                {
                    // BMType 1 sizes Chart to the inset area and uses bitmap-local coordinates, so
                    // the origin is (0, Chart.Height). Chart is made only once and is reused as is
                    // on later calls.
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)Rect1.Width, (int)Rect1.Height, (Graphics)g);
                    }
                    x=0;
                    y=Chart.Height;
                }
                else
                {
                    if (Chart == null)
                    {
                        // In the other bitmap mode Chart covers the whole rect, so the inset
                        // offsets stay as the origin.
                        Chart = new Bitmap((int)rect.Width, (int)rect.Height, (Graphics)g);
                    }
                    x=(long)Rect1.Left; //xoffset
                    y=(long)Rect1.Bottom; //yoffset
                }
            }
            sc = gs;
// Line plot function needs an up-to-date Scale information.
// Although Scale information is calculated from the data group, 
// but some other factorrs can also effect such calculation.
            if (iScaleCheck() == false) { return 3; } // no data or bad data rang
            iToLogScale();  // change Scale Structure to Log Scale if it is a log plot
            // Ratios are device units per data unit. Example: inset width 400 with Xmin 0 and Xmax
            // 100 gives ratx 4.
            float ratx = (float)(Rect1.Width)/(sc.Xmax-sc.Xmin);
            float raty = (float)(Rect1.Height)/(sc.Ymax-sc.Ymin);
// Scale data shape
            for (int i=0;i<count;i++) 
            { 
                pX = xy[i].X;
                pY = xy[i].Y;
                // The series constant and offset are applied before the log, so the log is taken
                // of the scaled value. Values at or below 1e-13 are clamped so that Log10 stays
                // finite; zero becomes -13.
                pX = pX*trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
                if(LogXOn == 1)
                {
                    if(pX<=1e-13f) pX=1e-13f;
                    pX = (float)Math.Log10((double)pX);
                }
                pY = pY*trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
                if(LogYOn == 1)
                {
                    if(pY<=1e-13f) pY=1e-13f;
                    pY = (float)Math.Log10((double)pY);
                }
                // X grows to the right from the origin; Y is subtracted because device Y grows
                // downward. Example: raty 30, Ymin 0, pY 2 gives y - 60.
                xy[i].X = x+(pX - sc.Xmin)*ratx;
                xy[i].Y = y-(pY - sc.Ymin)*raty;
            }
            // Any object whose type name is not Graphics is cast to AreaGroup and drawn as PDF
            // elements.
            if (g.ToString() == "System.Drawing.Graphics")
            {
                iDrawXY(mode, (Graphics)g, Rect1, seriesN, xy, count);
            }
            else
            {
                iDrawXY((PageElements.AreaGroup)g, Rect1, seriesN, xy, count);
            }
            return 0;
        }

        /// <summary>
        /// Draws one transformed series with GDI+. Mode 1 draws directly on g with the baseline at
        /// Rect.Bottom. Otherwise it draws on Chart, which iPlotXY has already created, with the
        /// baseline at Chart.Height for BMType 1 and Rect.Bottom otherwise.
        /// </summary>
        private void iDrawXY(int mode, Graphics g, RectangleF Rect, int seriesN ,PointF[] xy, int length)
        {
            Graphics iG;
            long sy;
            if (mode == 1)
            {
                iG = g;
                sy = (long)Rect.Bottom; //yoffset
            }
            else if (BMType == 1)
            {
                iG = Graphics.FromImage(Chart);
                sy = Chart.Height;
            }
            else  // must be 2
            {
                iG = Graphics.FromImage(Chart);
                sy = (long)Rect.Bottom; //yoffset
            }
            // Clipping keeps curve overshoot inside the whole bitmap (BMType 1) or inside the
            // inset plot rectangle (every other case).
            iG.SetClip((mode != 1 && BMType == 1) ? new RectangleF(0, 0, Chart.Width, Chart.Height) : Rect);
            Pen symbolpen = new Pen(trace.Series[seriesN].Color, trace.SymbolWidth);
            symbolpen.DashStyle = DashStyle.Solid;
            // Each symbol is a 1-unit line drawn with a pen SymbolWidth wide, so these caps give
            // the visible symbol its shape. Styles: 1 square, 2 round, 3 flat end with triangle
            // start, 4 triangles at both ends, any other value flat.
            switch (trace.Series[seriesN].SymbolStyle)
            {
                case 1:
                    symbolpen.EndCap = LineCap.Square;
                    symbolpen.StartCap = LineCap.Square;
                    break;
                case 2:
                    symbolpen.EndCap = LineCap.Round;
                    symbolpen.StartCap = LineCap.Round;
                    break;
                case 3:
                    symbolpen.EndCap = LineCap.Flat;
                    symbolpen.StartCap = LineCap.Triangle;
                    break;
                case 4:
                    symbolpen.EndCap = LineCap.Triangle;
                    symbolpen.StartCap = LineCap.Triangle;
                    break;
                default:
                    symbolpen.EndCap = LineCap.Flat;
                    symbolpen.StartCap = LineCap.Flat;
                    break;
            }
            // trace.Type selects what is drawn. A value of 0 or below, or 3 and above, draws the
            // connecting curve. |Type| 1 adds symbols and |Type| 2 adds drop lines. For example,
            // -1 gives curve plus symbols, while 1 gives symbols only.
            if ((trace.Type <= 0) || (trace.Type >= 3))
            {
                Pen tracepen = new Pen(trace.Series[seriesN].Color, trace.Series[seriesN].LineWidth);
            // configure line style
                tracepen.DashStyle = trace.Series[seriesN].LineStyle;
                try
                {
                    // Draws a cardinal spline through the points with trace.Tension. Any exception
                    // here is discarded, so the symbols or drop lines still get drawn.
                    iG.DrawCurve(tracepen, xy, trace.Tension);
                }
                catch { }
                tracepen.Dispose();
            }
// draw symbols
            if (Math.Abs(trace.Type) == 1)
            {
                for (int i = 0; i <= length - 1; i++)
                {
                    // Each short line produces one symbol at the point's position.
                    iG.DrawLine(symbolpen, xy[i].X, xy[i].Y, xy[i].X + 1f, xy[i].Y);
                }
            }
// draw drop line
            if (Math.Abs(trace.Type) == 2)
            {
                // Caps are reset to flat so that each drop line ends exactly at the point and at
                // the baseline.
                symbolpen.EndCap = LineCap.Flat;
                symbolpen.StartCap = LineCap.Flat;
                for (int i = 0; i <= length - 1; i++)
                {
                    // Each drop runs vertically from the point down to the baseline sy.
                    iG.DrawLine(symbolpen, xy[i].X, xy[i].Y, xy[i].X, sy);
                }
            }
            symbolpen.Dispose();
            iG.ResetClip();
        }

        /// <summary>
        /// Adds one transformed series to a PDF AreaGroup as lines, filled symbols or drop lines,
        /// selected by trace.Type exactly as in the GDI+ overload. Only the RGB channels of the
        /// series colour are carried over.
        /// </summary>
        private void iDrawXY(PageElements.AreaGroup areagroup, RectangleF Rect, int seriesN, PointF[] xy, int length) {
            byte r, g, b;
            r = trace.Series[seriesN].Color.R;
            g = trace.Series[seriesN].Color.G;
            b = trace.Series[seriesN].Color.B;
            ceTe.DynamicPDF.Color color = new ceTe.DynamicPDF.RgbColor((byte)r,(byte)g,(byte)b);
            float lineWidth = trace.Series[seriesN].LineWidth;
            LineStyle lineStyle = LineStyle.Solid;
            // DashDot and DashDotDot both become DashSmall. Any other DashStyle value falls back
            // to Solid.
            switch(trace.Series[seriesN].LineStyle)
            {
                case DashStyle.Solid:
                    lineStyle = LineStyle.Solid;
                    break;
                case DashStyle.Dash:
                    lineStyle = LineStyle.Dash;
                    break;
                case DashStyle.DashDot:
                    lineStyle = LineStyle.DashSmall;
                    break;
                case DashStyle.DashDotDot:
                    lineStyle = LineStyle.DashSmall;
                    break;
                case DashStyle.Dot:
                    lineStyle = LineStyle.Dots;
                    break;
                default:
                    lineStyle = LineStyle.Solid;
                    break;
            }
// check vertical plotting range first        
            long sy;
            // The PDF path always works in rect coordinates, so the drop-line baseline is the
            // inset bottom.
            sy = (long)Rect.Bottom;
            if ((trace.Type <= 0) || (trace.Type >= 3))
            {
                for (int i = 0; i <= length - 1; i++)
                {
                    // Off-scale Y values are clamped in place onto the top or bottom edge rather
                    // than dropped. Because xy is changed, the later symbol and drop-line steps
                    // see the clamped values.
                    if (xy[i].Y < Rect.Top) { xy[i].Y = Rect.Top; }
                    if (xy[i].Y > Rect.Bottom) { xy[i].Y = Rect.Bottom; }
                }
// draw the line plot
                for (int i = 0; i < length - 1; i++)
                {
                    // A segment is added only if its start X is at or right of Rect.Left and its
                    // end X is at or left of Rect.Right. A segment crossing either side is skipped
                    // whole rather than cut.
                    if ((xy[i].X >= Rect.Left) && (xy[i+1].X <= Rect.Right))
                    {
                        areagroup.Add(new PageElements.Line(xy[i].X, xy[i].Y, xy[i+1].X, xy[i+1].Y,
                            lineWidth, color, lineStyle)); 
                    }
                }
            }
            if (Math.Abs(trace.Type) == 1)
            {
                PageElements.Path p;
                PageElements.Rectangle r4;
                PageElements.Circle r3;
                float symbolWidth = trace.SymbolWidth;
                for (int i = 0; i <= length - 1; i++)
                {
                    // A symbol is drawn only when its point lies inside Rect on both axes.
                    if (xy[i].X >= Rect.Left && xy[i].X <= Rect.Right 
                        && xy[i].Y >= Rect.Top && xy[i].Y <= Rect.Bottom)
                    {
                        switch(trace.Series[seriesN].SymbolStyle)
                        {
                            case 1:
                                // Draws a filled square SymbolWidth on a side, centred on the
                                // point, with line width 0.
                                r4 = new PageElements.Rectangle(xy[i].X-(float)symbolWidth*0.5f, 
                                xy[i].Y-(float)symbolWidth*0.5f, symbolWidth, symbolWidth, color, color, 0);
                                areagroup.Add(r4);
                                break;
                            case 2:
                                // Draws a filled circle whose diameter is SymbolWidth.
                                r3 = new PageElements.Circle(xy[i].X, xy[i].Y ,symbolWidth*0.5f, 
                                                                           color, color, 0);
                                areagroup.Add(r3);
                                break;
                            case 3:
                                // Draws a triangle with its apex up: base corners 0.29w below the
                                // point and the apex 0.58w above it. The vertex Y offsets average
                                // to zero (0.29+0.29-0.58), so its centroid sits on the data
                                // point.
                                p = new PageElements.Path(xy[i].X-(float)symbolWidth*0.5f, 
                                    xy[i].Y+(float)symbolWidth*0.29f,color, color,0,LineStyle.Solid, true);
                                p.SubPaths.Add(new PageElements.LineSubPath(xy[i].X+(float)symbolWidth*0.5f, 
                                               xy[i].Y+(float)symbolWidth*0.29f));
                                p.SubPaths.Add(new PageElements.LineSubPath(xy[i].X, 
                                               xy[i].Y-(float)symbolWidth*0.58f));
                                areagroup.Add(p);
                                break;
                            case 4:
                                // Draws a diamond through (x-0.5w, y), (x, y+w), (x+0.5w, y) and
                                // (x, y-w), so it is w wide and 2w tall.
                                p = new PageElements.Path(xy[i].X-(float)symbolWidth*0.5f, 
                                    xy[i].Y,color, color,0,LineStyle.Solid, true);
                                p.SubPaths.Add(new PageElements.LineSubPath(xy[i].X, 
                                               xy[i].Y+(float)symbolWidth));
                                p.SubPaths.Add(new PageElements.LineSubPath(xy[i].X+(float)symbolWidth*0.5f, 
                                               xy[i].Y));
                                p.SubPaths.Add(new PageElements.LineSubPath(xy[i].X, 
                                               xy[i].Y-(float)symbolWidth));
                                areagroup.Add(p);
                                break;
                            default:
                                r4 = new PageElements.Rectangle(xy[i].X-(float)symbolWidth*0.5f, 
                                    xy[i].Y-(float)symbolWidth*0.5f, symbolWidth, symbolWidth, color, color, 0);
                                areagroup.Add(r4);
                                break;
                        }
                    }
                }
            }
            if (Math.Abs(trace.Type) == 2)
            {
                for (int i = 0; i <= length - 1; i++)
                {
                    // Drop lines are drawn only for points within the horizontal range. Only the
                    // top is clamped here; a point below Rect.Bottom keeps its Y.
                    if (xy[i].X >= Rect.Left && xy[i].X <= Rect.Right)
                    {
                        if (xy[i].Y < Rect.Top) { xy[i].Y = Rect.Top; }
                        areagroup.Add(new PageElements.Line(xy[i].X, xy[i].Y ,
                            xy[i].X, (float)sy, lineWidth, color, lineStyle));
                    }
                }
            }
            return;
        }
//Plot y1 data against x' spacing.
        private long oPlotXY(int mode, object g, RectangleF rect, float XSpacing, System.Array Y, GraphScale gs, int seriesN)
        {
            // Return codes: -2 for a series index outside 0..SeriesCnt-1, -1 for a switched-off
            // series, -3 for an empty index window. Otherwise it returns the result of iPlotXY.
            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                return -2;
            }
            if (trace.Series[seriesN].OnOff == 0)
            {
                return -1;
            }
            int a1,a2;
            int b1,b2;
            a1 = Y.GetUpperBound(0);
            a2 = Y.GetLowerBound(0);
            // For 2-D and 3-D Y arrays, arrDim1 and arrDim2 pick the column and slice. An
            // out-of-range value is reset to that dimension's lower bound, and the field keeps the
            // new value.
            if (Y.Rank >= 2)
            {
                b1 =Y.GetUpperBound(1);
                b2 = Y.GetLowerBound(1);
                if (arrDim1 < b2 || arrDim1 > b1)
                {
                    arrDim1 = b2;
                }
            }   
            int c1,c2;
            if (Y.Rank >= 3)
            {
                c1 =Y.GetUpperBound(2);
                c2 = Y.GetLowerBound(2);
                if (arrDim2 < c2 || arrDim2 > c1)
                {
                    arrDim2 = c2;
                }
            }
            int ibndx, iendx;
            ibndx = trace.Bndx;
            iendx = trace.Endx;
            int a;
            // A reversed window is swapped so that Bndx and Endx can be given in either order.
            if ( ibndx > iendx)
            {
                a = ibndx;
                ibndx = iendx;
                iendx = a;
            }
            if (ibndx < a2)
            {
                ibndx = a2;
            }
            // Example: Bndx 50, Endx 10, bounds 0..30 gives the window 10..30, which is 21 points.
            if (iendx > a1)
            {
                iendx = a1;
            }
            int arrsize = (iendx - ibndx + 1);
            // If the window lies wholly outside the array, the start ends above the end. Example:
            // 40..60 with bounds 0..30 gives 40 > 30 and returns -3 before any array is made.
            if (iendx < ibndx)
            {
                return -3;
            }
            PointF[] xy = new PointF[arrsize];
            // Both helpers receive the same xy and start index ibndx, and the filled array is then
            // scaled and drawn.
            ArrXToFloat(XSpacing, ibndx, arrXDim1, arrXDim2, xy);
            ArrYToFloat(Y, ibndx, arrDim1, arrDim2, xy);
            return iPlotXY(mode, g, rect, xy, gs, seriesN);
        }
        
        //Plot y1 data against x1 data
        private long oPlotXY(int mode, object g, RectangleF rect, System.Array X, System.Array Y, GraphScale gs, int seriesN)
        {
            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                return -2;
            }
            if (trace.Series[seriesN].OnOff == 0)
            {
                return -1;
            }
            int a1,a2,a3,a4;
            int b1,b2,b3,b4;
            a1 = Y.GetUpperBound(0);
            a2 = Y.GetLowerBound(0);
            if (Y.Rank >= 2)
            {
                b1 = Y.GetUpperBound(1);
                b2 = Y.GetLowerBound(1);
                // Y and X each have their own column and slice selectors, reset independently to
                // their own lower bounds.
                if (arrDim1 < b2 || arrDim1 > b1)
                {
                    arrDim1 = b2;
                }
            }   
            int c1,c2;
            if (Y.Rank >= 3)
            {
                c1 = Y.GetUpperBound(2);
                c2 = Y.GetLowerBound(2);
                if (arrDim2 < c2 || arrDim2 > c1)
                {
                    arrDim2 = c2;
                }
            }
            a3 = X.GetUpperBound(0);
            a4 = X.GetLowerBound(0);
            if (X.Rank >= 2)
            {
                b3 = X.GetUpperBound(1);
                b4 = X.GetLowerBound(1);
                if (arrXDim1 < b4 || arrXDim1 > b3)
                {
                    arrXDim1 = b4;
                }
            }
            int c3,c4;
            if (X.Rank >= 3)
            {
                c3 = X.GetUpperBound(2);
                c4 = X.GetLowerBound(2);
                if (arrXDim2 < c4 || arrXDim2 > c3)
                {
                    arrXDim2 = c4;
                }
            }
            int ibndx, iendx;
            ibndx = trace.Bndx;
            iendx = trace.Endx;
            int a;
            if ( ibndx > iendx)
            {
                a = ibndx;
                ibndx = iendx;
                iendx = a;
            }
            // The window is limited to the overlap of the X and Y first dimensions: the larger
            // lower bound and the smaller upper bound. Example: Y 0..99 and X 1..49 give 1..49.
            if (a4 > a2) a2 = a4;
            if (ibndx < a2)
            {
                ibndx = a2;
            }
            if (a1 > a3) a1 = a3;
            if (iendx > a1)
            {
                iendx = a1;
            }
            int arrsize;
            arrsize = iendx - ibndx + 1;
            if (iendx < ibndx)
            {
                return -3;
            }
            PointF[] xy = new PointF[arrsize];
            ArrXToFloat(X, ibndx, arrXDim1, arrXDim2, xy);
            ArrYToFloat(Y, ibndx, arrDim1, arrDim2, xy);
            return iPlotXY(mode, g, rect, xy, gs, seriesN);
        }

//Plot y1 data against x1 data
        private long oPlotXY(int mode, object g, RectangleF rect, float X1, float Y1, float X2, float Y2, GraphScale gs, int seriesN)
        {
            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                return -2;
            }
            if (trace.Series[seriesN].OnOff == 0)
            {
               return -1;
            }
            // Builds a two-point array, so a line trace becomes a single segment from (X1,Y1) to
            // (X2,Y2).
            PointF[] xy = new PointF[2];
            xy[0].X = X1;
            xy[0].Y = Y1;
            xy[1].X = X2;
            xy[1].Y = Y2;
            return iPlotXY(mode, g, rect, xy, gs, seriesN);
        }

        // Plot a datagroup and store in the mem
        private long oPlotXY(int mode, object g, RectangleF rect, DataGroup UDataGroup, GraphScale gs, int seriesN)
        {

            // Return codes: -3 for a null group and -4 when the series' bit in DataCHMap is clear.
            // Example: map 5 (binary 101) allows series 0 and 2, so series 1 returns -4.
            if (UDataGroup == null)
            {
                return -3;
            }
            if (((UDataGroup.DataCHMap >> seriesN) & 1) == 0)
            {
                return -4;
            }
            // DataType 0 plots Y against XSpacing, copying the group's XSpacingLogLin into the
            // field first. Every other type plots the channel's X array against its Y array.
            if (UDataGroup.DataType == 0)
            {
                XspacingLogLin = UDataGroup.XSpacingLogLin;
                return oPlotXY(mode, g, rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, gs, seriesN);
            }
            return oPlotXY(mode, g, rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, gs, seriesN);
        }

        // Plot a "+" sign when click over the graph.
        // seriesN is the structural respond of this subroutine, if seriesN >= trace.SeriesCnt
        //  or seruesN < 0 , the color of the marker is decided by the global setting
        private long iPlotMarker(int mode, object g, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
        {

            // sc must be set before the check and the log conversion, in the same order as in
            // iPlotXY.
            sc = gs;
            float pX, pY;
            if (iScaleCheck() == false) { return 3; } // no data or bad data rang
            iToLogScale();  // change Scale Structure to Log Scale if it is a log plot
            // An out-of-range series index skips the series constant and offset, so the raw
            // coordinates are used.
            if (seriesN >= trace.SeriesCnt || seriesN < 0 )
            {
                pX = X1;
                pY = Y1;
            }
            else
            {
                pX = X1 * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
                pY = Y1 * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
            }
            if(LogXOn == 1)
            {
                if(pX<=1e-13f) pX=1e-13f;
                pX = (float)Math.Log10((double)pX);
            }
            if(LogYOn == 1)
            {
                if(pY<=1e-13f) pY=1e-13f;
                pY = (float)Math.Log10((double)pY);
            }
            // Targets are told apart by type name: Graphics, Bitmap, and anything else as a PDF
            // AreaGroup.
            if (g.ToString() == "System.Drawing.Graphics")
            {
                return iDrawMarker(mode, (Graphics)g, rect, pX, pY);
            }
            else if(g.ToString() == "System.Drawing.Bitmap")
            {
                return iDrawMarker(mode, (Bitmap)g, rect, pX, pY);
            }
            else 
            {
                return iDrawMarker((PageElements.AreaGroup)g, rect, pX, pY);
            }
        }
        /// <summary>
        /// Draws the marker straight into the given bitmap in bitmap-local coordinates, with the
        /// origin at (0, g.Height) as in the BMType 1 layout. The inset width and height still set
        /// the scale ratios. It always returns 0.
        /// </summary>
        private long iDrawMarker(int mode, Bitmap g, RectangleF rect, float Xi, float Yi)
        {
            Graphics iG;
            long bxrs,byrs,brgel,bupel;
            RectangleF Rect1 = new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,
                                              rect.Width-Margin.Left-Margin.Right, 
                                              rect.Height-Margin.Top-Margin.Bottom);
            iG = Graphics.FromImage(g);
            bxrs = (long)(0);
            brgel = (long)g.Width;
            byrs = (long)g.Height;
            bupel = (long)(0);
// Scale data shape, xy is used temporary, passing coordinator
            float hRatio = (float)Rect1.Width/(sc.Xmax-sc.Xmin);
            float vRatio = (float)Rect1.Height/(sc.Ymax-sc.Ymin);
            // Example: inset width 200, Xmin 0, Xmax 10, Xi 2.5 gives hRatio 20 and x = 50.
            float x= bxrs+(Xi - sc.Xmin)*hRatio;
            float y= byrs-(Yi - sc.Ymin)*vRatio;
            float t,b,l,r;
            // A length of zero or less makes that line span the whole drawing area. Otherwise the
            // line is centred on the point; for example, HLength 20 at x 50 runs from 40 to 60.
            if (marker.HLength <= 0)
            {
               l = bxrs;
               r = brgel;
            }
            else
            {
                l = x - marker.HLength / 2;
                r = x + marker.HLength / 2;
            }
            if (marker.VLength <= 0)
            {
                t = byrs;
                b = bupel;
            }
            else
            {
                t = y + marker.VLength / 2;
                b = y - marker.VLength / 2;
            }

            Pen tracepen = new Pen(marker.Color, marker.Width); 
            tracepen.DashStyle = marker.LineStyle;
            iG.SetClip(new RectangleF(0, 0, g.Width, g.Height));
            // A Type outside 0..2 is reset to 0 and stored back in marker. 0 draws both lines as a
            // crosshair, 1 only the horizontal line, 2 only the vertical one.
            if ((marker.Type > 2) || (marker.Type < 0)) marker.Type = 0;
            if ((marker.Type == 2)|| (marker.Type == 0))
            {
                try
                {
                    iG.DrawLine(tracepen, x, t, x, b);
                }
                catch(Exception) {}
            }
            if ((marker.Type == 1) || (marker.Type == 0))
            {
                try
                {
                    iG.DrawLine(tracepen, l, y, r, y);
                }
                catch (Exception) {}
            }
            tracepen.Dispose();
            iG.ResetClip();
            return 0;
        }

        /// <summary>
        /// Chooses where the marker is drawn. Mode 1 draws directly on g in inset coordinates; mode
        /// -1 draws on MChart, kept apart from Chart; other modes draw on Chart. Each bitmap is
        /// created on first use, sized to the inset (BMType 1) or to the full rect, and the origin
        /// follows the same rule as in iPlotXY. It always returns 0.
        /// </summary>
        private long iDrawMarker(int mode, Graphics g, RectangleF rect, float Xi, float Yi)
        {
            Graphics iG;
            long bxrs,byrs,brgel,bupel;
            RectangleF Rect1 = new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,
                                              rect.Width-Margin.Left-Margin.Right, 
                                              rect.Height-Margin.Top-Margin.Bottom);
            if (mode == 1)
            {
                iG = g;
                bxrs = (long)Rect1.Left;
                brgel = (long)Rect1.Right;
                byrs = (long)(Rect1.Bottom);
                bupel = (long)(Rect1.Top);
            }
            else if (BMType == 1)
            {
                if (mode == -1)
                {
                    if (MChart == null)
                    {
                        MChart = new Bitmap((int)Rect1.Width, (int)Rect1.Height, g);
                    }
                    iG = Graphics.FromImage(MChart);
                    bxrs = (long)(0);
                    brgel = (long)MChart.Width;
                    byrs = (long)MChart.Height;
                    bupel = (long)(0);
                }
                else
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)Rect1.Width, (int)Rect1.Height, g);
                    }
                    iG = Graphics.FromImage(Chart);
                    bxrs = (long)(0);
                    brgel = (long)Chart.Width;
                    byrs = (long)Chart.Height;
                    bupel = (long)(0);

                }
            }
            else //BMType = 0 ,i.e normal
            {
                if (mode == -1)
                {
                    if (MChart == null)
                    {
                        MChart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                    }
                    iG = Graphics.FromImage(MChart);
                    bxrs = (long)(Rect1.Left); //xoffset
                    brgel = (long)(Rect1.Right);
                    byrs = (long)(Rect1.Bottom); //yoffset
                    bupel = (long)Rect1.Top;
                }
                else
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                    }
                    iG = Graphics.FromImage(Chart);
                    bxrs = (long)(Rect1.Left); //xoffset
                    brgel = (long)(Rect1.Right);
                    byrs = (long)(Rect1.Bottom); //yoffset
                    bupel = (long)Rect1.Top;
                }
            }

// Scale data shape, xy is used temporary, passing coordinator
            float hRatio = (float)Rect1.Width/(sc.Xmax-sc.Xmin);
            float vRatio = (float)Rect1.Height/(sc.Ymax-sc.Ymin);
            float x= bxrs+(Xi - sc.Xmin)*hRatio;
            float y= byrs-(Yi - sc.Ymin)*vRatio;
            float t,b,l,r;
            if (marker.HLength <= 0)
            {
               l = bxrs;
               r = brgel;
            }
            else
            {
                l = x - marker.HLength / 2;
                r = x + marker.HLength / 2;
            }
            if (marker.VLength <= 0)
            {
                t = byrs;
                b = bupel;
            }
            else
            {
                t = y + marker.VLength / 2;
                b = y - marker.VLength / 2;
            }

            Pen tracepen = new Pen(marker.Color, marker.Width); 
            tracepen.DashStyle = marker.LineStyle;
            // The clip matches the layout chosen above: the whole inset-sized bitmap for BMType 1,
            // the inset rectangle otherwise.
            iG.SetClip((mode != 1 && BMType == 1) ? new RectangleF(0, 0, Rect1.Width, Rect1.Height) : Rect1);
            if ((marker.Type > 2) || (marker.Type < 0)) marker.Type = 0;
            if ((marker.Type == 2)|| (marker.Type == 0))
            {
                try
                {
                    iG.DrawLine(tracepen, x, t, x, b);
                }
                catch(Exception) {}
            }
            if ((marker.Type == 1) || (marker.Type == 0))
            {
                try
                {
                    iG.DrawLine(tracepen, l, y, r, y);
                }
                catch (Exception) {}
            }
            tracepen.Dispose();
            iG.ResetClip();
            return 0;
        }
 #endregion
    }
}
//---------------------------------------------------------------------
