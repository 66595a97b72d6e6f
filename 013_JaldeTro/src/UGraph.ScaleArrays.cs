/*
 * Draws the Y-axis grid and its labels, picks axis limits and grid steps, copies array data into
 * float or double buffers, finds data extremes, maps mouse pixels back to data values, and draws a
 * cursor. Drawing and mapping share the field sc: each call copies a GraphScale into it, then runs
 * iScaleCheck and then iToLogScale, so later math sees ordered limits that are already log10
 * values on log axes. Grid drawing targets either the caller's Graphics or the cached Chart
 * bitmap, which is built only when Chart is null and released by iClearChart. The autoscale
 * methods write their chosen steps into Properties for later grid drawing.
 */
using System;
using UDataClass;

namespace JaldeTro
{
    public partial class UGraph
    {
        /// <summary>
        /// Draw the plot area grid lines for Yaxis
        /// </summary>
        /// <param name="mode">1 draw to graphics<br>0 draw to Chart as background</param>
        /// <param name="g">Graphics container</param>
        /// <param name="rect">Streaming area limited to margins</param>
        /// <param name="gs">GraphingScale limits for axis range</param>
        /// <param name="KeyOn">0 no track numbers<br>1 minor track numbers<br>2 all track numbers</param>
        /// <param name="GridYref">Grid Y reference level</param>
        /// <returns>long</returns>
        private long iPlotGridY(int mode, System.Drawing.Graphics g, System.Drawing.RectangleF rect, GraphScale gs, int KeyOn, float GridYref)
        {
            // Draws horizontal grid lines for the Y axis, either decade and sub-decade lines when
            // LogYOn is 1 or evenly spaced lines around GridYref when LogYOn is 0, plus the labels
            // and the YKey legend selected by KeyOn. Returns 3 without drawing when either axis
            // range has zero span, otherwise 0.
            float       cyposR, cyposI, yposT, plotB_off;
            long        wd, plotBndx, plotW;
            System.Drawing.StringFormat sfmt = new System.Drawing.StringFormat();
            System.Drawing.Graphics cGraph;
            // Margin assignments
            System.Drawing.RectangleF r1 = new System.Drawing.RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            // bitmap back up is outside of plot area margin, to speed up the redraw the cursor
            // Destination for graphics
            if (mode == 1)
            {
                // Mode 1 draws straight onto the caller's Graphics in margin coordinates; this
                // Graphics belongs to the caller, so it is never disposed here.
                cGraph = g;
                plotBndx = (long)r1.Left;
                plotW = (long)r1.Width;
                plotB_off = r1.Bottom;
                // Grid properties
                if (Properties.GridOnOff == 1)
                {
                    // wd is the length of each major grid line: the full plot width when GridOnOff
                    // is 1, otherwise GridTickL, so the lines shrink to short ticks at the left
                    // edge.
                    wd = (long)r1.Width;
                }
                else
                {
                    wd = Properties.GridTickL;
                }
            }
            else
            {
                // With BMType 1 the bitmap covers only the area inside the margins, so its own
                // origin is the plot corner and the X offset is 0.
                if (BMType == 1)
                {
                    if (Chart == null)
                    {
                        // Chart is built only when null and is then reused on later calls, so
                        // after a size change iClearChart must run first or the old bitmap size
                        // stays; the bitmap takes its resolution from g.
                        Chart = new System.Drawing.Bitmap((int)r1.Width, (int)r1.Height, g);
                    }
                    // Preview image is the size of the entire streaming area. This helps keep grids from bunching up when
                    // using a zoom window
                    cGraph = System.Drawing.Graphics.FromImage(Chart);
                    // The bitmap's own size gives the line start, width and bottom here, not r1.
                    plotBndx = 0;
                    plotW = Chart.Width;
                    plotB_off = Chart.Height;
                    // Grid properties
                    if (Properties.GridOnOff == 1)
                    {
                        wd = Chart.Width;
                    }
                    else
                    {
                        wd = Properties.GridTickL;
                    }
                }
                else
                {
                    // Preview image is only contained in the plot area margins, less true for printing
                    if (Chart == null)
                    {
                        // This bitmap spans the whole rect, margins included, so the r1 offsets
                        // below still place the grid correctly inside it.
                        Chart = new System.Drawing.Bitmap((int)rect.Width, (int)rect.Height, g);
                    }
                    cGraph = System.Drawing.Graphics.FromImage(Chart);
                    // follow margins to setup coordinates
                    plotBndx = (long)r1.Left;
                    plotW = (long)r1.Width;
                    plotB_off = r1.Bottom;
                    // Grid properties
                    if (Properties.GridOnOff == 1)
                    {
                        wd = (long)r1.Width;
                    }
                    else
                    {
                        wd = Properties.GridTickL;
                    }
                }
            }
            // Overwrites the shared scale, then orders its limits and converts log axes;
            // iToLogScale must run after the check so that the zero-span test sees the raw limits.
            sc = gs;
            if (iScaleCheck() == false)
            {
                // Only a Graphics made from Chart is disposed; the caller's Graphics in mode 1 is
                // left open.
                if (mode != 1) { cGraph.Dispose(); }
                return 3;
            }
            iToLogScale();
            // Pixels per axis unit; for a 400-pixel-high plot with Ymin -2 and Ymax 6 this gives
            // 50. On a log axis the units are decades, because sc now holds log10 values.
            float s = r1.Height / (sc.Ymax - sc.Ymin);
            System.Drawing.PointF px = new System.Drawing.PointF(0.0f, 0.0f);
            System.Drawing.Pen pLine = new System.Drawing.Pen(Properties.TextColor, 1.0f);
            System.Drawing.Font fnts = Properties.TextFont;
            System.Drawing.SolidBrush bTxt = new System.Drawing.SolidBrush(Properties.TextColor);
            // cycle yaxis is log10 units
            if (LogYOn == 1)
            {
                System.Drawing.Pen pln = new System.Drawing.Pen(Properties.Grid.Color, (float)Properties.Grid.Width);
                // Walks each decade that touches the range. For limits 0.01 and 1000 (log values
                // -2 and 3) g1 runs from -2 to 3, and within each decade g2 places lines at 1x to
                // 9x the decade value.
                for (double g1 = Math.Floor(sc.Ymin); g1 <= Math.Floor(sc.Ymax); g1++)
                {
                    for (int g2 = 1; g2 <= 9; g2++)
                    {
                        cyposR = (float)Math.Log10(g2 * Math.Pow(10.0, g1));
                        // The 0.00001 tolerance keeps a line that sits exactly on a limit from
                        // being dropped by float rounding; at g1 = 3, g2 = 2 gives log10(2000) ≈
                        // 3.301, which is outside and skipped.
                        if ((cyposR >= (sc.Ymin - 0.00001f)) && cyposR <= (sc.Ymax + 0.00001f))
                        {
                            // cyposI is always measured from r1 and is used to place labels, while
                            // yposT is measured from plotB_off and places the line on the actual
                            // drawing target.
                            cyposI = r1.Bottom - ((cyposR - sc.Ymin) * s);
                            yposT = plotB_off - (float)((cyposR - sc.Ymin) * s);
                            // Each line is clipped to the plot area, or to the whole bitmap when
                            // BMType is 1, and the clip is reset right after so the labels, which
                            // sit in the left margin, are not cut off.
                            cGraph.SetClip(((mode != 1) && (BMType == 1)) ? new System.Drawing.RectangleF(0, 0, Chart.Width, Chart.Height) : r1);
                            // Only the decade line (the 1x multiple) gets the full length wd; the
                            // 2x to 9x lines are short ticks of GridTickL.
                            if (g2 == 1)
                            {
                                cGraph.DrawLine(pln, plotBndx, yposT, (plotBndx + wd), yposT);
                            }
                            else
                            {
                                cGraph.DrawLine(pln, (float)plotBndx, yposT, (float)(plotBndx + Properties.GridTickL), yposT);
                            }
                            cGraph.ResetClip();
                            // Labels appear only at decade lines and only when the line falls
                            // within one pixel of the plot's top and bottom edges.
                            if ((KeyOn > 0) && (g2 == 1) && ((cyposI >= (float)(r1.Top - 1.0)) && (cyposI <= (float)(r1.Bottom + 1.0))))
                            {
                                sfmt.Alignment = System.Drawing.StringAlignment.Far;
                                px.X = r1.Left;
                                // Centres the text on the line, then raises it by ylblUpshift; Far
                                // alignment at r1.Left puts the right end of the text against the
                                // plot edge.
                                px.Y = cyposI - (fnts.Height / 2) - Properties.ylblUpshift;
                                // The label is the decade value itself, e.g. 0.01 or 1000, written
                                // with the default number format.
                                cGraph.DrawString((g2 * Math.Pow(10.0, g1)).ToString(), fnts, bTxt, px, sfmt);
                            }
                        }
                    }
                }
                // Draw Axis Legend
                if (KeyOn == 1)
                {
                    // In log mode the YKey legend is drawn only for KeyOn 1; the linear branch
                    // draws it for any KeyOn above 0.
                    sfmt.Alignment = System.Drawing.StringAlignment.Center;
                    px.X = r1.Left - Properties.VlblOffset;
                    // Subtracting the font height before halving centres the text vertically on
                    // the plot's middle.
                    px.Y = (r1.Top + r1.Bottom - ((float)fnts.Height)) / 2.0f;
                    cGraph.DrawString(Properties.YKey, fnts, bTxt, px, sfmt);
                }
                pln.Dispose();
            }
            // linear Yaxis
            if (LogYOn == 0)
            {
                // Clips the grid lines the same way as the log branch, this time once for the
                // whole set.
                cGraph.SetClip(((mode != 1) && (BMType == 1)) ? new System.Drawing.RectangleF(0, 0, Chart.Width, Chart.Height) : r1);
                System.Drawing.Pen pLine1 = new System.Drawing.Pen(Properties.Grid.Color, (float)Properties.Grid.Width);
                // Lines sit at GridYref plus and minus whole steps of GridYperDiv, so GridYref
                // fixes the phase of the grid. GridYperDiv has to be positive for these loops to
                // stop, and both loops draw the GridYref line itself.
                for (double lp1 = GridYref; lp1 <= sc.Ymax; lp1 += Properties.GridYperDiv)
                {
                    cyposI = plotB_off - (((float)lp1 - sc.Ymin) * s);
                    cGraph.DrawLine(pLine1, plotBndx, cyposI, (plotBndx + wd), cyposI);
                }
                // Walks from the reference value down to Ymin.
                for (double lp2 = GridYref; lp2 >= sc.Ymin; lp2 -= Properties.GridYperDiv)
                {
                    cyposI = plotB_off - (((float)lp2 - sc.Ymin) * s);
                    cGraph.DrawLine(pLine1, plotBndx, cyposI, (plotBndx + wd), cyposI);
                }
                pLine1.Dispose();
                // Draw Primary Zero Line
                if ((gs.Ymin <= 0) && (gs.Ymax >= 0))
                {
                    // This line marks the value 0, with its own pen from Properties.Zero, and
                    // always spans plotW regardless of GridOnOff. plotB_off + Ymin * s equals
                    // plotB_off - (0 - Ymin) * s; with Ymin -2 and s = 50 it lands 100 pixels
                    // above the bottom.
                    pLine1 = new System.Drawing.Pen(Properties.Zero.Color, (float)Properties.Zero.Width);
                    cyposI = plotB_off + (gs.Ymin * s);
                    cGraph.DrawLine(pLine1, plotBndx, cyposI, (plotBndx + plotW), cyposI);
                    pLine1.Dispose();
                }
                // The clip is removed before the labels are drawn, because they sit in the margin
                // outside r1.
                cGraph.ResetClip();
                // Draw Track Numbers
                if (KeyOn > 0)
                {
                    // pickup number string length
                    string outst = "g";
                    // kx is the number of decimals that is enough to show the step: a step of 2
                    // gives 0, 0.5 gives 1, 0.05 gives 2, 0.005 gives 3, and so on down to 6. The
                    // last two tests override the earlier ones for steps of 0.1 and above.
                    int kx = 0;
                    float jx = Properties.GridYperDiv;
                    if (jx < 0.1) { kx = 2; }
                    if (jx < 0.01) { kx = 3; }
                    if (jx < 0.001) { kx = 4; }
                    if (jx < 0.0001) { kx = 5; }
                    if (jx < 0.00001) { kx = 6; }
                    if (jx >= 0.1) { kx = 1; }
                    if (jx >= 1) { kx = 0; }
                    // The default "g" format drops trailing zeros; when YLabelFormat is "f" in any
                    // case, a fixed format with kx decimals is used instead, so every label shows
                    // the same number of digits.
                    if (Properties.YLabelFormat.ToLower() == "f") { outst = "f" + kx.ToString(); }
                    sfmt.Alignment = System.Drawing.StringAlignment.Far;
                    px.X = r1.Left;
                    // The limits are widened by 1 percent of a step, so a label whose value drifts
                    // just past Ymax or Ymin through repeated float addition still gets drawn.
                    double llim = Properties.GridYperDiv * 0.01;
                    double outy;
                    for (double lp1 = GridYref; lp1 <= (sc.Ymax + llim); lp1 += Properties.GridYperDiv)
                    {
                        // Rounding to kx decimals removes the small error that builds up from
                        // adding the step again and again, so the label reads 0.3 and not
                        // 0.30000000000000004.
                        outy = Math.Round(lp1, kx);
                        cyposI = r1.Bottom - (((float)lp1 - sc.Ymin) * s);
                        // Labels are kept only within one pixel of the plot area, even though the
                        // loop may run a little past the limits.
                        if ((cyposI >= (r1.Top - 1.0f)) && (cyposI <= (r1.Bottom + 1.0f)))
                        {
                            px.Y = cyposI - (fnts.Height / 2) - Properties.ylblUpshift;
                            cGraph.DrawString(outy.ToString(outst), fnts, bTxt, px, sfmt);
                        }
                    }
                    for (double lp2 = GridYref; lp2 >= (sc.Ymin - llim); lp2 -= Properties.GridYperDiv)
                    {
                        outy = Math.Round(lp2, kx);
                        cyposI = r1.Bottom - (((float)lp2 - sc.Ymin) * s);
                        if ((cyposI >= (r1.Top - 1.0f)) && (cyposI <= (r1.Bottom + 1.0f)))
                        {
                            px.Y = cyposI - (fnts.Height / 2) - Properties.ylblUpshift;
                            cGraph.DrawString(outy.ToString(outst), fnts, bTxt, px, sfmt);
                        }
                    }
                    // KeyOn 2 also labels the exact Ymin at the bottom edge and Ymax at the top
                    // edge, even when they are not whole steps.
                    if (KeyOn == 2)
                    {
                        px.Y = r1.Bottom - (fnts.Height / 2) - Properties.ylblUpshift;
                        outy = (double)Math.Round(sc.Ymin, kx);
                        cGraph.DrawString(outy.ToString(outst), fnts, bTxt, px, sfmt);
                        px.Y = r1.Top - (fnts.Height / 2) - Properties.ylblUpshift;
                        outy = (double)Math.Round(sc.Ymax, kx);
                        cGraph.DrawString(outy.ToString(outst), fnts, bTxt, px, sfmt);
                    }
                    // The legend is placed VlblOffset to the left of the plot and centred
                    // vertically, as in the log branch.
                    sfmt.Alignment = System.Drawing.StringAlignment.Center;
                    px.X = r1.Left - Properties.VlblOffset;
                    px.Y = (r1.Top + r1.Bottom - ((float)fnts.Height)) / 2.0f;
                    cGraph.DrawString(Properties.YKey, fnts, bTxt, px, sfmt);
                }
            }
            if (mode == 1)
            {
                // PlotRectangleF is called with r1 on the caller's Graphics only in direct mode;
                // the bitmap path skips it.
                PlotRectangleF(g, r1);
            }
            sfmt.Dispose();
            bTxt.Dispose();
            pLine.Dispose();
            // Disposes the Graphics only when it was created here from Chart; the bitmap itself
            // stays cached.
            if (mode != 1) { cGraph.Dispose(); }
            return 0L;
        }


