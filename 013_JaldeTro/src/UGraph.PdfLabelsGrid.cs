/*
 * Adds the text, lines and frame of a chart to a DynamicPDF AreaGroup: labels around or inside pie
 * slices, vertical and horizontal gridlines or ticks with value labels, axis titles and a plot
 * rectangle. Each drawing method first insets the given rectangle by Margin to get the plot area,
 * then takes sizes, fonts and colours from pdfProperties, Properties and pieProperties. The two
 * grid methods assign the passed GraphScale to the class field sc before calling iScaleCheck and
 * iToLogScale, and read sc for all later mapping. LogXOn and LogYOn choose between decade-based
 * placement and fixed-step placement. Results are returned as Int64 codes, where 0 means elements
 * were added.
 */
using System;
using System.Drawing;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;

namespace JaldeTro
{
    public partial class UGraph
    {
        //misc
        //-----------------------------------------------------------------
        private Int64 iPlotPieLabel(AreaGroup areagroup, RectangleF rect, String[] label, Single[] percent, Int32 Bndx, Int32 Endx)
        {
            // Places one label per pie slice from Bndx to Endx. It returns 0 after adding them, -3
            // when the clamped range is empty and 1 when the label array is too short.
            Int32 LBnd, UBnd, i;
            Double startangle, midangle, anglestep, r0, tangle;

            Label LBL;

            // The plot area is rect inset by Margin on every side, and the grid methods below
            // start the same way.
            RectangleF rec = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            // A tilted pie with depth above 1 gives up pieDepth points of height. Labels in the
            // lower half are later pushed down by the same amount.
            if (pieProperties.pieDepth > 1)
            {
                rec.Height -= pieProperties.pieDepth;
            }
                
            // simpleRec becomes the largest square in rec's top-left corner. For example, a 300 by
            // 200 rec gives a 200 by 200 square. It sets the flat pie's centre and the cap on
            // inside-label offsets.
            RectangleF simpleRec=rec;
            
            simpleRec.X=rec.Left;
            simpleRec.Y=rec.Top;

            simpleRec.Width = Math.Min(rec.Width,rec.Height);
            simpleRec.Height=simpleRec.Width;

            LBnd=0;
            // The range is swapped when reversed, then clamped to percent's bounds. With 5
            // percents, Bndx 7 and Endx 2 become 2..4. With Bndx 8 and Endx 9, Endx clamps to 4,
            // which is below 8, so the method returns -3.
            UBnd = percent.GetUpperBound(0);

            if (Bndx > Endx) { i = Bndx; Bndx = Endx; Endx = i; }

            if (Bndx < LBnd) { Bndx = LBnd; }

            if (Endx > UBnd) { Endx = UBnd; }

            if(Endx < Bndx) { return (-3); }

            // The label array is checked only after clamping, so it needs entries up to Endx only.
            // If it is shorter, nothing is added and 1 is returned.
            if (label.GetUpperBound(0) < Endx)
            {
                return (1);
            }

            startangle = pieProperties.StartAngle;

            // For a tilted pie, cos(tangle) equals the short side over the long side, and r0 is half
            // the long side. Example: 200 wide by 100 high gives cos(tangle) = 0.5 and r0 = 100, so
            // vertical offsets are halved and the circle is drawn as an ellipse.
            if (rec.Height <= rec.Width)
            {
                tangle = Math.Acos(rec.Height / rec.Width);
                r0 = rec.Width / 2;
            }
            else
            {
                tangle = Math.Acos(rec.Width / rec.Height);
                r0 = rec.Height / 2;
            }

            // A flat pie ignores the tilt: tangle = 0 makes cos(tangle) = 1, and the radius comes from
            // the square.
            if (pieProperties.pieType==0)
            {
                tangle = 0;
                r0 = simpleRec.Height / 2;
            }

            // Outside labels move the anchor labelOffset beyond the rim. Inside labels pull it the
            // same distance toward the centre.
            if (pieProperties.labelInPie == 0) {
                r0 += pieProperties.labelOffset; 
            } else
            {
                // The cap is a sixth of the square's side and is written back into pieProperties,
                // so it persists for later calls.
                if (pieProperties.labelOffset > simpleRec.Width / 6) { pieProperties.labelOffset = simpleRec.Width / 6; }
                r0 -= pieProperties.labelOffset;
            }

            
            double r0x, r0y ;
        
            // Xxy's starting value is always overwritten before it is read.
            PointF Xxy=new PointF(100,100);
            for (i = Bndx; i <= Endx; i++)
            {
                // The box is sized to the exact text width and to ascender plus descender height,
                // so the corner placement below puts the text flush against the anchor point.
                LBL = new Label(label[i], 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                LBL.Width = LBL.Font.GetTextWidth(label[i], pdfProperties.TextFontSize);
                LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);

                // A percent value is one hundredth of the circle at 3.6 degrees each. For example,
                // 25 gives a 90 degree slice whose middle lies 45 degrees past startangle.
                anglestep = 3.6 * percent[i];
                midangle = startangle + anglestep / 2;

                // The slice's middle direction is squashed along the short axis by cos(tangle).
                // midangle is then recomputed from the squashed point, so the depth test below
                // uses the angle as it appears on the page.
                if (rec.Height <= rec.Width)
                {
                    r0x = r0 * Math.Cos(midangle * Math.PI / 180);
                    r0y = r0 * Math.Sin(midangle * Math.PI / 180) * Math.Cos(tangle);
                    midangle = Math.Atan2(r0y, r0x) * 180 / Math.PI;
                }
                else
                {
                    r0x = r0 * Math.Cos(midangle * Math.PI / 180) * Math.Cos(tangle);
                    r0y = r0 * Math.Sin(midangle * Math.PI / 180);
                    midangle = Math.Atan2(r0y, r0x) * 180 / Math.PI;
                }

                // The anchor is the pie centre plus the squashed offset. A flat pie is centred in
                // the square, a tilted one in the full rec. rect.Left + Margin.Left equals
                // rec.Left.
                if (pieProperties.pieType == 0)
                {
                    Xxy.X = rect.Left + Margin.Left + (simpleRec.Width / 2 + (Single)r0x);
                    Xxy.Y = rect.Top + Margin.Top + (simpleRec.Height / 2 + (Single)r0y);
                }
                else
                {
                    Xxy.X = rect.Left + Margin.Left + (rec.Width / 2 + (Single)r0x);
                    Xxy.Y = rect.Top + Margin.Top + (rec.Height / 2 + (Single)r0y);
                }

                // For outside labels, the box corner nearest the pie sits on the anchor, so the
                // text runs away from the pie. The signs of r0x and r0y pick the quadrant, and
                // zero counts as non-negative, so exactly one of the four branches runs.
                if (pieProperties.labelInPie == 0)
                {
                    
                    // midangle between 0 and 180 means r0y is positive, so the anchor is at larger
                    // page Y, in the lower half whose height was reduced by pieDepth. Shifting it
                    // down by pieDepth keeps the label below that band.
                    if (pieProperties.pieDepth > 1 && (midangle > 0 && midangle < 180)) { Xxy.Y += (Single)pieProperties.pieDepth; }

                    if ((r0y >= 0) & (r0x >= 0)) {LBL.Align=TextAlign.Left; LBL.X = Xxy.X; LBL.Y = Xxy.Y;}
                    
                    if ((r0y >= 0) & (r0x < 0)) {LBL.Align=TextAlign.Right; LBL.X = Xxy.X-LBL.Width; LBL.Y = Xxy.Y;}
                    
                    if ((r0y < 0) & (r0x < 0)) {LBL.Align=TextAlign.Right; LBL.X = Xxy.X-LBL.Width; LBL.Y = Xxy.Y-LBL.Height;}
                    
                    if ((r0y < 0) & (r0x >= 0)) { LBL.Align = TextAlign.Left; LBL.X = Xxy.X; LBL.Y = Xxy.Y-LBL.Height;}
                }
                else
                {
                    // Inside labels use the opposite corner, so the box extends toward the centre.
                    // For example, a lower-right anchor gets the label's bottom-right corner.
                    if ((r0y >= 0) & (r0x >= 0)) { LBL.Align = TextAlign.Right; LBL.X = Xxy.X-LBL.Width; LBL.Y = Xxy.Y-LBL.Height; }
                    if ((r0y >= 0) & (r0x < 0)) { LBL.Align = TextAlign.Left; LBL.X = Xxy.X; LBL.Y = Xxy.Y - LBL.Height; }
                    if ((r0y < 0) & (r0x < 0)) { LBL.Align = TextAlign.Left; LBL.X = Xxy.X; LBL.Y = Xxy.Y; }
                    if ((r0y < 0) & (r0x >= 0)) { LBL.Align = TextAlign.Right; LBL.X = Xxy.X - LBL.Width; LBL.Y = Xxy.Y; }
                }

                LBL.Text=label[i];
                
                areagroup.Add(LBL);
                

                // Each slice starts where the previous one ended. Slices before Bndx are not
                // counted, so a sub-range begins at StartAngle.
                startangle = startangle + anglestep;
            }
            return (0);
        }
        //-----------------------------------------------------------------
        private Int64 iPlotGridX(AreaGroup areagroup, RectangleF rect,GraphScale gs, Int32 KeyOn)
        {
            // Draws vertical lines up from the bottom edge, with value labels below the plot and
            // an X title. KeyOn 0 adds no text, any positive value adds labels and the title, and
            // 2 also labels both scale limits. It returns 3 when iScaleCheck rejects the scale,
            // otherwise 0.
            Single xlp, xrp, xcord;
            Int64 qd, ybottom;
            RectangleF rec = new RectangleF();
            
            rec.X = rect.Left + Margin.Left;
            rec.Y = rect.Top + Margin.Top;

            rec.Width = rect.Width - Margin.Left - Margin.Right;
            rec.Height = rect.Height - Margin.Top - Margin.Bottom;

            xlp = rec.Left;
            ybottom = (Int64)rec.Bottom;
            // qd is the line length measured up from the bottom: the full plot height for a grid,
            // or GridTickL for ticks only.
            if (Properties.GridOnOff == 1)
            {
                qd = (Int64)rec.Height;
            }
            else
            {
                qd = Properties.GridTickL;
            }

            // sc is a class field and is assigned before the parameterless iScaleCheck and
            // iToLogScale run. Everything below maps through sc rather than gs.
            sc = gs;
            if (iScaleCheck() == false) { return (3); }
            iToLogScale();


            // sclmap is points per scale unit. For example, a width of 400 with Xmin 0 and Xmax 10
            // gives 40, so the value 2.5 maps to rec.Left + 100.
            Single sclmap = rec.Width / (sc.Xmax - sc.Xmin);


            Single wd = pdfProperties.GridLineWidth;
            ceTe.DynamicPDF.Color cr = pdfProperties.GridColor;

            Label LBL;
            String str;
            str = "label";

            
            //if it is log we will do it differently
            if (LogXOn == 1)
            {
                // This branch treats sc.Xmin and sc.Xmax as base-10 exponents. Each decade DP puts
                // lines at DP + log10(sn) for sn 1 to 9. With Xmin 0 and Xmax 2, lines fall at
                // 1..9 and 10..90, plus 100 while its log does not exceed Xmax; 200 lies past the
                // range.
                int logdrawn = 0;
                for (double DP = Math.Floor(sc.Xmin); DP <= Math.Floor(sc.Xmax); DP++)
                {

                    for (Int32 sn = 1; sn <= 9; sn++)
                    {
                        Single num;

                        num = (Single)Math.Log10(sn * Math.Pow(10, DP));

                        if (num >= sc.Xmin & num <= sc.Xmax)
                        {
                            // xcord and xrp hold the same value because xlp is rec.Left. Lines use
                            // strict bounds, while labels allow one point of slack.
                            xcord = (num - sc.Xmin) * sclmap + rec.Left;
                            xrp = (num - sc.Xmin) * sclmap + xlp;
                            if ((xrp >= rec.Left) & (xrp <= rec.Right))
                            {
                                areagroup.Add(new Line(xrp, ybottom - qd, xrp, ybottom, wd, cr));
                                
                            }
                            if (KeyOn > 0)
                            {
                                // Only mantissas 1 and 2 get labels, such as 1, 2, 10 and 20. The
                                // text is the plain value, so a negative decade prints as 0.1 or
                                // 0.2.
                                if(sn==1 || sn==2)
                                    {
                               
                                        str = (sn * Math.Pow(10, DP)).ToString();
                                        LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                        LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                                        LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                                        LBL.Align = TextAlign.Center;
                                        
                                        // The first label created in this branch is left-aligned.
                                        // The flag is set even when that label then falls outside
                                        // the bounds and is not added.
                                        if (logdrawn == 0) { LBL.Align = TextAlign.Left; logdrawn = 1; }
                                        if ((xcord >= rec.Left-1) & (xcord <= rec.Right+1))
                                        {
                                            LBL.X = xcord + Properties.xlblRightshift - LBL.Width / 2;
                                            LBL.Y = rec.Bottom;
                                            areagroup.Add(LBL);
                                        }
                                    }
                            }
                        }

                    }
                }
            }
            //end of log decision


            if (LogXOn == 0)
            {
                // The grid is anchored at GridXStart and steps up to Xmax and down to Xmin, so a
                // line always lands on the anchor even when it is not a whole step from Xmin.
                // Example: with Xmin 0, Xmax 10, start 3 and step 4, lines fall at 3 and 7, and 3
                // is added by both loops. GridXperDiv must be positive, otherwise one loop never
                // ends.
                for (Double Dp = Properties.GridXStart; Dp <= sc.Xmax; Dp = Dp + Properties.GridXperDiv)
                {
                    xcord = (Single)(xlp + ((Single)Dp - sc.Xmin) * sclmap);
                    if ((xcord >= rec.Left) & (xcord <= rec.Right))
                    {
                        areagroup.Add(new Line(xcord, ybottom - qd, xcord, ybottom, wd, cr));

                        
                    }

                }


                for (Double Dm = Properties.GridXStart; Dm >= sc.Xmin; Dm = Dm - Properties.GridXperDiv)
                {
                    xcord = (Single)(xlp + ((Single)Dm - sc.Xmin) * sclmap);
                    if ((xcord >= rec.Left) & (xcord <= rec.Right))
                    {
                        areagroup.Add(new Line(xcord, ybottom - qd, xcord, ybottom, wd, cr));
                    }
                }


                if (KeyOn > 0)
                {
                    Double dsub;
                    String DX;
                    Double dvalue, sigdig, dxminus;

                    {
                        // The decimal count follows the step: 1 or more gives 0, 0.1 up to 1 gives
                        // 1, 0.05 gives 2, 0.0005 gives 4, and below 0.00001 gives 6. Format "g"
                        // is used unless XLabelFormat is "f" in either case, which gives fixed
                        // decimals, so "f2" prints 0.50.
                        DX = "g";
                        sigdig = 0;
                        dvalue = Properties.GridXperDiv;
                        if (dvalue < 0.1) sigdig = 2;
                        if (dvalue < 0.01) sigdig = 3;
                        if (dvalue < 0.001) sigdig = 4;
                        if (dvalue < 0.0001) sigdig = 5;
                        if (dvalue < 0.00001) sigdig = 6;

                        if (dvalue >= 0.1) sigdig = 1;
                        if (dvalue >= 1) sigdig = 0;

                        if (Properties.XLabelFormat.ToLower() == "f")
                        {
                            DX = "f" + sigdig;
                        }

                    }

                    // The labels reuse the grid anchors, with limits widened by a hundredth of
                    // GridYperDiv and one point of bounds slack, so an edge value reached with
                    // floating drift still gets a label. Rounding first turns 0.30000000000000004
                    // into 0.3.
                    for (Double Dp = Properties.GridXStart; Dp <= sc.Xmax + Properties.GridYperDiv * 0.01; Dp = Dp + Properties.GridXperDiv)
                    {
                        dsub = Math.Round(Dp, (Int32)sigdig);


                        xcord = (Single)(rec.Left + ((Single)Dp - sc.Xmin) * sclmap);
                        if ((xcord >= rec.Left - 1) & (xcord <= rec.Right + 1))
                        {

                            str = dsub.ToString(DX);
                            LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                            LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                            LBL.Align = TextAlign.Center;
                            // Each label is centred on its line, shifted right by xlblRightshift,
                            // with its top at the plot's bottom edge.
                            LBL.X = xcord + Properties.xlblRightshift - LBL.Width / 2;
                            LBL.Y = rec.Bottom;
                            areagroup.Add(LBL);

                        }
                    }

                    for (Double Dm = Properties.GridXStart; Dm >= sc.Xmin - Properties.GridYperDiv * 0.01; Dm = Dm - Properties.GridXperDiv)
                    {
                        dxminus = Math.Round(Dm, (Int32)sigdig);

                        xcord = (Single)(rec.Left + ((Single)Dm - sc.Xmin) * sclmap);
                        if ((xcord >= rec.Left - 1) & (xcord <= rec.Right + 1))
                        {
                            str = dxminus.ToString(DX);
                            LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                            LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                            LBL.Align = TextAlign.Center;
                            LBL.X = xcord + Properties.xlblRightshift - LBL.Width / 2;
                            LBL.Y = rec.Bottom;
                            areagroup.Add(LBL);
                        }
                    }

                    // KeyOn 2 adds the rounded Xmin and Xmax, centred on the left and right edges.
                    // These labels keep the Label's default alignment.
                    if (KeyOn == 2)
                    {
                        dsub = Math.Round((Double)sc.Xmin, (Int32)sigdig);
                        str = dsub.ToString(DX);
                        LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                        LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                        LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                        LBL.X = rec.Left + Properties.xlblRightshift - LBL.Width / 2;
                        LBL.Y = rec.Bottom;
                        areagroup.Add(LBL);

                        dsub = Math.Round((Double)sc.Xmax, (Int32)sigdig);
                        str = dsub.ToString(DX);
                        LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                        LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                        LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                        LBL.X = rec.Right + Properties.xlblRightshift - LBL.Width / 2;
                        LBL.Y = rec.Bottom;
                        areagroup.Add(LBL);
                    }
                }
            }
            // The title is drawn in both log and linear modes. Its box is four text lines tall,
            // top-aligned, centred on the plot's horizontal midpoint and HlblOffset below the
            // plot.
            if (KeyOn > 0)
            {
                str = Properties.XKey;
                LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                LBL.Height = (LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize)) * 4;
                LBL.Align = TextAlign.Center;
                LBL.VAlign = VAlign.Top;
                LBL.X =  (rec.Left+rec.Right)/2-LBL.Width/2;
                LBL.Y = rec.Bottom + Properties.HlblOffset;
                areagroup.Add(LBL);
            }

