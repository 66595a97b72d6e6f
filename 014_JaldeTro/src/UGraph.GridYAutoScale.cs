using System;
using System.Drawing;

#pragma warning disable 1591
namespace JaldeTro
{
    public partial class UGraph
    {
        /// <summary>
        /// plots the grid lines for the Y axis with labels on left that is transformed to plot within the settings of the chartBox -  using System.Drawing
        /// </summary>
        /// <param name="g"> Graphics </param>
        /// <param name="rect"> RectangleF within which to plot the graph </param>
        /// <param name="gs"> type GraphScale structure with Ymax and Ymin the end limits of data </param>
        /// <param name="KeyOn"> Key on(1) or off(0) where off blanks out the Y axis labels </param>
        /// <param name="GridYref"> level that is the Y zero reference, set to GridOnOff=0 don't show zero on Y axis </param>
        /// <returns></returns>
        private long iPlotGridY(int mode, System.Drawing.Graphics g, RectangleF rect, GraphScale gs, int KeyOn, float GridYref)
        {
            float x1, y1, y2, y_ref;
            long lx1, lx2, lWidth;
            StringFormat sf = new StringFormat();
            System.Drawing.Graphics OGraph;

            // This is the plot area inside Margin. Labels are placed left of its left edge, in the
            // margin.
            RectangleF xrect = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            // Mode 1 draws straight onto g. Any other mode draws into the Chart bitmap, which
            // UnBuffered shows later.
            if (mode == 1)
            {
                OGraph = g;
                lx1 = (long)xrect.Left; lWidth = (long)xrect.Width; y_ref = xrect.Bottom;
                // lx2 is the line length: the full width with GridOnOff 1, otherwise a tick
                // GridTickL long.
                if (Properties.GridOnOff == 1) lx2 = (long)xrect.Width; else lx2 = Properties.GridTickL;
            }
            else
            {
                if (BMType == 1)
                {
                    // Chart is created once and reused, so a later, larger rect keeps the first
                    // size.
                    if (Chart == null)
                        Chart = new System.Drawing.Bitmap((int)xrect.Width, (int)xrect.Height, g);
                    OGraph = System.Drawing.Graphics.FromImage(Chart);
                    // The BMType 1 bitmap covers only the plot area, so lines start at x 0 and
                    // y_ref is the bitmap's bottom edge.
                    lx1 = 0; lWidth = Chart.Width; y_ref = (float)Chart.Height;
                    if (Properties.GridOnOff == 1) lx2 = Chart.Width; else lx2 = Properties.GridTickL;
                }
                else
                {
                    if (Chart == null)
                        Chart = new System.Drawing.Bitmap((int)(rect.Width), (int)(rect.Height), g);
                    OGraph = System.Drawing.Graphics.FromImage(Chart);
                    lx1 = (long)xrect.Left; lWidth = (long)xrect.Width; y_ref = xrect.Bottom;
                    if (Properties.GridOnOff == 1) lx2 = (long)xrect.Width; else lx2 = Properties.GridTickL;
                }
            }

            // Clip in the coordinates OGraph draws in: the whole bitmap when it covers only the
            // plot area, otherwise the plot area itself.
            RectangleF clipRect = (mode != 1 && BMType == 1) ? new RectangleF(0, 0, Chart.Width, Chart.Height) : xrect;

            sc = gs;
            // Returns 3 before any grid line is drawn when the scale check fails.
            if (!iScaleCheck())
            {
                if (mode != 1) OGraph.Dispose();
                return (3);
            }
            iToLogScale();

            // Pixels per data unit. Example: height 200 over Ymin -10 to Ymax 10 gives 10. Ymax
            // equal to Ymin makes it infinite.
            float my = (float)xrect.Height / (sc.Ymax - sc.Ymin);

            PointF pData = new PointF(0, 0);
            Pen pen = new Pen(Properties.TextColor, 1);
            Font sfont = Properties.TextFont;
            SolidBrush br = new SolidBrush(Properties.TextColor);

            if (LogYOn == 1)
            {
                Pen penLog = new Pen(Properties.Grid.Color, (float)Properties.Grid.Width);
                // Log mode works in exponents. For each decade p there are lines at log10(q*10^p)
                // for q 1 to 9. Example: a range of 0.5 to 2.3 walks decades 0 to 2 and skips
                // values outside the range.
                for (double p = Math.Floor(sc.Ymin); p <= Math.Floor(sc.Ymax); p++)
                    for (int q = 1; q <= 9; q++)
                    {
                        x1 = (float)Math.Log10((double)q * Math.Pow(10.0, p));
                        // The 0.00001 slack keeps values at the range ends that float rounding
                        // would push just outside.
                        if ((x1 >= sc.Ymin - (float).00001) && (x1 <= sc.Ymax + (float).00001))
                        {
                            // y1 places labels from xrect.Bottom, while y2 places lines from
                            // y_ref. The two differ when the bitmap covers only the plot area.
                            y1 = xrect.Bottom - (x1 - sc.Ymin) * my;
                            y2 = y_ref - (x1 - sc.Ymin) * my;

                            OGraph.SetClip(clipRect);
                            // Decade lines run the full length lx2, while the eight in-between
                            // values get only a GridTickL tick.
                            if (q == 1)
                                OGraph.DrawLine(penLog, (float)lx1, y2, (float)(lx1 + lx2), y2);
                            else
                                OGraph.DrawLine(penLog, (float)lx1, y2, (float)(lx1 + Properties.GridTickL), y2);
                            OGraph.ResetClip();

                            // Only decade lines get labels, showing q*10^p such as 100,
                            // right-aligned to end at the plot's left edge.
                            if (KeyOn > 0)
                                if (q == 1)
                                    if ((y1 >= xrect.Top - 1) && (y1 <= xrect.Bottom + 1))
                                    {
                                        sf.Alignment = StringAlignment.Far;
                                        pData.X = xrect.Left; pData.Y = y1 - sfont.Height / 2 - Properties.ylblUpshift;
                                        OGraph.DrawString((q * Math.Pow(10.0, p)).ToString(), sfont, br, pData, sf);
                                    }
                        }
                    }
                // Log mode draws YKey only for KeyOn 1, while linear mode draws it for any KeyOn
                // above 0.
                if (KeyOn == 1)
                {
                    sf.Alignment = StringAlignment.Center;
                    pData.X = xrect.Left - Properties.VlblOffset; pData.Y = (xrect.Top + xrect.Bottom - sfont.Height) / 2;
                    OGraph.DrawString(Properties.YKey, sfont, br, pData, sf);
                }
                penLog.Dispose();
            } //LogOn
            // LogYOn values other than 0 and 1 draw no grid and no labels.
            if (LogYOn == 0)
            {
                OGraph.SetClip(clipRect);
                Pen penGrid = new Pen(Properties.Grid.Color, (float)Properties.Grid.Width);
                double j;
                // Lines step outward from GridYref in both directions, so one always lies on
                // GridYref, which is drawn twice. GridYperDiv must be above 0 or these loops never
                // end. Example: GridYref 0, step 2 and range -5 to 9 give 0, 2, 4, 6, 8 and -2,
                // -4.
                for (j = GridYref; j <= sc.Ymax; j = j + Properties.GridYperDiv)
                {
                    y2 = y_ref - ((float)j - sc.Ymin) * my;
                    OGraph.DrawLine(penGrid, (float)lx1, y2, (float)(lx1 + lx2), y2);
                }
                for (j = GridYref; j >= sc.Ymin; j = j - Properties.GridYperDiv)
                {
                    y2 = y_ref - ((float)j - sc.Ymin) * my;
                    OGraph.DrawLine(penGrid, (float)lx1, y2, (float)(lx1 + lx2), y2);
                }
                penGrid.Dispose();

                // zero line override
                if ((gs.Ymin <= 0) && (gs.Ymax >= 0))
                {
                    penGrid = new Pen(Properties.Zero.Color, (float)Properties.Zero.Width);
                    y2 = y_ref + gs.Ymin * my;
                    OGraph.DrawLine(penGrid, (float)lx1, y2, (float)(lx1 + lWidth), y2);
                    penGrid.Dispose();
                }

                // label the grid lines
                OGraph.ResetClip();
                if (KeyOn > 0)
                {
                    string sDis = "g";
                    int ldp = 0;
                    double f4 = Properties.GridYperDiv;
                    ldp = AutoLabelRounding(f4);

                    // "f" becomes fixed point with ldp decimals, such as "f2". Any other
                    // YLabelFormat goes to ToString as it is. YLabelFormat must not be null.
                    if (Properties.YLabelFormat.ToLower() == "f")
                        sDis = "f" + ldp.ToString();
                    else
                        sDis = Properties.YLabelFormat;

                    sf.Alignment = StringAlignment.Far;
                    pData.X = xrect.Left;
                    // A 1 percent slack lets the label loops reach a line at Ymax or Ymin that
                    // repeated float addition has pushed just past it.
                    double refOffset = Properties.GridYperDiv * 0.01;
                    for (double f2 = GridYref; f2 <= sc.Ymax + refOffset; f2 = f2 + Properties.GridYperDiv)
                    {
                        // Rounding to ldp places hides drift from repeated addition, such as
                        // 0.30000000000000004 after three steps of 0.1.
                        double f3 = Math.Round(f2, ldp);
                        y1 = xrect.Bottom - ((float)f2 - sc.Ymin) * my;
                        if ((y1 >= xrect.Top - 1) && (y1 <= xrect.Bottom + 1))
                        {
                            pData.Y = y1 - sfont.Height / 2 - Properties.ylblUpshift;
                            OGraph.DrawString(f3.ToString(sDis), sfont, br, pData, sf);

                        }
                    }
                    for (double f2 = GridYref; f2 >= sc.Ymin - refOffset; f2 = f2 - Properties.GridYperDiv)
                    {
                        double f3 = Math.Round(f2, ldp);
                        y1 = xrect.Bottom - ((float)f2 - sc.Ymin) * my;
                        if (y1 >= xrect.Top - 1 && y1 <= xrect.Bottom + 1)
                        {
                            pData.Y = y1 - sfont.Height / 2 - Properties.ylblUpshift;
                            OGraph.DrawString(f3.ToString(sDis), sfont, br, pData, sf);
                        }
                    }
                    // KeyOn 2 also labels the exact Ymin and Ymax, which may overlap a grid label
                    // at the same place.
                    if (KeyOn == 2)
                    {
                        pData.Y = xrect.Bottom - sfont.Height / 2 - Properties.ylblUpshift;
                        double f3 = Math.Round((double)sc.Ymin, ldp);
                        OGraph.DrawString(f3.ToString(sDis), sfont, br, pData, sf);
                        pData.Y = xrect.Top - sfont.Height / 2 - Properties.ylblUpshift;
                        f3 = Math.Round((double)sc.Ymax, ldp);
                        OGraph.DrawString(f3.ToString(sDis), sfont, br, pData, sf);
                    }
                    sf.Alignment = StringAlignment.Center;
                    pData.X = xrect.Left - Properties.VlblOffset; pData.Y = (xrect.Top + xrect.Bottom - sfont.Height) / 2;
                    OGraph.DrawString(Properties.YKey, sfont, br, pData, sf);
                }
            } //LogOn

            // Only the direct mode draws the frame.
            if (mode == 1)
            {
                PlotRectangleF(g, xrect);
            }
            if (mode != 1) OGraph.Dispose();

            sf.Dispose();
            br.Dispose();
            pen.Dispose();
            return 0;
        }

