/*
 * Draws the Y-axis scale of a graph into a DynamicPDF AreaGroup: horizontal grid lines or ticks,
 * value labels and a Y key caption, on either the left or the right edge of the plot area inset by
 * Margin. The scale is copied into the shared field sc, which must pass iScaleCheck before
 * anything is drawn; otherwise the method returns 3 and adds nothing. LogYOn then picks a
 * decade-based logarithmic grid or a linear grid stepped from a reference value, and KeyOn decides
 * whether labels and the key are added. The right-side branch mirrors the left, with lines drawn
 * leftward and labels left-aligned outside the right edge. It ends with PlotRectangleF on the
 * inset area and returns 0.
 */
using System;
using System.Dynamic;
using ceTe.DynamicPDF.PageElements;
using ceTe.DynamicPDF;
using System.Drawing;
using System.Windows;
using UDataClass;

namespace JaldeTro
{
	public partial class UGraph
    {
        /// <summary>
        /// lblL0R1 is 0 for the left side and any other value for the right. KeyOn 0 draws lines
        /// only, any positive value adds value labels and the key, and 2 also adds labels at the
        /// exact scale ends. GridYref is the value from which linear grid lines step up and down.
        /// RoundingAuto replaces RoundingDigit with a digit count derived from the grid step.
        /// </summary>
        private long iPlotGridY(AreaGroup areagroup, RectangleF rect, GraphScale gs, int KeyOn, float GridYref, int lblL0R1,
            GraphProperties GProperties, bool RoundingAuto, int RoundingDigit)
        {
            float ypos0, ypos, ypos1, ypos2;
            long xpos, xw;
            double vx;
            // Inner plot rectangle after margins. For example, rect (0,0,400,300) with Margin.Left
            // 40 and 10 on the other sides gives rect1 at (40,10), size 350x280, so Bottom is 290.
            RectangleF rect1 = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
                rect.Height - Margin.Top - Margin.Bottom);
            // Lines start at the chosen edge and run inward. The cast to long drops any fractional
            // part of the edge coordinate.
            if (lblL0R1 == 0) { xpos = (long) rect1.Left; }
            else { xpos = (long)rect1.Right; }
            // Full inner width, used only for the zero line so that it always spans the plot.
            xw = (long)rect1.Width;
            // Baseline for value-to-position mapping. Larger values give smaller y, so they sit
            // nearer rect1.Top.
            ypos0 = rect1.Bottom;
            long grid2gridtick;
            // With GridOnOff 1 the main lines cross the whole plot width. Otherwise they are short
            // ticks of GridTickL length.
            if (GProperties.GridOnOff == 1)
            {
                grid2gridtick = (long)rect1.Width;
            }
            else
            {
                grid2gridtick = GProperties.GridTickL;
            }

            /// scale check
            sc = gs;
            // sc is assigned just before this call, so the check and the later position math both
            // work on the scale passed in. A failed check returns 3 before any element is added.
            if (!iScaleCheck())
            {
                return 3;
            }

            // Called whatever LogYOn is. Everything after reads sc.Ymin and sc.Ymax, so any change
            // this call makes to sc is what the grid uses. The scale factor on the next line maps
            // value units to points: height 280 over a range from -10 to 30 gives 7 points per
            // unit.
            iToLogScale();

            /// Plot
            float mag = (float)rect1.Height / (sc.Ymax - sc.Ymin);
            // Grid line style. These two locals are reassigned when the zero line is drawn.
            float lw = pdfProperties.GridLineWidth;
            ceTe.DynamicPDF.Color lc = pdfProperties.GridColor;
            ceTe.DynamicPDF.PageElements.Label lbl;
            // Placeholder only; every path that adds a label assigns ss first.
            string ss = "label";