            return (0);
        }
        //-----------------------------------------------------------------
        private Int64 iPlotGridY(AreaGroup areagroup, RectangleF rect,GraphScale gs,  Int32 KeyOn, Single GridYref)
        {
            // Draws horizontal lines from the left edge, value labels to the left of the plot, a
            // zero line and a Y title, then passes the inner rectangle to PlotRectangleF. GridYref
            // anchors the linear steps. Return codes match iPlotGridX.
            Single YBottom, sclmap, ycord;
            Int64 xleft, qd,Width;

            RectangleF rec = new RectangleF();

            rec.X = rect.Left + Margin.Left;
            rec.Y = rect.Top + Margin.Top;
            
            rec.Width = rect.Width - Margin.Left - Margin.Right;
            rec.Height = rect.Height - Margin.Top - Margin.Bottom;

            // xleft and qd are Int64, so line ends are truncated to whole points. For example, a
            // rec.Left of 50.7 draws from 50.
            xleft = (Int64)rec.Left;
            Width = (Int64)rec.Width;
            YBottom = rec.Bottom;
            if (Properties.GridOnOff == 1)
            {
                qd = (Int64)rec.Width;
            }
            else
            {
                qd = Properties.GridTickL;
            }

            sc = gs;
            if (iScaleCheck() == false) { return (3); }
            iToLogScale();



            // Values map as bottom - (v - Ymin) * sclmap, so larger values sit higher on the page.
            // For example, a height of 200 with a range of 0 to 100 places 25 at bottom - 50.
            sclmap = rec.Height / (sc.Ymax - sc.Ymin);

            Single wd = pdfProperties.GridLineWidth;
            ceTe.DynamicPDF.Color cr = pdfProperties.GridColor;

            Label LBL;
            String str = "label";

            if (LogYOn == 1)
            {
                // Decade lines (sn 1) run the full length qd. Intermediate marks are always short
                // ticks of length GridTickL, whatever GridOnOff is. The 0.00001 tolerance keeps an
                // edge decade that is off by rounding, and only decades get labels.
                for (Double DP = Math.Floor(sc.Ymin); DP <= Math.Floor(sc.Ymax); DP++)
                {

                    for (Int32 sn = 1; sn <= 9; sn++)
                    {
                        Single num;
                        num = (Single)Math.Log10(sn * Math.Pow(10, DP));

                        if (num >= sc.Ymin - 0.00001 & num <= sc.Ymax + 0.00001)
                        {
                            // ycord and loc are equal because YBottom is rec.Bottom. loc gets
                            // strict bounds for lines, and ycord gets one point of slack for
                            // labels.
                            ycord = (Single)(rec.Bottom - (num - sc.Ymin) * sclmap);
                            Single loc = (Single)(YBottom - (num - sc.Ymin) * sclmap);
                            if ((loc >= rec.Top) & (loc <= rec.Bottom))
                            {
                                if (sn == 1)
                                {
                                    areagroup.Add(new Line(xleft, loc, xleft + qd, loc, wd, cr));
                                }
                                else
                                {
 
                                    areagroup.Add(new Line(xleft, loc, xleft + Properties.GridTickL, loc, wd, cr));
                                }
                            }
                            if (KeyOn > 0)
                            {

                                if (sn == 1 && ycord >= rec.Top - 1 & ycord <= rec.Bottom + 1)
                                {
                                    
                                    str = (sn * Math.Pow(10, DP)).ToString();
                                    LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                                    LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                                    LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                                    LBL.Align = TextAlign.Right;
                                    // Labels end one point left of the plot and are centred
                                    // vertically on their line, then raised by ylblUpshift.
                                    LBL.X = rec.Left - LBL.Width-1;
                                    LBL.Y = ycord - LBL.Height / 2 - Properties.ylblUpshift;
                                    areagroup.Add(LBL);

                                }
                            }
                        }

                    }
                }
                
            }
            if (LogYOn == 0)
            {
                // This works like the X grid but is anchored at the GridYref argument. GridYperDiv
                // must be positive, otherwise one loop never ends.
                for (Double Dp = GridYref; Dp <= sc.Ymax; Dp = Dp + Properties.GridYperDiv)
                {
                    ycord = (Single)(YBottom - ((Single)Dp - sc.Ymin) * sclmap);
                    if ((ycord >= rec.Top) & (ycord <= rec.Bottom))
                    {
                        areagroup.Add(new Line((Single)xleft, ycord, xleft + qd, ycord, wd, cr));

                        
                    }

                }

                for (Double Dm = GridYref; Dm >= sc.Ymin; Dm = Dm - Properties.GridYperDiv)
                {
                    ycord = (Single)(YBottom - ((Single)Dm - sc.Ymin) * sclmap);
                    if ((ycord >= rec.Top) & (ycord <= rec.Bottom))
                    {
                        areagroup.Add(new Line((Single)xleft, ycord, xleft + qd, ycord, wd, cr));

                        
                    }
                }

                // The zero line is drawn only when gs spans zero. YBottom + Ymin * sclmap is the
                // mapped position of 0. For example, a range of -50 to 50 over a height of 200
                // gives sclmap 2 and puts zero 100 points above the bottom. It spans the full
                // Width in the zero style, whatever GridOnOff is.
                if (gs.Ymin <= 0 & gs.Ymax >= 0)
                {
                    wd = pdfProperties.ZeroLineWidth;
                    cr = pdfProperties.ZeroColor;
                    ycord = (Single)(YBottom + gs.Ymin * sclmap);
                    areagroup.Add(new Line((Single)xleft, ycord, xleft + Width, ycord, wd, cr));

                    
                }

                if (KeyOn > 0)
                {
                    Double dsub;
                    String DX;
                    Double dvalue, sigdig, dxminus;

                    {
                        // Decimals and format follow the same rule as the X axis, using
                        // GridYperDiv and YLabelFormat.
                        DX = "g";
                        sigdig = 0;
                        dvalue = Properties.GridYperDiv;
                        if (dvalue < 0.1) sigdig = 2;
                        if (dvalue < 0.01) sigdig = 3;
                        if (dvalue < 0.001) sigdig = 4;
                        if (dvalue < 0.0001) sigdig = 5;
                        if (dvalue < 0.00001) sigdig = 6;

                        if (dvalue >= 0.1) sigdig = 1;
                        if (dvalue >= 1) sigdig = 0;

                        if (Properties.YLabelFormat.ToLower() == "f")
                        {
                            DX = "f" + sigdig;
                        }
                    }

                    // The limits are widened by a hundredth of the step so that an edge value
                    // reached through floating drift still gets a label.
                    for (Double Dp = GridYref; Dp <= sc.Ymax+Properties.GridYperDiv*0.01; Dp = Dp + Properties.GridYperDiv)
                    {
                        dsub = Math.Round(Dp, (Int32)sigdig);

                        ycord = (Single)(rec.Bottom - ((Single)Dp - sc.Ymin) * sclmap);
                        if ((ycord >= rec.Top - 1) & (ycord <= rec.Bottom + 1))
                        {
                            str = dsub.ToString(DX);
                            LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                            LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                            LBL.Align = TextAlign.Right;
                            LBL.X = rec.Left - LBL.Width - 1;
                            LBL.Y = ycord - LBL.Height / 2 - Properties.ylblUpshift;
                            areagroup.Add(LBL);
                        }
                    }

                    for (Double Dm = GridYref; Dm >= sc.Ymin-Properties.GridYperDiv*0.01; Dm = Dm - Properties.GridYperDiv)
                    {
                        dxminus = Math.Round(Dm, (Int32)sigdig);

                        ycord = (Single)(rec.Bottom - ((Single)Dm - sc.Ymin) * sclmap);
                        if ((ycord >= rec.Top - 1) & (ycord <= rec.Bottom + 1))
                        {
                            str = dxminus.ToString(DX);

                            LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                            LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                            LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                            LBL.Align = TextAlign.Right;
                            LBL.X = rec.Left - LBL.Width - 1;
                            LBL.Y = ycord - LBL.Height / 2 - Properties.ylblUpshift;
                            areagroup.Add(LBL);
                        }
                    }

                    // KeyOn 2 adds the rounded Ymin at the bottom edge and Ymax at the top edge,
                    // both right-aligned like the step labels.
                    if (KeyOn == 2)
                    {
                        dsub = (Double)Math.Round((Double)sc.Ymin, (Int32)sigdig);
                        str = dsub.ToString(DX);

                        LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                        LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                        LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                        LBL.Align = TextAlign.Right;
                        LBL.X = rec.Left - LBL.Width - 1;
                        LBL.Y = rec.Bottom - LBL.Height / 2 - Properties.ylblUpshift;
                        areagroup.Add(LBL);

                        dsub = (Double)Math.Round((Double)sc.Ymax, (Int32)sigdig);
                        str = dsub.ToString(DX);

                        LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                        LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                        LBL.Height = LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize);
                        LBL.Align = TextAlign.Right;
                        LBL.X = rec.Left - LBL.Width - 1;
                        LBL.Y = rec.Top - LBL.Height / 2 - Properties.ylblUpshift;
                        areagroup.Add(LBL);
                    }
                }
            }