        /// <summary>
        /// plots the grid lines for the Y axis with labels on left that is transformed to plot within the settings of the chartBox - areagroup
        /// </summary>
        /// <param name="g"> Area Group to which Y axis elements are added - do not then do graph.Draw(g) </param>
        /// <param name="rect"> RectangleF within which to plot the graph </param>
        /// <param name="gs"> type GraphScale structure with Ymax and Ymin the end limits of data </param>
        /// <param name="KeyOn"> Key on(1) or off(0) where off blanks out the Y axis labels </param>
        /// <param name="GridYref"> level that is the Y zero reference, set to GridOnOff=0 don't show zero on Y axis </param>
        /// <returns></returns>
        private long iPlotGridY(ceTe.DynamicPDF.PageElements.AreaGroup areagroup, RectangleF rect, GraphScale gs, int KeyOn, float GridYref)
        {
            float x1, y1, y2, y_ref;
            long lx1, lx2, lWidth;

            // The PDF version adds lines and labels to areagroup in page coordinates. There is no
            // clip, so each line is kept only when it lies inside xrect.
            RectangleF xrect = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            lx1 = (long)xrect.Left; lWidth = (long)xrect.Width; y_ref = xrect.Bottom;
            if (Properties.GridOnOff == 1) lx2 = (long)xrect.Width; else lx2 = Properties.GridTickL;

            sc = gs;
            if (!iScaleCheck()) return (3);
            iToLogScale();


            float my = (float)xrect.Height / (sc.Ymax - sc.Ymin);
            float linewidth = pdfProperties.GridLineWidth;
            ceTe.DynamicPDF.Color linecolor = pdfProperties.GridColor;
            ceTe.DynamicPDF.PageElements.Label label;
            string slabel = "label";

            if (LogYOn == 1)
            {
                for (double p = Math.Floor(sc.Ymin); p <= Math.Floor(sc.Ymax); p++)
                    for (int q = 1; q <= 9; q++)
                    {
                        x1 = (float)Math.Log10((float)q * Math.Pow(10.0, p));
                        if ((x1 >= sc.Ymin - (float).00001) && (x1 <= sc.Ymax + (float).00001))
                        {
                            y1 = xrect.Bottom - (x1 - sc.Ymin) * my;
                            y2 = y_ref - (x1 - sc.Ymin) * my;

                            if (y2 >= xrect.Top && y2 <= xrect.Bottom)
                            {
                                if (q == 1)
                                    areagroup.Add(new ceTe.DynamicPDF.PageElements.Line((float)lx1, y2, (float)(lx1 + lx2), y2, linewidth, linecolor));
                                else
                                    areagroup.Add(new ceTe.DynamicPDF.PageElements.Line((float)lx1, y2, (float)(lx1 + Properties.GridTickL), y2, linewidth, linecolor));
                            }

                            if (KeyOn > 0)
                                if (q == 1)
                                    if ((y1 >= xrect.Top - 1) && (y1 <= xrect.Bottom + 1))
                                    {
                                        slabel = (q * Math.Pow(10.0, p)).ToString();
                                        label = new ceTe.DynamicPDF.PageElements.Label(slabel, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                        // The size comes from font metrics, so the right edge sits
                                        // 1 unit left of the axis and the text is centered on its
                                        // line.
                                        label.Width = label.Font.GetTextWidth(slabel, pdfProperties.TextFontSize);
                                        label.Height = label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize);
                                        label.Align = ceTe.DynamicPDF.TextAlign.Right;
                                        label.X = xrect.Left - label.Width - 1;
                                        label.Y = y1 - label.Height / 2 - Properties.ylblUpshift;
                                        areagroup.Add(label);
                                    }
                        }
                    }
            } //LogOn

            if (LogYOn == 0)
            {
                for (double j = GridYref; j <= sc.Ymax; j = j + Properties.GridYperDiv)
                {
                    y2 = y_ref - ((float)j - sc.Ymin) * my;
                    if (y2 >= xrect.Top && y2 <= xrect.Bottom)
                        areagroup.Add(new ceTe.DynamicPDF.PageElements.Line((float)lx1, y2, (float)(lx1 + lx2), y2, linewidth, linecolor));
                }
                for (double j = GridYref; j >= sc.Ymin; j = j - Properties.GridYperDiv)
                {
                    y2 = y_ref - ((float)j - sc.Ymin) * my;
                    if (y2 >= xrect.Top && y2 <= xrect.Bottom)
                        areagroup.Add(new ceTe.DynamicPDF.PageElements.Line((float)lx1, y2, (float)(lx1 + lx2), y2, linewidth, linecolor));
                }

                // zero line override
                if ((gs.Ymin <= 0) && (gs.Ymax >= 0))
                {
                    // The zero line uses its own width and color, and linewidth and linecolor stay
                    // changed for the rest of the call.
                    linewidth = pdfProperties.ZeroLineWidth;
                    linecolor = pdfProperties.ZeroColor;
                    y2 = y_ref + gs.Ymin * my;
                    areagroup.Add(new ceTe.DynamicPDF.PageElements.Line((float)lx1, y2, (float)(lx1 + lWidth), y2, linewidth, linecolor));
                }

                // label the grid lines
                if (KeyOn > 0)
                {
                    string sDis = "g";
                    int ldp = 0;
                    double f4 = Properties.GridYperDiv;
                    ldp = AutoLabelRounding(f4);

                    if (Properties.YLabelFormat.ToLower() == "f")
                        sDis = "f" + ldp.ToString();
                    else
                        sDis = Properties.YLabelFormat;

                    double refOffset = Properties.GridYperDiv * 0.01;
                    for (double j = GridYref; j <= sc.Ymax + refOffset; j = j + Properties.GridYperDiv)
                    {
                        double f3 = Math.Round(j, ldp);
                        y1 = xrect.Bottom - ((float)j - sc.Ymin) * my;
                        if ((y1 >= xrect.Top - 1) && (y1 <= xrect.Bottom + 1))
                        {
                            slabel = f3.ToString(sDis);
                            label = new ceTe.DynamicPDF.PageElements.Label(slabel, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            label.Width = label.Font.GetTextWidth(slabel, pdfProperties.TextFontSize);
                            label.Height = label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize);
                            label.Align = ceTe.DynamicPDF.TextAlign.Right;
                            label.X = xrect.Left - label.Width - 1;
                            label.Y = y1 - label.Height / 2 - Properties.ylblUpshift;
                            areagroup.Add(label);
                        }
                    }
                    for (double j = GridYref; j >= sc.Ymin - refOffset; j = j - Properties.GridYperDiv)
                    {
                        double f3 = Math.Round(j, ldp);
                        y1 = xrect.Bottom - ((float)j - sc.Ymin) * my;
                        if (y1 >= xrect.Top - 1 && y1 <= xrect.Bottom + 1)
                        {
                            slabel = f3.ToString(sDis);
                            label = new ceTe.DynamicPDF.PageElements.Label(slabel, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            label.Width = label.Font.GetTextWidth(slabel, pdfProperties.TextFontSize);
                            label.Height = label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize);
                            label.Align = ceTe.DynamicPDF.TextAlign.Right;
                            label.X = xrect.Left - label.Width - 1;
                            label.Y = y1 - label.Height / 2 - Properties.ylblUpshift;
                            areagroup.Add(label);
                        }
                    }

                    if (KeyOn == 2)
                    {
                        double f3 = Math.Round((double)sc.Ymin, ldp);
                        slabel = f3.ToString(sDis);
                        label = new ceTe.DynamicPDF.PageElements.Label(slabel, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                        label.Width = label.Font.GetTextWidth(slabel, pdfProperties.TextFontSize);
                        label.Height = label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize);
                        label.Align = ceTe.DynamicPDF.TextAlign.Right;
                        label.X = xrect.Left - label.Width - 1;
                        label.Y = xrect.Bottom - label.Height / 2 - Properties.ylblUpshift;
                        areagroup.Add(label);

                        f3 = Math.Round((double)sc.Ymax, ldp);
                        slabel = f3.ToString(sDis);
                        label = new ceTe.DynamicPDF.PageElements.Label(slabel, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                        label.Width = label.Font.GetTextWidth(slabel, pdfProperties.TextFontSize);
                        label.Height = label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize);
                        label.Align = ceTe.DynamicPDF.TextAlign.Right;
                        label.X = xrect.Left - label.Width - 1;
                        label.Y = xrect.Top - label.Height / 2 - Properties.ylblUpshift;
                        areagroup.Add(label);
                    }
                }
            } //LogOn

            // Unlike the log branch of the screen version, the key is added for any KeyOn above 0.
            if (KeyOn > 0) //Axis label
            {
                slabel = Properties.YKey;
                label = new ceTe.DynamicPDF.PageElements.Label(slabel, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                label.Width = label.Font.GetTextWidth(slabel, pdfProperties.TextFontSize);
                // The label is four text lines tall and centered both ways, so the key sits on the
                // plot's vertical middle.
                label.Height = (label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize)) * 4;
                label.Align = ceTe.DynamicPDF.TextAlign.Center;
                label.VAlign = ceTe.DynamicPDF.VAlign.Center;
                label.X = xrect.Left - Properties.VlblOffset;
                label.Y = (xrect.Top + xrect.Bottom - label.Height) / 2;
                areagroup.Add(label);
            }

            // The frame is always added in PDF output.
            PlotRectangleF(areagroup, xrect);

            return 0;
        }