        /// <summary>
        /// Auto scale for Xaxis sweep range
        /// </summary>
        /// <param name="INmax">XMax</param>
        /// <param name="INmin">XMin</param>
        /// <param name="OUTmax">Scaled XMax </param>
        /// <param name="OUTmin">Scaled XMin</param>
        /// <returns>Properties.GridXperDiv</returns>
        private float iAutoScaleGridX(float INmax, float INmin, out float OUTmax, out float OUTmin)
        {
            // Picks a round X step and inner limits. The span is reduced to a mantissa of 1 to 10,
            // and the step is 1, 2, 5 or 10 times a tenth of its decade. For inputs 73 and 12 the
            // span is 61, the mantissa is 6.1, and the step becomes 10. OUTmax is then 70 and
            // OUTmin 20. Both values are also stored in Properties.
            float       hi, lo;
            double      b, mgn1s;
            int         ln;
            // Swaps the arguments if needed, so reversed arguments give the same result.
            if (INmax < INmin)
            {
                hi = INmin;
                lo = INmax;
            }
            else
            {
                hi = INmax;
                lo = INmin;
            }
            b = (double)(hi - lo);
            // Spans below ScaleLimit, including a zero span, are raised to it, so Log10 never sees
            // zero.
            if (b < ScaleLimit)
            {
                b = (float)ScaleLimit;     // limit for auto scaling
            }
            ln = (int)Math.Floor(Math.Log10(b));	// logvalue of data
            mgn1s = (double)b / Math.Pow(10.0, ln);
            // Lowering the exponent by one gives about 5 to 10 steps across the span: a span of 61
            // gets a step of 10, not 100.
            ln--;
            if (mgn1s <= 1)
            {
                b = 1.0 * Math.Pow(10.0, ln);
            }
            if ((mgn1s > 1) && (mgn1s <= 2))
            {
                b = 2.0 * Math.Pow(10.0, ln);
            }
            if ((mgn1s > 2) && (mgn1s <= 5))
            {
                b = 5.0 * Math.Pow(10.0, ln);
            }
            if ((mgn1s > 5) && (mgn1s < 10))
            {
                b = 10 * Math.Pow(10.0, ln);
            }
            // The limits are rounded inward to whole steps, so they stay within the data: floor
            // for the top and ceiling for the bottom.
            OUTmax = (float)(b * Math.Floor(hi / b));
            OUTmin = (float)(b * Math.Ceiling(lo / b));
            // Side effects: later grid drawing reads the step and the first line position from
            // Properties.
            Properties.GridXperDiv = (float)b;
            Properties.GridXStart = OUTmin;
            return Properties.GridXperDiv;
        }
        /// <summary>
        /// Convenience overload that sets the Properties values and returns the step, dropping the
        /// rounded limits.
        /// </summary>
        public float AutoScaleGridX(float INmax, float INmin)
        {
            float   x1, x2;
            return (iAutoScaleGridX(INmax, INmin, out x1, out x2));
        }
        /// <summary>
        /// Public pass-through that also returns the rounded limits.
        /// </summary>
        public float AutoScaleGridX(float INmax, float INmin, out float OUTmax, out float OUTmin)
        {
            return (iAutoScaleGridX(INmax, INmin, out OUTmax, out OUTmin));
        }
        /// <summary>
        /// Auto scaling for Yaxis data range
        /// </summary>
        /// <param name="INmax">XMax</param>
        /// <param name="INmin">XMin</param>
        /// <param name="OUTmax">Scaled XMax </param>
        /// <param name="OUTmin">Scaled XMin</param>
        /// <returns>Properties.GridYper Div</returns>
        private float iAutoScaleGridY(float INmax, float INmin, out float OUTmax, out float OUTmin)
        {
            // Picks Y limits that keep zero on a grid line. c is the larger magnitude of the two
            // inputs, rounded up to 1.2, 3, 6 or 12 times its decade. The step is c / 6, so the
            // dominant side spans 6 steps. The other side gets 2 steps, or 6 when its data would
            // not fit. GridYDiv and GridPDiv are set along the way.
            float   a, b;
            double  c;
            int     ln;
            double  mgn1;
            // Orders the inputs, so that a holds the larger value and b the smaller.
            if (INmax < INmin)
            {
                a = INmin;
                b = INmax;
            }
            else
            {
                a = INmax;
                b = INmin;
            }
            // The scale is driven by whichever extreme is farther from zero.
            if (Math.Abs(a) >= Math.Abs(b))
            {
                c = Math.Abs((double)a);
            }
            else
            {
                c = Math.Abs((double)b);
            }
            if (c < ScaleLimit)
            {
                c = ScaleLimit;     // limit for auto scaling
            }
            ln = (int)Math.Floor(Math.Log10(c));	// logvalue of data
            mgn1 = c / Math.Pow(10.0, ln);
            // The mantissa ranges from 1 to 10 and is rounded up into one of the four buckets; for
            // example 45 has mantissa 4.5 and becomes 60, so the step is 10.
            if (mgn1 <= 1.2)
            {
                c = 1.2 * Math.Pow(10.0, ln);
            }
            if ((mgn1 > 1.2) && (mgn1 <= 3.0))
            {
                c = 3.0 * Math.Pow(10.0, ln);
            }
            if ((mgn1 > 3.0) && (mgn1 <= 6.0))
            {
                c = 6.0 * Math.Pow(10.0, ln);
            }
            if ((mgn1 > 6.0) && (mgn1 < 12))
            {
                c = 12 * Math.Pow(10.0, ln);
            }
            // In every case GridYDiv is the total span in steps and GridPDiv the steps from zero
            // up to OUTmax. For example, a positive-dominant range gives c above zero (6 steps)
            // and c/3 below it (2 steps), 8 in total.
            if (Math.Abs(a) >= Math.Abs(b))
            {
                OUTmax = (float)c;
                OUTmin = (float)((c / 6.0) * (2.0 * -1.0));
                Properties.GridYDiv = 8;
                Properties.GridPDiv = 6;
            }
            else
            {
                OUTmin = (float)(c * -1.0);
                OUTmax = (float)((c / 6.0) * 2.0);
                Properties.GridYDiv = 8;
                Properties.GridPDiv = 2;
            }
            // When the short side cannot hold the data, the range becomes symmetric with 12 steps.
            // For inputs 45 and -30, c is 60, OUTmin would be -20, and -30 < -20, so OUTmin
            // becomes -60.
            if (a > OUTmax)
            {
                OUTmax = OUTmin * (-1.0f);
                Properties.GridYDiv = 12;
                Properties.GridPDiv = 6;
            }
            if (b < OUTmin)
            {
                OUTmin = OUTmax * (-1.0f);
                Properties.GridYDiv = 12;
                Properties.GridPDiv = 6;
            }
            // The step is always a sixth of the rounded magnitude, whichever layout was chosen.
            Properties.GridYperDiv = (float)(c / 6.0);
            return Properties.GridYperDiv;
        }
        /// <summary>
        /// Overload that only applies the Properties settings and returns the step.
        /// </summary>
        public float AutoScaleGridY(float INmax, float INmin)
        {
            float x3, x4;
            return (iAutoScaleGridY(INmax, INmin, out x3, out x4));
        }
        /// <summary>
        /// Public pass-through that also returns the chosen limits.
        /// </summary>
        public float AutoScaleGridY(float INmax, float INmin, out float OUTmax, out float OUTmin)
        {
            return (iAutoScaleGridY(INmax, INmin, out OUTmax, out OUTmin));
        }
        /// <summary>
        /// Rounds the magnitude of InNum; the sign is dropped, and values below ScaleLimit are
        /// first raised to it.
        /// </summary>
        public double AutoScaleNumber(double InNum, int mode)
        {
            int ln;
            double mgn1;
            double b = Math.Abs(InNum);
            if (b < ScaleLimit)
            {
                b = ScaleLimit;     // limit for auto scaling
            }
            ln = (int)Math.Floor(Math.Log10(b));	// logvalue of data
            mgn1 = b / Math.Pow(10.0, ln);
            // Assuming ScaleRoundFactor is 1, an input of 347 (mantissa 3.47, exponent 2) gives
            // 340 in mode 0 (round down), 350 in mode 1 (round up), 100 in mode 2 and 1000 in mode
            // 3. Any other mode returns the magnitude unchanged, and in modes 0 and 1 an integer
            // mantissa such as 3.0 is kept as it is.
            switch (mode)
            {
                case 0:
                    if (mgn1 != (int)mgn1)
                    {
                        mgn1 = (int)Math.Floor(mgn1 * Math.Pow(10.0, ScaleRoundFactor));
                        ln -= ScaleRoundFactor;
                    }
                    break;
                case 1:
                    if (mgn1 != (int)mgn1)
                    {
                        mgn1 = (int)Math.Ceiling(mgn1 * Math.Pow(10.0, ScaleRoundFactor));
                        ln -= ScaleRoundFactor;
                    }
                    break;
                case 2:
                    // units of 1
                    mgn1 = 1;
                    break;
                case 3:
                    // units of 10
                    mgn1 = 10;
                    break;
            }
            return (mgn1 * Math.Pow(10.0, ln));
        }
        /// <summary>
        /// Data type conversion to float format from other types
        /// </summary>
        /// <param name="InData">Incoming array continer</param>
        /// <param name="Bndx">Data base index defining data stream start location</param>
        /// <param name="block">Block number in dim1 or count to hold data position in dim1</param>
        /// <param name="dim2">Block number of dim2 or count to hold data position in dim2</param>
        /// <param name="OutData">Output data to be returned to user</param>
        private void ArrToFloat(Array InData, int Bndx, int block, int dim2, float[] OutData)
        {
            // Copies OutData.Length values into OutData. The index runs along the first dimension
            // of InData from the absolute index Bndx, while block and dim2 hold fixed indices in
            // the second and third dimensions where those exist.
            int ptx;
            string cnvType;
            // Get data upper bound
            int lim1 = OutData.GetUpperBound(0) + 1;

            // Dispatch uses the exact runtime type name because GetValue returns a boxed object,
            // and unboxing needs the exact element type. Other element types, and ranks above 3,
            // leave OutData as it was.
            cnvType = InData.GetType().FullName;
            // 1 dimensional array
            if (InData.Rank == 1)
            {
                // Bndx plus OutData.Length minus one has to be a valid index in dimension 0, or
                // GetValue throws.
                if (cnvType == "System.Single[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(float)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Int32[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(int)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Byte[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(byte)InData.GetValue(ptx + Bndx); } }
                // DateTime becomes an OLE Automation date, counted in days; as a float, values
                // near 45000 days are spaced 1/256 day apart, about 5.6 minutes.
                if (cnvType == "System.DateTime[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)((DateTime)InData.GetValue(ptx + Bndx)).ToOADate(); } }
                if (cnvType == "System.Double[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(double)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Int16[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(short)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Int64[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(long)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.UInt16[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt16)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.UInt32[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt32)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.UInt64[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt64)InData.GetValue(ptx + Bndx); } }
                return;
            }
            // 2 dimensional array
            if (InData.Rank == 2)
            {
                // In a 2-D array, block picks the column, and only the first index moves.
                if (cnvType == "System.Single[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(float)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Int32[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(int)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Byte[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(byte)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.DateTime[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)((DateTime)InData.GetValue(ptx + Bndx, block)).ToOADate(); } }
                if (cnvType == "System.Double[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(double)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Int16[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(short)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Int64[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(long)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.UInt16[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt16)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.UInt32[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt32)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.UInt64[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt64)InData.GetValue(ptx + Bndx, block); } }
                return;
            }
            // 3 dimensional array
            if (InData.Rank == 3)
            {
                // In a 3-D array, both block and dim2 stay fixed, and only the first index moves.
                if (cnvType == "System.Single[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(float)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Int32[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(int)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Byte[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(byte)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.DateTime[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)((DateTime)InData.GetValue(ptx + Bndx, block, dim2)).ToOADate(); } }
                if (cnvType == "System.Double[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(double)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Int16[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(short)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Int64[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(long)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.UInt16[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt16)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.UInt32[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt32)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.UInt64[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)(UInt64)InData.GetValue(ptx + Bndx, block, dim2); } }
                return;
            }
        }
        /// <summary>
        /// Convert data type to double from other types
        /// </summary>
        /// <param name="InData">Incoming array container</param>
        /// <param name="Bndx">Data base index defining start location</param>
        /// <param name="block">block number of dim1 or location of data in dim1 </param>
        /// <param name="dim2">block number of dim2 or location of data in dim2</param>
        /// <param name="OutData">Outgoing data container</param>
        private void ArrToDouble(Array InData, int Bndx, int block, int dim2, double[] OutData)
        {
            // Works like ArrToFloat but fills a double array, so DateTime keeps full OLE date
            // precision; only Int64 and UInt64 values beyond 2^53 lose digits.
            int ptx;
            string cnvType;
            // Get data upper bound
            int lim1 = OutData.GetUpperBound(0) + 1;

            cnvType = InData.GetType().FullName;
            // 1 dimensional array
            if (InData.Rank == 1)
            {
                if (cnvType == "System.Single[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Int32[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (int)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Byte[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (byte)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.DateTime[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (double)((DateTime)InData.GetValue(ptx + Bndx)).ToOADate(); } }
                if (cnvType == "System.Double[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (double)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Int16[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (short)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.Int64[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (long)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.UInt16[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt16)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.UInt32[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt32)InData.GetValue(ptx + Bndx); } }
                if (cnvType == "System.UInt64[]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt64)InData.GetValue(ptx + Bndx); } }
                return;
            }
            // 2 dimensional array
            if (InData.Rank == 2)
            {
                if (cnvType == "System.Single[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Int32[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (int)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Byte[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (byte)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.DateTime[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (double)((DateTime)InData.GetValue(ptx + Bndx, block)).ToOADate(); } }
                if (cnvType == "System.Double[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (double)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Int16[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (short)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.Int64[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (long)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.UInt16[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt16)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.UInt32[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt32)InData.GetValue(ptx + Bndx, block); } }
                if (cnvType == "System.UInt64[,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt64)InData.GetValue(ptx + Bndx, block); } }
                return;
            }
            // 3 dimensional array
            if (InData.Rank == 3)
            {
                if (cnvType == "System.Single[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (float)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Int32[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (int)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Byte[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (byte)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.DateTime[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (double)((DateTime)InData.GetValue(ptx + Bndx, block, dim2)).ToOADate(); } }
                if (cnvType == "System.Double[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (double)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Int16[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (short)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.Int64[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (long)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.UInt16[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt16)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.UInt32[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt32)InData.GetValue(ptx + Bndx, block, dim2); } }
                if (cnvType == "System.UInt64[,,]") { for (ptx = 0; ptx < lim1; ptx++) { OutData[ptx] = (UInt64)InData.GetValue(ptx + Bndx, block, dim2); } }
                return;
            }
        }
        /// <summary>
        /// Determine the maximum and minimum values of array block
        /// </summary>
        /// <param name="arr">Data container</param>
        /// <param name="arrMax">Returned data maximum</param>
        /// <param name="arrMin">Returned data minimum</param>
        /// <param name="Bndx">data start location in block</param>
        /// <param name="Endx">Data end location in block</param>
        public long MaxMin(Array arr, out float arrMax, out float arrMin, int Bndx, int Endx)
        {
            // Finds the extremes of a slice along the first dimension by copying it into a float
            // array and sorting it, then taking the two ends. The return value is always 0.
            int ln, l1, l2;
            // limit checks
            ln = arr.GetUpperBound(0);
            l1 = arr.GetLowerBound(0);
            // The shared fields arrDim1 and arrDim2 are reset to the lower bound whenever they
            // fall outside the array; the change persists, so later calls also use the corrected
            // index.
            if (arr.Rank > 1)
            {
                l2 = arr.GetUpperBound(1);
                int l3 = arr.GetLowerBound(1);
                if ((arrDim1 < l3) || (arrDim1 > l2))
                {
                    arrDim1 = l3;
                }
            }
            if (arr.Rank > 2)
            {
                int l4 = arr.GetUpperBound(2);
                int l5 = arr.GetLowerBound(2);
                if ((arrDim2 < l5) || (arrDim2 > l4))
                {
                    arrDim2 = l5;
                }
            }
            int swapch;
            // Reversed indices are swapped and then clamped to dimension 0. With bounds 0 to 99
            // and a request of 120 to 50, the slice becomes 50 to 99, which holds 50 values.
            if (Bndx > Endx)
            {
                swapch = Bndx;
                Bndx = Endx;
                Endx = swapch;
            }
            if (Bndx < l1)
            {
                Bndx = l1;
            }
            if (Endx > ln)
            {
                Endx = ln;
            }
            int lim1 = Endx - Bndx + 1;

            // waveform range limited
            if (Endx < Bndx)
            {
                // Reached when the requested range lies wholly outside the array; both results are
                // reported as 0.
                arrMax = 0;
                arrMin = 0;
                return 0;
            }
            // move data to a type float
            float[] xk = new float[lim1];
            // The row and column come from the fields arrDim1 and arrDim2, not from the
            // parameters. For an element type ArrToFloat does not handle, xk stays all zeros, so
            // both results are 0.
            ArrToFloat(arr, Bndx, arrDim1, arrDim2, xk);
            // The sort works on a copy, so the caller's array is never reordered.
            Array.Sort(xk);
            arrMax = xk[lim1 - 1];
            arrMin = xk[0];
            return 0;
        }
        /// <summary>
        /// Scans the whole first dimension, using the array's own bounds.
        /// </summary>
        public long MaxMin(Array arr, out float arrMax, out float arrMin)
        {
            int ln, l1;
            ln = arr.GetUpperBound(0);
            l1 = arr.GetLowerBound(0);
            return (MaxMin(arr, out arrMax, out arrMin, l1, ln));
        }
        /// <summary>
        /// Returns false when either axis range has zero span, which would cause a divide by zero
        /// in the pixel scaling. Otherwise it swaps reversed limits in sc in place, so Max is at
        /// least Min.
        /// </summary>
        private bool iScaleCheck()
        {
            // Ranges
            if (sc.Xmax == sc.Xmin)
            {
                return false;
            }
            if (sc.Ymax == sc.Ymin)
            {
                return false;
            }
            float swp;
            if (sc.Xmax < sc.Xmin)
            {
                swp = sc.Xmax;
                sc.Xmax = sc.Xmin;
                sc.Xmin = swp;
            }
            if (sc.Ymax < sc.Ymin)
            {
                swp = sc.Ymax;
                sc.Ymax = sc.Ymin;
                sc.Ymin = swp;
            }
            return (true);
        }
        /// <summary>
        /// On each log axis, replaces the limits in sc with log10 of their absolute values. Values
        /// below 1e-13 are raised to it first, so a limit of 0 becomes -13 and Log10 never returns
        /// negative infinity.
        /// </summary>
        private void iToLogScale()
        {
            // scale limits are converted to log 10 scaling
            if (LogXOn == 1)
            {
                sc.Xmin = Math.Abs(sc.Xmin);
                if (sc.Xmin < 0.0000000000001)
                {
                    sc.Xmin = 0.0000000000001f;
                }
                sc.Xmin = (float)Math.Log10(sc.Xmin);
                sc.Xmax = Math.Abs(sc.Xmax);
                if (sc.Xmax < 0.0000000000001)
                {
                    sc.Xmax = 0.0000000000001f;
                }
                sc.Xmax = (float)Math.Log10(sc.Xmax);
            }
            if (LogYOn == 1)
            {
                sc.Ymin = Math.Abs(sc.Ymin);
                if (sc.Ymin < 0.0000000000001)
                {
                    sc.Ymin = 0.0000000000001f;
                }
                sc.Ymin = (float)Math.Log10(sc.Ymin);
                sc.Ymax = Math.Abs(sc.Ymax);
                if (sc.Ymax < 0.0000000000001)
                {
                    sc.Ymax = 0.0000000000001f;
                }
                sc.Ymax = (float)Math.Log10(sc.Ymax);
            }
        }
        /// <summary>
        /// Takes the trace's start and end indices, swaps them if reversed and clamps them to
        /// LBound and UBound, then returns how many points they span. With indices 5 and 2 and
        /// bounds 0 to 3, the result is 2 to 3, a count of 2. When the range lies entirely outside
        /// the bounds, the count is zero or negative.
        /// </summary>
        private int iDataLength(int UBound, int LBound, out int Bndx, out int Endx)
        {
            Bndx = trace.Bndx;
            Endx = trace.Endx;
            int l2;
            if (Bndx > Endx)
            {
                l2 = Bndx;
                Bndx = Endx;
                Endx = l2;
            }
            // Data indicies checked against data limits
            if (Bndx < LBound)
            {
                Bndx = LBound;
            }
            if (Endx > UBound)
            {
                Endx = UBound;
            }
            int lim1 = Endx - Bndx + 1;
            return (lim1);
        }
        /// <summary>
        /// Translate position on Chart as CoordX,CoordY
        /// </summary>
        /// <param name="rect">Rectangle of entire streaming drawing area</param>
        /// <param name="X">Xposition as returned coord</param>
        /// <param name="Y">Yposition as returned coord</param>
        /// <param name="gs">Limits of graphing area as returned coord</param>
        /// <param name="xc">Mouseclick or canceller Xcoord</param>
        /// <param name="yc">Mouseclick or canceller Y coord</param>
        public long CoordToXY(System.Drawing.RectangleF rect, ref float X, ref float Y, GraphScale gs, int xc, int yc)
        {
            // -999 is returned as a long when the click falls outside the plot; X and Y are then
            // left unchanged.
            int invalid = -999;
            // do scale checks
            sc = gs;
            // Runs the same check, then the log conversion, as the grid drawing, so that pixels
            // map back through the same scale.
            if (iScaleCheck() == false)
            {
                return 3L;
            }
            iToLogScale();
            // Calculate axis from current sizing
            // indentations defined by Margins
            System.Drawing.RectangleF r1 = new System.Drawing.RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            // boundary gate for mouse click
            if ((xc < (int)r1.Left) || (xc > (int)r1.Right))
            {
                return invalid;
            }
            if ((yc < (int)r1.Top) || (yc > (int)r1.Bottom))
            {
                return invalid;
            }
            // Inverts the forward mapping. With a left edge of 50, a width of 400 and X from 0 to
            // 100, ax is 4, so a click at 250 gives (250 - 50) / 4 + 0 = 50.
            float ax = r1.Width / (sc.Xmax - sc.Xmin);
            float ay = r1.Height / (sc.Ymax - sc.Ymin);
            X = (float)(xc - r1.Left) / ax + sc.Xmin;
            // On a log axis the linear result is an exponent, so it is raised back to a value with
            // 10^X.
            if (LogXOn == 1)
            {
                // X value is in exponent value 10e-x
                X = (float)Math.Pow(10.0, X);
            }
            // Pixel Y grows downward, so the offset from the bottom edge is negated to get a value
            // that rises upward.
            Y = -(float)(yc - r1.Bottom) / ay + sc.Ymin;
            if (LogYOn == 1)
            {
                Y = (float)Math.Pow(10.0, Y);
            }
            return (0L);
        }

        /// <summary>
        /// Draw Cursor
        /// </summary>
        /// <param name="mode">1 draw to graphics<br>0 draw to Chart as background</param>
        /// <param name="g">Streaming area</param>
        /// <param name="rect">Entire streaming area</param>
        /// <param name="xx">X position in coord</param>
        /// <param name="yy">Y position in coord</param>
        private long iDrawCursor(int mode, System.Drawing.Graphics g, System.Drawing.RectangleF rect, float xx, float yy)
        {
            // Draws a cross-hair at the pixel position xx, yy, clipped to the plot area. A length
            // of 0 or below makes that hair span the whole plot; a positive length centres a hair
            // of that size on the point.
            System.Drawing.RectangleF r1 = new System.Drawing.RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top,
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            // limits of VHair lines
            float VTop, VBottom, HRight, HLeft;
            if (cursor.HLength <= 0)
            {
                HLeft = r1.Left;
                HRight = r1.Right;
            }
            else
            {
                HLeft = xx - (cursor.HLength / 2);
                HRight = xx + (cursor.HLength / 2);
            }
            if (cursor.VLength <= 0)
            {
                VBottom = r1.Bottom;
                VTop = r1.Top;
            }
            else
            {
                VBottom = yy + (cursor.VLength / 2);
                VTop = yy - (cursor.VLength / 2);
            }
            System.Drawing.Pen pln = new System.Drawing.Pen(cursor.Color, cursor.Width);
            pln.DashStyle = cursor.LineStyle;
            // clipping gate
            g.SetClip(r1);
            // defined cursor shape
            if ((cursor.Type > 2) || (cursor.Type < 0))
            {
                // An out-of-range Type is written back into cursor as 0, so the cursor stays a
                // full cross on later calls too.
                cursor.Type = 0;
            }
            // Type 0 draws both hairs, 2 only the vertical one, and 1 only the horizontal one.
            if ((cursor.Type == 2) || (cursor.Type == 0))
            {
                g.DrawLine(pln, xx, VBottom, xx, VTop);
            }
            if ((cursor.Type == 1) || (cursor.Type == 0))
            {
                g.DrawLine(pln, HLeft, yy, HRight, yy);
            }
            pln.Dispose();
            g.ResetClip();
            return 0L;
        }
        /// <summary>
        /// Method to cleanup marker image
        /// </summary>
        public void ClearMarker()
        {
            // Disposes the marker bitmap and sets it to null, so it can be built again.
            if (MChart != null)
            {
                MChart.Dispose();
                MChart = null;
            }
        }
        /// <summary>
        /// Method to cleanup preview  image buffer
        /// </summary>
        private void iClearChart()
        {
            // Setting Chart to null makes the next background draw in iPlotGridY build a new
            // bitmap at the current size.
            if (Chart != null)
            {
                Chart.Dispose();
                Chart = null;
            }
        }
    }
}