            // The title box is four text lines tall, centred vertically on the plot, with its left
            // edge VlblOffset left of the plot.
            if (KeyOn > 0)
            {
                str = Properties.YKey;
                LBL = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
                LBL.Width = LBL.Font.GetTextWidth(str, pdfProperties.TextFontSize);
                LBL.Height = (LBL.Font.GetAscender(pdfProperties.TextFontSize) + LBL.Font.GetDescender(pdfProperties.TextFontSize)) * 4;
                LBL.Align = TextAlign.Center;
                LBL.VAlign = VAlign.Center;

                LBL.X = rec.Left-Properties.VlblOffset;
                LBL.Y = (rec.Top + rec.Bottom - LBL.Height) / 2;
                areagroup.Add(LBL);
            }

            // The frame is added after every gridline and label, using the Margin-inset rectangle.
            PlotRectangleF(areagroup, rec);
            return (0);
        }
        //-----------------------------------------------------------------
        private Int64 iPlotRectangleF(AreaGroup areagroup, RectangleF rect )
        {
            // Adds an outline of the given rectangle in the grid colour and line width, with no
            // Margin inset, and always returns 0.
            areagroup.Add(new ceTe.DynamicPDF.PageElements.Rectangle(rect.X, rect.Y, rect.Width, rect.Height, pdfProperties.GridColor, pdfProperties.GridLineWidth));
            return (0);
        }
        //-----------------------------------------------------------------
    }
}