        /// <summary>
        /// finds the matched vertical grid lines for intervals between Xmax and Xmin
        /// </summary>
        /// <param name="INmax"> the base maximum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="INmin"> the base minimum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <returns></returns>
        public float AutoScaleGridX(float INmax, float INmin)
        {
            float OUTmax, OUTmin;
            return iAutoScaleGridX(INmax, INmin, out OUTmax, out OUTmin);
        }
		
		/// <summary>
        /// finds the matched vertical grid lines for intervals between Xmax and Xmin
        /// </summary>
        /// <param name="INmax"> the base maximum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="INmin"> the base minimum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="OUTmax"> the revised maximum for grid lines finished</param>
		/// <param name="OUTmin"> the revised minimum</param>
        /// <returns></returns>
        public float AutoScaleGridX(float INmax, float INmin, out float OUTmax, out float OUTmin)
        {
            return iAutoScaleGridX(INmax, INmin, out OUTmax, out OUTmin);
        }

        /// <summary>
        /// finds the matched horizontal grid lines for intervals between Ymax and Ymin  with real numbers
        /// </summary>
        /// <param name="INmax"> the base maximum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="INmin"> the base minimum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <returns></returns>
        public float AutoScaleGridY(float INmax, float INmin)
        {
            float OUTmax, OUTmin;
            return iAutoScaleGridY(INmax, INmin, out OUTmax, out OUTmin);
        }