            // Left-side scale: lines run rightward from rect1.Left, and labels are right-aligned
            // just outside the left edge.
            if (lblL0R1 == 0)
            {
                /// log grid
                if (LogYOn == 1)
                {
                    // The loop runs over decades, and the position of j·10^u is u + log10(j). With
                    // sc.Ymin 0.5 and sc.Ymax 2.5, u runs 0..2; u=0,j=1 (0.0) is skipped, u=0,j=4
                    // (0.602) is drawn, u=2,j=3 (2.477) is drawn and u=2,j=4 (2.602) is skipped.
                    for (double u = Math.Floor(sc.Ymin); u <= Math.Floor(sc.Ymax); u++)
                    {
                        for (int j = 1; j <= 9; j++)
                        {
                            ypos1 = (float)Math.Log10(j * Math.Pow(10, u));
                            // The 0.00001 tolerance keeps a decade that lies exactly on Ymin or
                            // Ymax despite float rounding of Log10.
                            if (ypos1 >= sc.Ymin - 0.00001f && ypos1 <= sc.Ymax + 0.00001f)
                            {
                                // ypos and ypos2 give the same value because ypos0 equals
                                // rect1.Bottom. ypos places the label, and ypos2 is clipped
                                // strictly to the plot for the line.
                                ypos = rect1.Bottom - (ypos1 - sc.Ymin) * mag;
                                ypos2 = ypos0 - (ypos1 - sc.Ymin) * mag;
                                if (ypos2 >= rect1.Top && ypos2 <= rect1.Bottom)
                                {
                                    // Only decade lines (j == 1) use the full grid length. Minor
                                    // lines for j 2..9 are always short ticks.
                                    if (j == 1)
                                    {
                                        areagroup.Add(new Line(xpos, ypos2, xpos + grid2gridtick, ypos2, lw, lc));
                                    }
                                    else
                                    {
                                        areagroup.Add(new Line(xpos, ypos2, xpos + GProperties.GridTickL, ypos2, lw, lc));
                                    }
                                }

                                /// label
                                if (KeyOn > 0 && j == 1)
                                {
                                    // Labels accept one point of slack beyond the plot so that a
                                    // label at the exact top or bottom edge survives float error.
                                    if (ypos >= rect1.Top - 1 && ypos <= rect1.Bottom + 1)
                                    {
                                        // Decade labels show the plain value: u = -1 gives "0.1"
                                        // and u = 2 gives "100". Minor steps get no label.
                                        double t = j * Math.Pow(10, u);
                                        ss = t.ToString();
                                        lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont,
                                            pdfProperties.TextFontSize, pdfProperties.TextColor);
                                        // The 10x10 size given to the constructor is replaced by
                                        // the measured text size, so that the alignment math below
                                        // uses the real width and height.
                                        lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                                        lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                                     lbl.Font.GetDescender(pdfProperties.TextFontSize);
                                        lbl.Align = TextAlign.Right;
                                        // Places the label's right edge one point left of the
                                        // plot.
                                        lbl.X = rect1.Left - lbl.Width - 1;
                                        // Centres the text line on the grid position, then shifts
                                        // it by ylblUpshift.
                                        lbl.Y = ypos - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                                        areagroup.Add(lbl);
                                    }
                                }
                            }
                        }
                    }
                }
                /// linear grid
                if (LogYOn == 0)
                {
                    // Upward pass from GridYref to Ymax. GridYperDiv must be positive for this and
                    // the other linear loops to advance. With GridYref 0, a step of 10 and a range
                    // from -10 to 30, this pass draws 0, 10, 20 and 30.
                    for (double u = GridYref; u <= sc.Ymax; u = u + GProperties.GridYperDiv)
                    {
                        ypos = (ypos0 - ((float)u - sc.Ymin) * mag);
                        if (ypos >= rect1.Top && ypos <= rect1.Bottom)
                        {
                            areagroup.Add(new Line(xpos, ypos, xpos + grid2gridtick, ypos, lw, lc));
                        }
                    }

                    // Downward pass from GridYref to Ymin. With the same numbers it draws 0 and
                    // -10, so GridYref itself is visited by both passes.
                    for (double u = GridYref; u >= sc.Ymin; u = u - GProperties.GridYperDiv)
                    {
                        ypos = (ypos0 - ((float)u - sc.Ymin) * mag);
                        if (ypos >= rect1.Top && ypos <= rect1.Bottom)
                        {
                            areagroup.Add(new Line(xpos, ypos, xpos + grid2gridtick, ypos, lw, lc));
                        }
                    }

                    // Zero line
                    if (gs.Ymin <= 0 && gs.Ymax >= 0)
                    {
                        // The zero line is drawn only when the range includes 0, using its own
                        // width and colour.
                        lw = pdfProperties.ZeroLineWidth;
                        lc = pdfProperties.ZeroColor;
                        // ypos0 + Ymin·mag equals Bottom − (0 − Ymin)·mag. With Bottom 290, Ymin
                        // -10 and mag 7 the line lands at y 220.
                        ypos = ypos0 + gs.Ymin * mag;
                        // Uses xw rather than grid2gridtick, so the zero line crosses the whole
                        // plot even when the grid is only ticks.
                        areagroup.Add(new Line(xpos, ypos, xpos + xw, ypos, lw, lc));
                    }

                    /// label
                    if (KeyOn > 0)
                    {
                        string fmt = "g";
                        int rd = RoundingDigit;
                        double ygrid = GProperties.GridYperDiv;
                        // The auto digit count comes from the grid step alone. Otherwise the
                        // caller's RoundingDigit is used.
                        if (RoundingAuto == true)
                        {
                            rd = AutoLabelRounding(ygrid);
                        }
                        // An "f" or "F" format becomes fixed-point with rd digits: rd 2 gives
                        // "f2", so 1.5 prints as "1.50". Any other YLabelFormat is passed
                        // unchanged to ToString, while the value is still rounded to rd digits
                        // first.
                        if (GProperties.YLabelFormat.ToLower() == "f")
                        {
                            fmt = "f" + rd.ToString();
                        }
                        else
                        {
                            fmt = GProperties.YLabelFormat;
                        }

                        // Repeated float addition can overshoot the end value slightly. The 1% of
                        // a step added to the limit lets the last label still pass: with a step of
                        // 0.1, the limit becomes Ymax + 0.001.
                        double dy = GProperties.GridYperDiv*0.01;
                        for (double u = GridYref; u <= sc.Ymax + dy; u = u + GProperties.GridYperDiv)
                        {
                            // Math.Round accepts 0 to 15 digits and throws outside that range, so
                            // rd must stay within it. Rounding also removes accumulated error, for
                            // example 0.30000000000000004 becomes 0.3.
                            vx = Math.Round(u, rd);
                            ypos = rect1.Bottom - ((float)u - sc.Ymin) * mag;
                            if (ypos >= rect1.Top - 1 && ypos <= rect1.Bottom + 1)
                            {
                                // ToString with a format uses the current culture, so decimal
                                // separators follow the thread's culture.
                                ss = vx.ToString(fmt);
                                lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                                lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                             lbl.Font.GetDescender(pdfProperties.TextFontSize);
                                lbl.Align = TextAlign.Right;
                                lbl.X = rect1.Left - lbl.Width - 1;
                                lbl.Y = ypos - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                                areagroup.Add(lbl);
                            }
                        }

                        // Mirror of the upward label pass, going down to Ymin less the same 1%
                        // slack.
                        for (double u = GridYref; u >= sc.Ymin-dy; u = u - GProperties.GridYperDiv)
                        {
                            vx = Math.Round(u, rd);
                            ypos = rect1.Bottom - ((float)u - sc.Ymin) * mag;
                            if (ypos >= rect1.Top - 1 && ypos <= rect1.Bottom + 1)
                            {
                                ss = vx.ToString(fmt);
                                lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                                lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                             lbl.Font.GetDescender(pdfProperties.TextFontSize);
                                lbl.Align = TextAlign.Right;
                                lbl.X = rect1.Left - lbl.Width - 1;
                                lbl.Y = ypos - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                                areagroup.Add(lbl);
                            }
                        }

                        // KeyOn 2 adds labels at the exact Ymin (bottom edge) and Ymax (top edge),
                        // even when these are not on a grid step.
                        if (KeyOn == 2)
                        {
                            vx = Math.Round(sc.Ymin, rd);
                            ss = vx.ToString(fmt);
                            lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                            lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                         lbl.Font.GetDescender(pdfProperties.TextFontSize);
                            lbl.Align = TextAlign.Right;
                            lbl.X = rect1.Left - lbl.Width - 1;
                            lbl.Y = rect1.Bottom - lbl.Height / 2 -(float)GProperties.ylblUpshift;
                            areagroup.Add(lbl);

                            vx = Math.Round(sc.Ymax, rd);
                            ss = vx.ToString(fmt);
                            lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                            lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                         lbl.Font.GetDescender(pdfProperties.TextFontSize);
                            lbl.Align = TextAlign.Right;
                            lbl.X = rect1.Left - lbl.Width - 1;
                            lbl.Y = rect1.Top - lbl.Height / 2 -(float)GProperties.ylblUpshift;
                            areagroup.Add(lbl);
                        }
                    }
                }

