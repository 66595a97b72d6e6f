/*
 * Draws the 3-D side walls of pie slices and plots polylines of data points, each in two forms:
 * one draws on a GDI+ Graphics and one adds DynamicPDF page elements to an AreaGroup. On the GDI+
 * side, mode 1 draws straight onto the given Graphics. Other modes draw onto the shared Chart
 * bitmap, which iPlotLines creates on first use with a size chosen by BMType. iPlotLines maps data
 * values to pixel positions through the shared scale field sc, overwriting the caller's array, and
 * then hands the points to the matching iDrawLines overload. The public PlotGridY and PlotYLabel
 * overloads pick the Graphics or AreaGroup routine by the runtime type name of the drawing surface
 * and return that routine's status.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using Color = System.Drawing.Color;

namespace JaldeTro
{
    //--------------------8/11/2003 9:31AM--------------------
    //
    // Chart Drawing Class 
    //
    // Pie Draw routines added 2003-12-19
    //-------------------------------------------------------
        public partial class UGraph
    {
        //--------------------9/1/2003 8:49AM--------------------
        // Draw Pie Chart
        //-------------------------------------------------------
        private void iDrawPieSides(int mode ,Graphics g, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
            {
            // gg is the surface actually drawn on. In screen mode it is the caller's Graphics; in
            // every other mode it is a temporary Graphics over the Chart bitmap, which is disposed
            // at the end.
            Graphics gg;
            // The clip rectangle grows the ellipse bounds by one pixel on each side and extends
            // them down by pieDepth, so the walls hanging below the top ellipse are not cut off.
            // For Rect (10,20,100,60) and pieDepth 8, the clip is (9,19,102,70).
            RectangleF RectPie = new RectangleF(
                Rect.Left - 1,
                Rect.Top - 1,
                Rect.Width + 2,
                Rect.Height + 2 + pieProperties.pieDepth);


            // Bounds smaller than one pixel draw nothing. The check runs before any surface or
            // GDI+ object is created, so nothing needs disposing on this return.
            if (Rect.Width < 1 || Rect.Height < 1)
            {
                return;
            }

            if(mode == 1)//screen
            {
                gg = g;
            }else{//printing & pdf &report
                
                // Chart must already exist here, because Graphics.FromImage throws on a null
                // image.
                gg = Graphics.FromImage((System.Drawing.Image)Chart);
            }

            gg.SetClip(RectPie);
            // The wall colour is the fill colour with each channel scaled by colorRatioFS. For
            // fill (200,100,50) and ratio 0.5 the side is (100,50,25). Color.FromArgb throws if a
            // scaled channel falls outside 0 to 255.
            Color side = Color.FromArgb(
                (int)(fillColor.R*pieProperties.colorRatioFS),
                (int)(fillColor.G*pieProperties.colorRatioFS),
                (int)(fillColor.B*pieProperties.colorRatioFS));

            // PieChart Color
            SolidBrush pieSolidBrush = new SolidBrush(side);
            // PieChart Setting
            Pen linePen = new Pen(pieProperties.pieLineColor,pieProperties.pieLine);

            GraphicsPath pieGraphicPath = new GraphicsPath();

            // Each wall is a four-point polygon: an arc end point on the rim, that point moved
            // down by pieDepth, the ellipse centre moved down by pieDepth, and the centre itself.
            PointF[] pointFront = new PointF[4];  
            PointF[] pointBack = new PointF[4];   

            // The arc is built only to read off its two end points. GDI+ measures angles clockwise
            // from the positive x axis, so for Rect (10,20,100,60), StartAngle 0 and SweepAngle
            // 90, the first point is (110,50) and the last is (60,80).
            pieGraphicPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);

            // pointFront starts at the arc's start and pointBack at its end, so the two walls run
            // from each edge of the slice in to the centre.
            pointFront[0] = pieGraphicPath.PathPoints[0];
            pointBack[0] = pieGraphicPath.GetLastPoint();

            pointFront[1].X = pointFront[0].X;
            // Continuing the example with pieDepth 8, pointFront becomes (110,50), (110,58),
            // (60,58), (60,50).
            pointFront[1].Y = pointFront[0].Y + pieProperties.pieDepth;
            pointFront[2].X = Rect.Left+ (Rect.Width/2);
            pointFront[2].Y = Rect.Top + (Rect.Height/2) + pieProperties.pieDepth;
            pointFront[3].X = pointFront[2].X;
            pointFront[3].Y = pointFront[2].Y - pieProperties.pieDepth;

            // In the same example pointBack becomes (60,80), (60,88), (60,58), (60,50). Its points
            // 2 and 3 equal those of pointFront, because both walls meet at the centre line.
            pointBack[1].X = pointBack[0].X;
            pointBack[1].Y = pointBack[0].Y + pieProperties.pieDepth;
            pointBack[2].X = Rect.Left+ (Rect.Width/2);
            pointBack[2].Y = Rect.Top + (Rect.Height/2) + pieProperties.pieDepth;
            pointBack[3].X = pointBack[2].X;
            pointBack[3].Y = pointBack[2].Y - pieProperties.pieDepth;

            // Outlines are drawn only when the line width is positive; with pieLine 0 the walls
            // are filled without edges.
            if(pieProperties.pieLine > 0f)
            {
                gg.DrawLine(linePen,pointFront[0],pointFront[1]);
                gg.DrawLine(linePen,pointFront[1],pointFront[2]);
                gg.DrawLine(linePen,pointFront[2],pointFront[3]);
                gg.DrawLine(linePen,pointFront[3],pointFront[0]);

                gg.DrawLine(linePen,pointBack[0],pointBack[1]);
                gg.DrawLine(linePen,pointBack[1],pointBack[2]);
                gg.DrawLine(linePen,pointBack[2],pointBack[3]);
                gg.DrawLine(linePen,pointBack[3],pointBack[0]);
            }

            // The path is reused: Reset clears the arc before each wall polygon is added. FillPath
            // closes the open four-point figure back to its first point.
            pieGraphicPath.Reset();
            pieGraphicPath.AddLines(pointFront);
            gg.FillPath(pieSolidBrush,pieGraphicPath);
      
            pieGraphicPath.Reset();
            pieGraphicPath.AddLines(pointBack);
            gg.FillPath(pieSolidBrush,pieGraphicPath);
      
            pieSolidBrush.Dispose();
            linePen.Dispose();
            pieGraphicPath.Dispose();
            // In screen mode the caller's Graphics only has its clip reset and stays open; only
            // the temporary Graphics over Chart is disposed.
            gg.ResetClip();
            if (mode != 1)
            {
                gg.Dispose();
            }
    
        }


        //--------------------9/1/2003 8:49AM--------------------
        // Draw Pie Chart
        //-------------------------------------------------------
        private void iDrawPieSides(int mode, AreaGroup areagroup, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)     
            {
            //9-16-2003
            float lgtLineWidth = (float) pieProperties.pieLine;
            // Channels are computed as bytes for RgbColor, using the same colorRatioFS scaling as
            // the Graphics overload so both outputs shade the walls alike.
            byte r;
            byte g;
            byte b;
            r = (byte) (fillColor.R*pieProperties.colorRatioFS);
            g = (byte) (fillColor.G*pieProperties.colorRatioFS);
            b = (byte) (fillColor.B*pieProperties.colorRatioFS);
            ceTe.DynamicPDF.Color cFillColor = new RgbColor(r,g,b);

            ceTe.DynamicPDF.Color cLineColor;

            // The outline colour comes from pieLineColor only when outlines are drawn; otherwise
            // it falls back to the fill colour.
            if(pieProperties.pieLine > 0f)
            {
                // PieChart Color
                r = pieProperties.pieLineColor.R ;
                g = pieProperties.pieLineColor.G;
                b = pieProperties.pieLineColor.B;
                cLineColor = new RgbColor(r,g,b);
            }else{
                cLineColor = cFillColor;
            }


            PointF[] pointFront = new PointF[4];  
            PointF[] pointBack = new PointF[4];
            GraphicsPath pieGraphicPath = new GraphicsPath();

            // The GraphicsPath again serves only to get the arc's end points. Unlike the Graphics
            // overload, there is no clip and no check for bounds under one pixel.
            pieGraphicPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);

            // The wall polygons are built exactly as in the Graphics overload, so a change to this
            // geometry must be made in both to keep screen and PDF output matching.
            pointFront[0] = pieGraphicPath.PathPoints[0];
            pointBack[0] = pieGraphicPath.GetLastPoint();

            pointFront[1].X = pointFront[0].X;
            pointFront[1].Y = pointFront[0].Y + pieProperties.pieDepth;
            pointFront[2].X = Rect.Left+ (Rect.Width/2);
            pointFront[2].Y = Rect.Top + (Rect.Height/2) + pieProperties.pieDepth;
            pointFront[3].X = pointFront[2].X;
            pointFront[3].Y = pointFront[2].Y - pieProperties.pieDepth;

            pointBack[1].X = pointBack[0].X;
            pointBack[1].Y = pointBack[0].Y + pieProperties.pieDepth;
            pointBack[2].X = Rect.Left+ (Rect.Width/2);
            pointBack[2].Y = Rect.Top + (Rect.Height/2) + pieProperties.pieDepth;
            pointBack[3].X = pointBack[2].X;
            pointBack[3].Y = pointBack[2].Y - pieProperties.pieDepth;

            if(pieProperties.pieLine > 0f)
            {
                // Each wall edge becomes a separate solid Line element in cLineColor, four per
                // wall, in the same order the Graphics overload draws them.
                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointFront[0].X,pointFront[0].Y,pointFront[1].X,pointFront[1].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));
                    
                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointFront[1].X,pointFront[1].Y,pointFront[2].X,pointFront[2].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));

                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointFront[2].X,pointFront[2].Y,pointFront[3].X,pointFront[3].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));

                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointFront[3].X,pointFront[3].Y,pointFront[0].X,pointFront[0].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));

                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointBack[0].X,pointBack[0].Y,pointBack[1].X,pointBack[1].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));

                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointBack[1].X,pointBack[1].Y,pointBack[2].X,pointBack[2].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));

                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointBack[2].X,pointBack[2].Y,pointBack[3].X,pointBack[3].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));

                areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(pointBack[3].X,pointBack[3].Y,pointBack[0].X,pointBack[0].Y,
                    lgtLineWidth,cLineColor,LineStyle.Solid));

            }

            // Each wall fill is a Path using the fill colour for both line and fill, with zero
            // line width. It starts at point 0 and runs through points 1 to 3, with the trailing
            // flag set to true.
            ceTe.DynamicPDF.PageElements.Path pdfPath = new ceTe.DynamicPDF.PageElements.Path(pointFront[0].X,pointFront[0].Y,cFillColor,cFillColor,
                0f,LineStyle.Solid,true);
            pdfPath.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(pointFront[1].X,pointFront[1].Y));
            pdfPath.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(pointFront[2].X,pointFront[2].Y));
            pdfPath.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(pointFront[3].X,pointFront[3].Y));
            areagroup.Add(pdfPath);

            pdfPath = new ceTe.DynamicPDF.PageElements.Path(pointBack[0].X,pointBack[0].Y,cFillColor,cFillColor,
                0f,LineStyle.Solid,true);
            pdfPath.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(pointBack[1].X,pointBack[1].Y));
            pdfPath.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(pointBack[2].X,pointBack[2].Y));
            pdfPath.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(pointBack[3].X,pointBack[3].Y));
            areagroup.Add(pdfPath);

            // Only the GraphicsPath holds a GDI+ resource; the PDF elements stay referenced by the
            // AreaGroup.
            pieGraphicPath.Dispose();

            }
        
//--------------------8/30/2003 2:46PM--------------------
// Draw XY Lines
// xy는 반드시 0번 부터 배열되어 있어야 함.
// object g is Graphics and AreaGroup. 
//-------------------------------------------------------
private long iPlotLines(int mode , object g,RectangleF rect,
    PointF[] xy,GraphScale gs, 
    Color lineColor,float lineWidth, DashStyle lineStyle,
    bool  isFill, Color fillColor, 
    bool isdrawtoYref,float Yref, 
    float XConst, float YConst, float XOffset,float YOffset
    )
{
    // Return codes: 1 when the array does not start at index 0, 3 when iScaleCheck rejects the
    // scale, and 0 after drawing.
    int maxPair = xy.GetUpperBound(0);
    int minPair = xy.GetLowerBound(0);
    if (minPair != 0)
    {
        // 0번 부터 배열되어 있지 않다.
        return 1;
    }
    // lengthXY is the element count, which the drawing overloads use to find the last point.
    int lengthXY = maxPair+1;

    long originX = 0;
    long originY = 0;
    float ic;
    float jc;

    // Image and Graphic Rect 설정
    RectangleF graphRect = new RectangleF(
        rect.Left + Margin.Left,  
        rect.Top + Margin.Top, 
        rect.Width - Margin.Left - Margin.Right,
        rect.Height - Margin.Top - Margin.Bottom);

    // By default the origin is the plot area's bottom-left corner in surface coordinates. Y grows
    // downward, so scaled values are subtracted from originY.
    originX = (long)graphRect.Left;
    originY = (long)graphRect.Bottom;

    // Bitmap에 대한 설정. 만일 Bitmap이 없으면 생성한다.
    if (g.ToString() == "System.Drawing.Graphics")
    {
        // The Chart bitmap is set up only when drawing to a Graphics outside screen mode. The type
        // test works because Graphics does not override ToString, which therefore returns its full
        // type name.
        if (mode != 1)//printing & pdf & report
        {
            // With BMType 1 the bitmap holds just the plot area, so the origin moves to its
            // bottom-left corner (0, Height). Any other BMType gives a bitmap the size of the
            // whole rect, in which the plot area keeps its margin offset.
            if (BMType == 1)
            {
                // Chart is created only when null and is then reused, so a later call with a
                // different rect draws onto a bitmap of the earlier size.
                if (Chart == null)
                {
                    // Image 영역에 Draw하기 위해서 Width, Height는 Graph Rect 크기, 원점은 0,0(Left,Top).
                    Chart = new Bitmap((int)graphRect.Width, (int)graphRect.Height,(System.Drawing.Graphics)g);
                }
                originX = 0;
                originY = Chart.Height;
            }
            else
            {
                if (Chart == null)
                {
                    // Image의 전체 영역에 Draw하기 위해서 Width, Height는 Agrge 크기, 원점은 Graph Rect의 left,bottom.
                    Chart = new Bitmap((int)rect.Width, (int)rect.Height, (System.Drawing.Graphics)g);
                }
                originX = (long) graphRect.Left;
                originY = (long) graphRect.Bottom ;
            }
        }
    }

    // sc is shared state. It is set before iScaleCheck and iToLogScale run, and the factors and
    // point mapping below read their limits from it rather than from gs.
    sc = gs;

    if (iScaleCheck() == false)
    {
        // min과 max의 값이 비정상이다.
        return 3;
    }

    // Lin or Log 에 필요한 Max,Min을 구한다.
    iToLogScale();

    // Lin or Log에 따른 x,y의 값을설정한다.
    float xfactor = graphRect.Width / (sc.Xmax - sc.Xmin) ;
    // The factors convert scale units to pixels. With a plot area 400 wide, Xmin 0 and Xmax 100,
    // xfactor is 4; with a height of 200, Ymin 0 and Ymax 50, yfactor is also 4.
    float yfactor = graphRect.Height / (sc.Ymax - sc.Ymin) ;

    for (int i = 0; i < lengthXY; i++)
    {
        ic = xy[i].X;    
        jc = xy[i].Y;  

        // Each raw value is first multiplied by XConst and shifted by XOffset, then taken to log10
        // when the x axis is logarithmic. Values at or below 1e-13 are raised to 1e-13, so Log10
        // never receives zero or a negative number.
        ic = ic * XConst + XOffset;
        if (LogXOn == 1)
        {
            if (ic <= 1e-13f)
            {
                ic = 1e-13f;
            }
            ic = (float)Math.Log10(ic);
        }

        jc = jc * YConst + YOffset;
        if (LogYOn == 1)
        {
            if (jc <= 1e-13f)
            {
                jc = 1e-13f;
            }
            jc = (float)Math.Log10(jc);
        }

        // The array is overwritten with pixel positions, so the caller's data values are lost
        // after the call. With the factors above and no constant or offset, X 25 maps to originX +
        // 100 and Y 10 maps to originY - 40.
        xy[i].X = originX + (ic - sc.Xmin) * xfactor;
        xy[i].Y = originY - (jc - sc.Ymin) * yfactor;
    }

    // YRef Values
    jc = Yref; 
    // The reference level goes through the same constant, offset, log and scale steps as the y
    // values, so the baseline lines up with the plotted points.
    jc = jc * YConst + YOffset;

    if (LogYOn == 1)
    {
        if (jc <= 1e-13f)
        {
            jc = 1e-13f;
        }
        jc = (float)Math.Log10(jc);
    }
    Yref = originY - (jc - sc.Ymin) * yfactor;
    //--- Yref 
    
    // Graph를 그린다.
    if (g.ToString() == "System.Drawing.Graphics")
    {
        // Only the Graphics overload receives the mode. Any surface that is not a Graphics is cast
        // to AreaGroup, which throws InvalidCastException for other types.
        iDrawLines(mode, (System.Drawing.Graphics)g, 
            graphRect, 
            xy, lengthXY,
            lineColor, lineWidth, lineStyle,
            isFill, fillColor,
            isdrawtoYref, Yref
            );
    }
    else
    {
        iDrawLines((AreaGroup) g, 
            graphRect, 
            xy, lengthXY,
            lineColor, lineWidth, lineStyle,
            isFill, fillColor,
            isdrawtoYref, Yref
            );
    }

    return 0;
}

//--------------------8/30/2003 2:49PM--------------------
// Draw Line with XY coordinate with graphics
// 기준점 Y(각 X좌표에서 Y의 기준점)을 지정하면 각 X위치에서 기준점 Y위치까지 Fill해준다.
// Mode: 1 화면, 3 Printing, 6 Report
//-------------------------------------------------------
private void iDrawLines(int mode, Graphics g,
    RectangleF Rect, 
    PointF[] xy, int length,
    Color lineColor, float lineWidth, DashStyle lineStyle,
    bool isFill, Color  fillColor, 
    bool isdrawtoYref, float Yref)
{

    // Outside screen mode this overload draws onto Chart, which must already exist; iPlotLines
    // creates it when missing.
    Graphics gg;

    if (mode == 1)//Screen
    {
        gg = g;
    }
    else
    {
        // Both branches draw on the cached Chart bitmap; with BMType 1 the bitmap covers only the
        // plot area, so the clip starts at 0,0.
        if (BMType == 1)
        {
            gg = Graphics.FromImage(Chart);
            Rect = new RectangleF(0, 0, Rect.Width, Rect.Height);
        }
        else
        {
            gg = Graphics.FromImage(Chart);
        }
    }

    // The clip keeps the curve and fill out of the margins. The AreaGroup overload has no clip and
    // clamps its points instead.
    gg.SetClip(Rect);
    Pen pen = new Pen(lineColor,lineWidth);
    pen.DashStyle = lineStyle;
    SolidBrush brush = new SolidBrush(fillColor);
    GraphicsPath path = new GraphicsPath();

    // yI and yE lie on the reference level below or above the first and last points. xy[0] is read
    // before the try, so an empty array throws here rather than being caught.
    PointF yI = new PointF(xy[0].X, Yref);
    PointF yE = new PointF(xy[length - 1].X, Yref);

    try
    {
        // Draw Line
        if (lineWidth > 0f)
        {
            // With isdrawtoYref, the line rises from the baseline to the first point, follows the
            // data, and returns to the baseline at the last X.
            if (isdrawtoYref == true)
            {
                gg.DrawLine(pen, yI, xy[0]);
            }

            // A tension of 0 makes DrawCurve join the points with straight segments, matching the
            // straight-line fill path below.
            gg.DrawCurve(pen, xy, 0);

            if (isdrawtoYref == true)
            {
                gg.DrawLine(pen, xy[length - 1], yE);
            }
        }

        // Fill Color
        if (isFill)
        {
            // The fill outline is left open; FillPath closes it back to its start. With
            // isdrawtoYref the closing edge runs along the reference level, so the band between
            // data and baseline is filled; without it, the last point is joined straight to the
            // first.
            path.Reset();
            if (isdrawtoYref == true)
            {
                path.AddLine(yI, xy[0]);
            }

            path.AddLines(xy);

            if (isdrawtoYref == true)
            {
                path.AddLine(xy[length - 1], yE);
            }

            gg.FillPath(brush, path);
        }
    }
    catch
    {
    }

    // Any exception while drawing is swallowed by the empty catch above, so this cleanup still
    // runs and the call returns without drawing the rest.
    brush.Dispose();
    path.Dispose();
    pen.Dispose();
    gg.ResetClip();
    if (mode != 1)
    {
        gg.Dispose();
    }
}
        
//--------------------8/30/2003 2:49PM--------------------
// Draw Line with XY coordinate with AreaGroup  
//-------------------------------------------------------
private void iDrawLines(AreaGroup areagroup,
    RectangleF Rect, 
    PointF[] xy, int length,
    Color lineColor, float lineWidth, DashStyle lineStyle,
    bool isFill, Color  fillColor, 
    bool isdrawtoYref,float Yref)
{
    byte r;
    byte g;
    byte b;
    r = lineColor.R;
    g = lineColor.G;
    b = lineColor.B;
    // GDI+ colours are converted channel by channel; alpha is not carried into the RgbColor.
    ceTe.DynamicPDF.Color cLineColor = new RgbColor(r,g,b);

    float fltLineWidth = lineWidth;
    LineStyle pdfLnSty = LineStyle.Solid;

    // DynamicPDF offers fewer dash styles, so DashDot and DashDotDot both become DashSmall, and
    // any style not listed, such as Custom, becomes Solid.
    switch (lineStyle)
    {
    case DashStyle.Solid:
        pdfLnSty = LineStyle.Solid;
        break;
    case DashStyle.Dash:
        pdfLnSty = LineStyle.Dash;
        break;
    case DashStyle.DashDot:
        pdfLnSty = LineStyle.DashSmall;
        break;
    case DashStyle.DashDotDot:
        pdfLnSty = LineStyle.DashSmall;
        break;
    case DashStyle.Dot:
        pdfLnSty = LineStyle.Dots;
        break;
    default:
        pdfLnSty = LineStyle.Solid;
        break;
    }

    int i;

    // With no clip available, each point is moved onto the nearest edge of Rect; with Rect.Top at
    // 20, a point at y 5 is drawn at y 20. This changes the caller's array again. Yref is clamped
    // inside the loop too, giving the same result on each pass.
    for (i = 0; i < length; i++)
    {
        if (xy[i].Y < Rect.Top)
        {
            xy[i].Y = Rect.Top;
        }
        if (xy[i].Y > Rect.Bottom)
        {
            xy[i].Y = Rect.Bottom;
        }

        if (xy[i].X < Rect.Left)
        {
            xy[i].X = Rect.Left;
        }
        if (xy[i].X > Rect.Right)
        {
            xy[i].X = Rect.Right;
        }

        if (Yref > Rect.Bottom)
        {
            Yref = Rect.Bottom;
        }

        if (Yref < Rect.Top)
        {
            Yref = Rect.Top;
        }
    }

    ceTe.DynamicPDF.PageElements.Path pdfLine;
    ceTe.DynamicPDF.Color cFillColor;

    // With fill, the Path gets both a line and a fill colour and a trailing false flag, the
    // opposite of the pie wall fills. Without fill, the constructor without a fill colour is used.
    if (isFill)
    {
        r = fillColor.R;
        g = fillColor.G;
        b = fillColor.B;
        cFillColor = new RgbColor(r, g, b);

        // When drawing to the reference level, the path starts on the baseline under the first
        // point, and its first segment goes to that point.
        if(isdrawtoYref == true)
        {
            pdfLine = new ceTe.DynamicPDF.PageElements.Path(xy[0].X, Yref, cLineColor, cFillColor, fltLineWidth, pdfLnSty, false);
            pdfLine.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(xy[0].X,xy[0].Y));
        }
        else
        {
            pdfLine = new ceTe.DynamicPDF.PageElements.Path(xy[0].X, xy[0].Y, cLineColor, cFillColor, fltLineWidth, pdfLnSty, false);
        }
    }
    else
    {
        if (isdrawtoYref == true)
        {
            pdfLine = new ceTe.DynamicPDF.PageElements.Path(xy[0].X, Yref, cLineColor, fltLineWidth, pdfLnSty);
            pdfLine.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(xy[0].X, xy[0].Y));
        }
        else
        {
            pdfLine = new ceTe.DynamicPDF.PageElements.Path(xy[0].X, xy[0].Y, cLineColor, fltLineWidth, pdfLnSty);
        }
    }

    // Every remaining point becomes a straight segment, matching the zero-tension curve of the
    // Graphics overload.
    for (i = 1; i < length; i++)
    {
        pdfLine.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(xy[i].X,xy[i].Y));
    }

    // The last segment goes back to the baseline under the last point. For points (10,50) and
    // (20,40) with Yref 80, the outline is (10,80), (10,50), (20,40), (20,80).
    if (isdrawtoYref == true)
    {
        pdfLine.SubPaths.Add(new ceTe.DynamicPDF.PageElements.LineSubPath(xy[length-1].X, Yref));
    }

    areagroup.Add(pdfLine);

}

//--------------------8/30/2003 4:14PM--------------------
// PlotGridY public version
//-------------------------------------------------------
public long PlotGridY(int mode, object drawsurface,RectangleF rect,GraphScale gs, 
        int KeyOn,int lblL0R1)
        {
            // Dispatch is by the simple runtime type name. A surface that is neither an AreaGroup
            // nor a Graphics draws nothing and returns 0. This overload uses the shared
            // Properties, with automatic rounding and digit 0.
            long stat = 0;

            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup ag;
                ag = (AreaGroup)drawsurface;
                stat = iPlotGridY(ag, rect, gs, KeyOn,Properties.GridYStart,lblL0R1,Properties,true,0);
            }
                
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics g;
                g = (Graphics)drawsurface;
                stat = iPlotGridY(mode,g, rect, gs, KeyOn,Properties.GridYStart,lblL0R1,Properties,true,0);
            }

            return stat;
        }
     public long PlotGridY(int mode,object drawsurface, System.Drawing.RectangleF rect,GraphScale gs, 
        int KeyOn,int lblL0R1,bool RoundingAuto, int RoundingDigit)
        {
            // Same dispatch as above, with the rounding settings supplied by the caller; mode
            // reaches only the Graphics routine.
            long stat = 0;

            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup ag;
                ag = (AreaGroup)drawsurface;
                stat = iPlotGridY(ag, rect, gs, KeyOn, Properties.GridYStart,lblL0R1,
                    Properties, RoundingAuto, RoundingDigit);
            }
                
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics g;
                g = (Graphics)drawsurface;
                stat = iPlotGridY(mode,g, rect, gs, KeyOn, Properties.GridYStart,
                    lblL0R1,Properties,RoundingAuto, RoundingDigit);
            }

            return stat;
        }


    public long PlotGridY(int mode,object drawsurface, System.Drawing.RectangleF rect,GraphScale gs, 
        int KeyOn,int lblL0R1,GraphProperties GProperties)
        {
            // Here the caller's GProperties replace Properties for drawing, but the grid start
            // still comes from Properties.GridYStart.
            long stat = 0;

            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup ag;
                ag = (AreaGroup)drawsurface;
                stat = iPlotGridY(ag, rect, gs, KeyOn, Properties.GridYStart,lblL0R1,GProperties,true,0);
            }
                
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics g;
                g = (Graphics)drawsurface;
                stat = iPlotGridY(mode,g, rect, gs, KeyOn, Properties.GridYStart,lblL0R1,GProperties,true,0);
            }

            return stat;
        }

        //--------------------10/20/2003 1:36AM--------------------
        // Ylabel을 Default로 만들어 둔다.
        //-------------------------------------------------------

        public long PlotYLabel(int mode,object drawsurface,RectangleF rect, string strL, string strU, int lblL0R1)
        {
            // PlotYLabel uses the same type-name dispatch, passing the two label strings and the
            // side flag through unchanged along with the shared Properties.
            long stat = 0;

            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup ag;
                ag = (AreaGroup)drawsurface;
                stat = iPlotYLabel(ag, rect, strL, strU,lblL0R1,Properties);
            }
                
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics g;
                g = (Graphics)drawsurface;
                stat = iPlotYLabel(mode,g, rect, strL, strU,lblL0R1,Properties);
            }

            return stat;
        }

    //--------------------11/2/2003 7:11PM--------------------
    // Ylabel을 Default로 만들어 둔다.
    //-------------------------------------------------------
    public long PlotYLabel(int mode, object drawsurface, System.Drawing.RectangleF rect, 
        string strL, string strU, int lblL0R1,GraphProperties GProperties)
    {
        // Same as the overload above, but with caller-supplied GProperties instead of the shared
        // Properties.
        long stat = 0;

        if(drawsurface.GetType().Name == "AreaGroup")
        {
            AreaGroup ag;
            ag = (AreaGroup)drawsurface;
            stat = iPlotYLabel(ag, rect, strL, strU,lblL0R1,GProperties);
        }
                
        if(drawsurface.GetType().Name == "Graphics")
        {
            Graphics g;
            g = (Graphics)drawsurface;
            stat = iPlotYLabel(mode, g, rect, strL, strU,lblL0R1,GProperties);
        }

        return stat;
    }
    public long PlotGridY(int mode, object drawsurface,System.Drawing.RectangleF rect, GraphScale gs,
    int KeyOn, int lblL0R1, GraphProperties GProperties, bool RoundingAuto, int RoundingDigit)
        {
        // Combines both variations: caller-supplied GProperties and rounding settings, with the
        // grid start still taken from Properties.GridYStart.
        long stat = 0;

        if (drawsurface.GetType().Name == "AreaGroup")
        {
            AreaGroup ag;
            ag = (AreaGroup)drawsurface;
            stat = iPlotGridY(ag, rect, gs, KeyOn, Properties.GridYStart,
                lblL0R1, GProperties, RoundingAuto,RoundingDigit);
        }

        if (drawsurface.GetType().Name == "Graphics")
        {
            Graphics g;
            g = (Graphics)drawsurface;
            stat = iPlotGridY(mode, g, rect, gs, KeyOn, Properties.GridYStart,
                lblL0R1, GProperties, RoundingAuto, RoundingDigit);
        }

        return stat;
    }

 
    }
}