        /// <summary>
        /// finds the matched horizontal grid lines for intervals between Ymax and Ymin  with real numbers
        /// </summary>
        /// <param name="INmax"> the base maximum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="INmin"> the base minimum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="OUTmax"> the revised maximum for grid lines finished</param>
		/// <param name="OUTmin"> the revised minimum</param>
        /// <returns></returns>
        public float AutoScaleGridY(float INmax , float INmin, out float OUTmax, out float OUTmin)
        {
            return iAutoScaleGridY(INmax, INmin, out OUTmax, out OUTmin);
        }

        /// <summary>
        /// find pretty number - ScaleRoundFactor governs magnitude of number - ie. original number, orginal number * 10, original * 100,
        /// </summary>
        /// <param name="InNum"> number to adjust </param>
        /// <param name="mode"> Down - 0,  Up - 1,  One - 2,  Ten - 3 </param>
        /// <returns></returns>
        public double AutoScaleNumber(double InNum, int mode)
        {
            // Splits |InNum| into a mantissa m in [1, 10) and an exponent n, then rebuilds m*10^n.
            // The sign is dropped, so the result is never negative. Any other mode returns |InNum|
            // up to floating error.
            int n;
            double m;

            double tempNum = Math.Abs(InNum);

            // Values below ScaleLimit, zero included, are raised to it so Log10 stays finite.
            if (tempNum < ScaleLimit) tempNum = ScaleLimit;

            n = (int)Math.Floor(Math.Log10(tempNum));
            m = tempNum / Math.Pow(10.0, (double)n);

            switch (mode)
            {
                // Floors the mantissa to ScaleRoundFactor decimal places. Example: factor 1 turns
                // 3.47 into 34 with n -1, that is 3.4. A whole mantissa such as 3.0 passes
                // unchanged.
                case 0:         // down
                    if (m != (double)((int)m))
                    {
                        m = (double)((int)Math.Floor(m * Math.Pow(10.0, (double)ScaleRoundFactor)));
                        n = n - ScaleRoundFactor;
                    }
                    break;
                // Same as Down but with Ceiling: 3.47 becomes 3.5.
                case 1:         // up
                    if (m != (double)((int)m))
                    {
                        m = (double)((int)Math.Ceiling(m * Math.Pow(10.0, (double)ScaleRoundFactor)));
                        n = n - ScaleRoundFactor;
                    }
                    break;
                // One and Ten keep only the decade: 3.47 gives 1 and 10.
                case 2:
                    m = 1;
                    break;
                case 3:
                    m = 10;
                    break;
            }
            return m * Math.Pow(10.0, (double)n);
        }
        //*********************************************************************
        //*********************************************************************
        #region  data extractors
        /// <summary>
        /// Returns the maximum and minimum of a System.Array 
        ///  1,2, 3d arrays => ie single[]   single[,]  single[,,] - Array list not supported
        /// </summary>
        /// <param name="arr"> System.Array of data values</param>
        /// <param name="arrMax"> Maximum Array element</param>
        /// <param name="arrMin"> Minimum Array element</param>
        /// <param name="Bndx"> starting array element index for comparison - adjusted to be "inside" array limits</param>
        /// <param name="Endx"> ending array element index for comparison - adjusted to be "inside" array limits</param>
        /// <returns></returns>
        public long MaxMin(System.Array arr, out float arrMax, out float arrMin, int Bndx, int Endx)
        {
            long retVal;
            int k, temp;
            int UbM, LbM;
            int Ubn, Lbn;
            int Ubp, Lbp;

            // Only dimension 0 is scanned between Bndx and Endx. Higher dimensions use the fixed
            // indexes arrDim1 and arrDim2.
            LbM = arr.GetLowerBound(0);
            UbM = arr.GetUpperBound(0);

            if (arr.Rank > 1)
            {
                Ubn = arr.GetUpperBound(1); Lbn = arr.GetLowerBound(1);
                // An out-of-range arrDim1 or arrDim2 is reset to the lower bound and stays changed
                // on the instance for later calls.
                if (arrDim1 < Lbn || arrDim1 > Ubn) arrDim1 = Lbn;
            }

            if (arr.Rank > 2)
            {
                Ubp = arr.GetUpperBound(2); Lbp = arr.GetLowerBound(2);
                if (arrDim2 < Lbp || arrDim2 > Ubp) arrDim2 = Lbp;
            }

            // Reversed indexes are swapped, then clamped to the array's bounds.
            if (Bndx > Endx)
            {
                temp = Bndx; Bndx = Endx; Endx = temp;
            }
            if (Bndx < LbM) Bndx = LbM;
            if (Endx > UbM) Endx = UbM;

            retVal = 0L;
            k = Endx - Bndx + 1;

            // This is true when the requested range lies wholly outside the array or the array is
            // empty. Both outputs are then 0. The return value is 0 on every path.
            if (Endx < Bndx)
            {
                arrMax = (float)0.0;
                arrMin = (float)0.0;
                return retVal;
            }
            // The sort works only on the copy, which is sized to the clamped range. Float sorting
            // puts NaN first, so one NaN element makes arrMin NaN.
            float[] tempFloat = new float[k];
            ArrToFloat(arr, Bndx, arrDim1, arrDim2, tempFloat);
            System.Array.Sort(tempFloat);
            arrMax = tempFloat[k - 1]; arrMin = tempFloat[0];

            return retVal;
        }