                // Y key caption, placed to the left of the value labels and centred vertically on
                // the plot.
                if(KeyOn > 0)
                {
                    ss = GProperties.YKey;
                    lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                    lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                    // The box is four text lines tall. With VAlign.Center, the caption still sits
                    // in the middle of the box.
                    lbl.Height = (lbl.Font.GetAscender(pdfProperties.TextFontSize) +
	                                lbl.Font.GetDescender(pdfProperties.TextFontSize))*4;
                    lbl.Align = TextAlign.Center;
                    lbl.VAlign = VAlign.Center;
                    // VlblOffset is measured from the plot edge to the caption box's left side.
                    lbl.X = rect1.Left - GProperties.VlblOffset;
                    // Centres the box on the plot: Top 10, Bottom 290 and height 40 give Y 130.
                    lbl.Y = (rect1.Top + rect1.Bottom - lbl.Height) / 2;
                    areagroup.Add(lbl);
                }
            }
            else                    // right side Y-scale
            {
                /// log grid
                if (LogYOn == 1)
                {
                    // Same decade loop as the left side. Only the line direction and label
                    // placement differ.
                    for (double u = Math.Floor(sc.Ymin); u <= Math.Floor(sc.Ymax); u++)
                    {
                        for (int j = 1; j <= 9; j++)
                        {
                            ypos1 = (float)Math.Log10(j * Math.Pow(10, u));
                            if (ypos1 >= sc.Ymin - 0.00001f && ypos1 <= sc.Ymax + 0.00001f)
                            {
                                ypos = rect1.Bottom - (ypos1 - sc.Ymin) * mag;
                                ypos2 = ypos0 - (ypos1 - sc.Ymin) * mag;
                                if (ypos2 >= rect1.Top && ypos2 <= rect1.Bottom)
                                {
                                    if (j == 1)
                                    {
                                        // On the right side lines run leftward from rect1.Right,
                                        // so lengths are subtracted.
                                        areagroup.Add(new Line(xpos, ypos2, xpos - grid2gridtick, ypos2, lw, lc));
                                    }
                                    else
                                    {
                                        areagroup.Add(new Line(xpos, ypos2, xpos - GProperties.GridTickL, ypos2, lw, lc));
                                    }
                                }

                                /// label
                                if (KeyOn > 0 && j == 1)
                                {
                                    if (ypos >= rect1.Top - 1 && ypos <= rect1.Bottom + 1)
                                    {
                                        double t = j * Math.Pow(10, u);
                                        ss = t.ToString();
                                        lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                        lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                                        lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                                     lbl.Font.GetDescender(pdfProperties.TextFontSize);
                                        // Labels are left-aligned, starting one point right of the
                                        // plot.
                                        lbl.Align = TextAlign.Left;
                                        lbl.X = rect1.Right + 1;
                                        lbl.Y = ypos - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                                        areagroup.Add(lbl);
                                    }
                                }
                            }
                        }
                    }
                }
                /// linear grid
                if (LogYOn == 0)
                {
                    // Linear passes match the left side, with lines drawn leftward.
                    for (double u = GridYref; u <= sc.Ymax; u = u + GProperties.GridYperDiv)
                    {
                        ypos = (ypos0 - ((float)u - sc.Ymin) * mag);
                        if (ypos >= rect1.Top && ypos <= rect1.Bottom)
                        {
                            areagroup.Add(new Line(xpos, ypos, xpos - grid2gridtick, ypos, lw, lc));
                        }
                    }

                    for (double u = GridYref; u >= sc.Ymin; u = u - GProperties.GridYperDiv)
                    {
                        ypos = (ypos0 - ((float)u - sc.Ymin) * mag);
                        if (ypos >= rect1.Top && ypos <= rect1.Bottom)
                        {
                            areagroup.Add(new Line(xpos, ypos, xpos - grid2gridtick, ypos, lw, lc));
                        }
                    }

                    // Zero line
                    if (gs.Ymin <= 0 && gs.Ymax >= 0)
                    {
                        lw = pdfProperties.ZeroLineWidth;
                        lc = pdfProperties.ZeroColor;
                        ypos = ypos0 + gs.Ymin * mag;
                        // The zero line spans the full width leftward from the right edge.
                        areagroup.Add(new Line(xpos, ypos, xpos - xw, ypos, lw, lc));
                    }

                    // Ylabel
                    if (KeyOn > 0)
                    {
                        // Format and rounding rules match the left side: an "f" format gives
                        // fixed-point with rd digits, and any other string is used as given.
                        string fmt = "g";
                        int rd = RoundingDigit;
                        double ygrid = GProperties.GridYperDiv;
                        if (RoundingAuto == true)
                        {
                            rd = AutoLabelRounding(ygrid);
                        }
                        if (GProperties.YLabelFormat.ToLower() == "f")
                        {
                            fmt = "f" + rd.ToString();
                        }
                        else
                        {
                            fmt = GProperties.YLabelFormat;
                        }

                        // Same 1% slack against float drift on the label limits.
                        double dy = GProperties.GridYperDiv*0.01;
                        for (double u = GridYref; u <= sc.Ymax+dy; u = u + GProperties.GridYperDiv)
                        {
                            vx = Math.Round(u, rd);
                            ypos = rect1.Bottom - ((float)u - sc.Ymin) * mag;
                            if (ypos >= rect1.Top - 1 && ypos <= rect1.Bottom + 1)
                            {
                                ss = vx.ToString(fmt);
                                lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                                lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                             lbl.Font.GetDescender(pdfProperties.TextFontSize);
                                lbl.Align = TextAlign.Left;
                                // Labels start one point outside the right edge.
                                lbl.X = rect1.Right + 1;
                                lbl.Y = ypos - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                                areagroup.Add(lbl);
                            }
                        }

                        for (double u = GridYref; u >= sc.Ymin-dy; u = u - GProperties.GridYperDiv)
                        {
                            vx = Math.Round(u, rd);
                            ypos = rect1.Bottom - ((float)u - sc.Ymin) * mag;
                            if (ypos >= rect1.Top - 1 && ypos <= rect1.Bottom + 1)
                            {
                                ss = vx.ToString(fmt);
                                lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                                lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                             lbl.Font.GetDescender(pdfProperties.TextFontSize);
                                lbl.Align = TextAlign.Left;
                                lbl.X = rect1.Right + 1;
                                lbl.Y = ypos - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                                areagroup.Add(lbl);
                            }
                        }

                        // Extreme-value labels at the exact scale ends, as on the left side.
                        if (KeyOn == 2)
                        {
                            vx = Math.Round(sc.Ymin, rd);
                            ss = vx.ToString(fmt);
                            lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                            lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                         lbl.Font.GetDescender(pdfProperties.TextFontSize);
                            lbl.Align = TextAlign.Left;
                            lbl.X = rect1.Right + 1;
                            lbl.Y = rect1.Bottom - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                            areagroup.Add(lbl);

                            vx = Math.Round(sc.Ymax, rd);
                            ss = vx.ToString(fmt);
                            lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                            lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) +
                                         lbl.Font.GetDescender(pdfProperties.TextFontSize);
                            lbl.Align = TextAlign.Left;
                            lbl.X = rect1.Right + 1;
                            lbl.Y = rect1.Top - lbl.Height / 2 - (float) GProperties.ylblUpshift;
                            areagroup.Add(lbl);
                        }
                    }
                }

                if(KeyOn > 0)
                {
                    ss = GProperties.YKey;
                    lbl = new Label(ss, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                    lbl.Width = lbl.Font.GetTextWidth(ss, pdfProperties.TextFontSize);
                    lbl.Height = (lbl.Font.GetAscender(pdfProperties.TextFontSize) +
	                                lbl.Font.GetDescender(pdfProperties.TextFontSize))*4;
                    lbl.Align = TextAlign.Center;
                    lbl.VAlign = VAlign.Center;
                    // The caption box is offset to the right of the plot by VlblOffset.
                    lbl.X = rect1.Right + GProperties.VlblOffset;
                    lbl.Y = (rect1.Top + rect1.Bottom - lbl.Height) / 2;
                    areagroup.Add(lbl);
                }
            }

            // Called with the inset rectangle after every grid and label element has been added.
            PlotRectangleF(areagroup, rect1);

            // 0 signals success; 3 is returned only when the scale check fails.
            return 0;
        }
	}
}