        /// <summary>
        /// Returns the maximum and minimum of a System.Array 
        ///  1,2, 3d arrays => ie single[]   single[,]  single[,,] - Array list not supported
        /// </summary>
        /// <param name="arr"> System.Array of data values</param>
        /// <param name="arrMax"> Maximum Array element</param>
        /// <param name="arrMin"> Minimum Array element</param>
        /// <returns></returns>
        public long MaxMin(System.Array arr, out float arrMax, out float arrMin)
        {
            int UbM = arr.GetUpperBound(0);
            int LbM = arr.GetLowerBound(0);

            return MaxMin(arr, out arrMax, out arrMin, LbM, UbM);
        }
        #endregion
        //*********************************************************************
        //*********************************************************************
        #region private instance
        /// <summary>
        /// finds the matched vertical grid lines for intervals between Xmax and Xmin
        /// </summary>
        /// <param name="INmax"> the base maximum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="INmin"> the base minimum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="OUTmax"> the revised maximum for grid lines finished</param>
		/// <param name="OUTmin"> the revised minimum</param>
        /// <returns></returns>
        private float iAutoScaleGridX(float INmax, float INmin, out float OUTmax, out float OUTmin)
        {
            double tempdouble;
            float tempmax, tempmin;

            if (INmax < INmin) { tempmax = INmin; tempmin = INmax; }
            else { tempmax = INmax; tempmin = INmin; }

            tempdouble = tempmax - tempmin;

            // A span under ScaleLimit, including zero when both ends are equal, is raised to
            // ScaleLimit so Log10 gets a positive value.
            if (tempdouble < ScaleLimit) tempdouble = (float)ScaleLimit;

            // The mantissa vl of the span picks a step of 1, 2, 5 or 10 times 10^(j-1), which
            // gives about 4 to 10 divisions across the span. Example: span 37 gives j 1, vl 3.7,
            // step 5, about 7.4 divisions.
            int j = (int)Math.Floor(Math.Log10(tempdouble));
            double vl = tempdouble / Math.Pow(10.0, (double)j);
            j--;
            if (vl <= 1.0) tempdouble = 1.0 * Math.Pow(10.0, (double)j);
            if (vl > 1.0 && vl <= 2.0) tempdouble = 2.0 * Math.Pow(10.0, (double)j);
            if (vl > 2.0 && vl <= 5.0) tempdouble = 5.0 * Math.Pow(10.0, (double)j);
            if (vl > 5.0 && vl < 10.0) tempdouble = 10.0 * Math.Pow(10.0, (double)j);

            // Both ends snap inward to multiples of the step, so OUTmax is not above the input max
            // and OUTmin is not below the input min. Example: step 5 and range 3 to 40 give 5 to
            // 40.
            OUTmax = (float)(tempdouble * Math.Floor((double)tempmax / tempdouble));
            OUTmin = (float)(tempdouble * Math.Ceiling((double)tempmin / tempdouble));

            // GridXperDiv and GridXStart are overwritten on every call, including through the
            // overload that discards the outputs.
            Properties.GridXperDiv = (float)tempdouble;
            Properties.GridXStart = OUTmin;

            return Properties.GridXperDiv;
        }

        /// <summary>
        /// finds the matched horizontal grid lines for intervals between Ymax and Ymin  with real numbers
        /// </summary>
        /// <param name="INmax"> the base maximum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="INmin"> the base minimum to search for grid lines (expanded if arraydimensions break) - gets truncated if larger than expanded limit</param>
        /// <param name="OUTmax"> the revised maximum for grid lines finished</param>
		/// <param name="OUTmin"> the revised minimum</param>
        /// <returns></returns>
        private float iAutoScaleGridY(float INmax, float INmin, out float OUTmax, out float OUTmin)
        {
            double tempdouble;
            float tempmax, tempmin;

            if (INmax < INmin) { tempmax = INmin; tempmin = INmax; }
            else { tempmax = INmax; tempmin = INmin; }

            // Only the end with the larger magnitude sets the step, and the resulting range always
            // includes zero.
            if (Math.Abs(tempmax) >= Math.Abs(tempmin))
                tempdouble = Math.Abs(tempmax);
            else
                tempdouble = Math.Abs(tempmin);

            if (tempdouble < ScaleLimit) tempdouble = ScaleLimit;

            int j = (int)Math.Floor(Math.Log10(tempdouble));
            double vl = tempdouble / Math.Pow(10.0, (double)j);
            // vl lies in [1, 10). The magnitude is rounded up to 1.2, 3, 6 or 12 times 10^j, so a
            // sixth of it is a neat 0.2, 0.5, 1 or 2 times 10^j. Example: 47 gives vl 4.7 and
            // becomes 60.
            if (vl <= 1.2) tempdouble = 1.2 * Math.Pow(10.0, (double)j);
            if (vl > 1.2 && vl <= 3.0) tempdouble = 3.0 * Math.Pow(10.0, (double)j);
            if (vl > 3.0 && vl <= 6.0) tempdouble = 6.0 * Math.Pow(10.0, (double)j);
            if (vl > 6.0 && vl < 12.0) tempdouble = 12.0 * Math.Pow(10.0, (double)j);

            // Scaling is built around zero. The larger end gets 6 divisions and the other end 2,
            // so GridPDiv always equals the number of divisions above zero. Example: max 47, min
            // -10 rounds 47 up to 60, giving 60 to -20 in steps of 10.
            if (Math.Abs(tempmax) >= Math.Abs(tempmin))
            {
                OUTmax = (float)tempdouble;
                OUTmin = (float)(tempdouble / 6 * -2);
                Properties.GridYDiv = 8;
                Properties.GridPDiv = 6;
            }
            else
            {
                OUTmin = (float)(tempdouble * -1);
                OUTmax = (float)(tempdouble / 6 * 2);
                Properties.GridYDiv = 8;
                Properties.GridPDiv = 2;
            }
            // The smaller end did not fit in its 2 divisions, so the axis becomes symmetric with
            // 12 divisions. Example: max 47, min -30 falls below -20, so the range becomes 60 to
            // -60.
            if (tempmax > OUTmax)
            {
                OUTmax = OUTmin * -1;
                Properties.GridYDiv = 12;
                Properties.GridPDiv = 6;
            }
            if (tempmin < OUTmin)
            {
                OUTmin = OUTmax * -1;
                Properties.GridYDiv = 12;
                Properties.GridPDiv = 6;
            }
            // GridYperDiv, GridYDiv and GridPDiv are overwritten on every call, even when the
            // caller discards OUTmax and OUTmin.
            Properties.GridYperDiv = (float)(tempdouble / 6);

            return Properties.GridYperDiv;
        }
        #endregion
        //***************************************************************************************
        //***************************************************************************************
        #region  close off the buffering for plotting maximum buffering
        /// <summary>
        /// Last statement to plot any instance of a graph to screen or bitmap .
        /// passes any member graph instance to Unbuffered
        /// </summary>
        /// <param name="g"> Graphics handle passed from main form </param>
        /// <param name="rect"> RectangleF plotting region </param>
        public void UnBuffered(System.Drawing.Graphics g, RectangleF rect)
        {
            RectangleF xrect;
            // With BMType 1 the bitmaps hold only the inner plot area, so they go into the
            // margin-reduced rectangle. Otherwise they cover the whole rect.
            if (BMType == 1)
                xrect = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            else
                xrect = rect;

            if (MChart != null)
            {
                // Chart is drawn onto MChart itself, so MChart keeps the combined picture after
                // this call.
                System.Drawing.Graphics og = System.Drawing.Graphics.FromImage(MChart);
                if (Chart != null) og.DrawImage(Chart, 0, 0, xrect.Width, xrect.Height);
                og.Dispose();
                g.DrawImage(MChart, xrect);
            }
            else if (Chart != null)
            {
                g.DrawImage(Chart, xrect);
            }
        }

        /// <summary>
        /// use this call for plotting non native graphs created externally
        /// </summary>
        /// <param name="OChart"> external bitmap ie.  graphic</param>
        /// <param name="g"> Graphics handle passed from main form </param>
        /// <param name="rect"> RectangleF plotting region </param>
        public void UnBuffered(System.Drawing.Bitmap OChart, System.Drawing.Graphics g, RectangleF rect)
        {
            RectangleF xrect;
            if (BMType == 1)
                xrect = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            else
                xrect = rect;

            if (BMType == 1)
            {
                if (OChart != null) g.DrawImage(OChart, xrect);
            }
            else
            {
                if (OChart != null) g.DrawImage(OChart, rect);
            }
        }

        /// <summary>
        /// use this call for plotting non native graphs created externally
        /// </summary>
        /// <param name="OChart"> external bitmap array ie.  graphics[]</param>
        /// <param name="g"> Graphics handle passed from main form </param>
        /// <param name="rect"> RectangleF plotting region </param>
        private void UnBuffered(System.Drawing.Bitmap[] OChart, Graphics g, RectangleF rect)
        {
            RectangleF xrect;
            if (BMType == 1)
                xrect = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            else
                xrect = rect;

            int irat = OChart.GetUpperBound(0);
            // Layers stack in index order into a scratch bitmap, later ones on top, and null
            // entries are skipped. A size under 1 pixel makes the Bitmap constructor throw.
            Bitmap TChart = new System.Drawing.Bitmap((int)Math.Abs(xrect.Width), (int)Math.Abs(xrect.Height), g);
            System.Drawing.Graphics tg = System.Drawing.Graphics.FromImage(TChart);
            for (int j = 0; j <= irat; j++)
            {
                if (OChart[j] != null) tg.DrawImage(OChart[j], 0, 0, xrect.Width, xrect.Height);
            }
            g.DrawImage(TChart, xrect);

            TChart.Dispose(); TChart = null;
        }

        #endregion
        //***************************************************************************************
        //***************************************************************************************
        #region Core data conversion
        private float Vcasting(System.Array InData, int index0, int block, int dim2)
        {
            // Returns 0 for element types or ranks not listed, such as decimal or rank 4. Each
            // branch unboxes the exact element type, so the type-name test must match the array.
            float data = (float)0;
            string arType = InData.GetType().FullName;
            // Int64, UInt64 and large Int32 values above 2^24 lose precision as float.
            switch (InData.Rank)
            {
                case 1:
                    if (arType == "System.Single[]")
                        data = (float)InData.GetValue(index0);
                    else if (arType == "System.Int32[]")
                        data = (int)InData.GetValue(index0);
                    else if (arType == "System.Byte[]")
                        data = (byte)InData.GetValue(index0);
                    else if (arType == "System.DateTime[]")
                    {
                        DateTime Idata = (DateTime)InData.GetValue(index0);
                        // DateTime becomes an OLE Automation day count stored as float. Near 45000
                        // days the float step is about 0.004 days, roughly 6 minutes.
                        data = (float)Idata.ToOADate();
                    }
                    else if (arType == "System.Double[]")
                        data = (float)(double)InData.GetValue(index0);
                    else if (arType == "System.Int16[]")
                        data = (Int16)InData.GetValue(index0);
                    else if (arType == "System.Int64[]")
                        data = (Int64)InData.GetValue(index0);
                    else if (arType == "System.UInt16[]")
                        data = (UInt16)InData.GetValue(index0);
                    else if (arType == "System.UInt32[]")
                        data = (UInt32)InData.GetValue(index0);
                    else if (arType == "System.UInt64[]")
                        data = (UInt64)InData.GetValue(index0);
                    break;
                case 2:
                    if (arType == "System.Single[,]")
                        data = (float)InData.GetValue(index0, block);
                    else if (arType == "System.Int32[,]")
                        data = (int)InData.GetValue(index0, block);
                    else if (arType == "System.Byte[,]")
                        data = (byte)InData.GetValue(index0, block);
                    else if (arType == "System.DateTime[,]")
                    {
                        DateTime Idata = (DateTime)InData.GetValue(index0, block);
                        data = (float)Idata.ToOADate();
                    }
                    else if (arType == "System.Double[,]")
                        data = (float)(double)InData.GetValue(index0, block);
                    else if (arType == "System.Int16[,]")
                        data = (Int16)InData.GetValue(index0, block);
                    else if (arType == "System.Int64[,]")
                        data = (Int64)InData.GetValue(index0, block);
                    else if (arType == "System.UInt16[,]")
                        data = (UInt16)InData.GetValue(index0, block);
                    else if (arType == "System.UInt32[,]")
                        data = (UInt32)InData.GetValue(index0, block);
                    else if (arType == "System.UInt64[,]")
                        data = (UInt64)InData.GetValue(index0, block);
                    break;
                case 3:
                    if (arType == "System.Byte[,,]")
                        data = (byte)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.DateTime[,,]")
                    {
                        DateTime Idata = (DateTime)InData.GetValue(index0, block, dim2);
                        data = (float)Idata.ToOADate();
                    }
                    else if (arType == "System.Double[,,]")
                        data = (float)(double)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.Int16[,,]")
                        data = (Int16)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.Int32[,,]")
                        data = (Int32)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.Int64[,,]")
                        data = (Int64)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.Single[,,]")
                        data = (float)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.UInt16[,,]")
                        data = (UInt16)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.UInt32[,,]")
                        data = (UInt32)InData.GetValue(index0, block, dim2);
                    else if (arType == "System.UInt64[,,]")
                        data = (UInt64)InData.GetValue(index0, block, dim2);
                    break;
            }
            return data;
        }
        #endregion
    }
}
#pragma warning restore 1591
