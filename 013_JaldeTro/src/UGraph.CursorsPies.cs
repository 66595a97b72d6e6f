/*
 * Draws graph cursors and pie-chart slices. Cursor code turns a point into pixels inside the plot
 * area, which is rect inset by Margin. It applies the per-series gain and offset, then optional
 * log10, then the scale's range, and passes the result to iDrawCursor. The Bitmap overloads keep
 * the chart pixels under the last cursor in Hcursor/Vcursor with their rectangles in Hrect/Vrect.
 * Each call paints those strips back, frees them and clones new strips before drawing, so a moving
 * cursor leaves no trail; cursorReset only frees them. Pie code draws a slice's top face, a rim
 * dropped by pieDepth and two flat side faces, either through GDI+ or as DynamicPDF paths added to
 * an AreaGroup.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using UDataClass;
using Color = System.Drawing.Color;
using Rectangle = System.Drawing.Rectangle;

namespace JaldeTro
{
   public partial class UGraph
   {
      /// <summary>
      /// Pixel-position cursor on a Graphics: returns 0 without drawing when cursorOnOff is not 1
      /// or when (xc, yc) lies outside the plot area; otherwise returns iDrawCursor's result.
      /// </summary>
      private long iPlotCursor(Graphics g, RectangleF rect, int xc, int yc)
      {
         if (cursorOnOff != 1) {
            return 0;
         }
         // Plot area is rect minus margins, e.g. rect (0,0,400,300) with margins left 40, top 10,
         // right 10, bottom 30 gives (40,10,350,260), so Right is 390 and Bottom is 270.
         RectangleF mr = new RectangleF(
           rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
           rect.Height - Margin.Top - Margin.Bottom);

         // Bounds are inclusive: a point exactly on mr.Left or mr.Right still passes.
         if (xc < mr.Left || mr.Right < xc) {
            return 0;
         }
         if (yc < mr.Top || mr.Bottom < yc) {
            return 0;
         }
         UnBuffered(g, rect);

         return iDrawCursor(0, g, rect, xc, yc);
      }

      /// <summary>
      /// Pixel-position cursor on a Bitmap. The old strips are painted back and the new ones saved
      /// before cursorOnOff is tested, so with the cursor off a call still erases the previous
      /// cursor and only skips the new drawing.
      /// </summary>
      private long iPlotCursor(Bitmap OChart, RectangleF rect, int xc, int yc)
      {
         RectangleF mr = new RectangleF(
            rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
            rect.Height - Margin.Top - Margin.Bottom);

         if (xc < mr.Left || mr.Right < xc) {
            return 0;
         }
         if (yc < mr.Top || mr.Bottom < yc) {
            return 0;
         }

         // Strip thickness: cursor.Width is truncated and raised to at least 2, and CSize is twice
         // that, e.g. Width 3 gives a 6-pixel strip.
         int width = (int)cursor.Width;
         if (width < 2) {
            width = 2;
         }
         int CSize = 2 * width;
         // Nothing is restored, saved or drawn (result 0) when the plot area is thinner than one
         // strip or larger than the bitmap; Hcursor/Vcursor then keep their earlier contents.
         if (mr.Width < CSize || mr.Height < CSize) {
            return 0;
         }
         if (mr.Width > OChart.Width || mr.Height > OChart.Height) {
            return 0;
         }
         Graphics g = Graphics.FromImage(OChart);

         // バッファがあったら転送し、バッファを開放
         if (Hcursor != null) {
            // A saved strip is painted back only while its size still matches the current plot
            // area; a strip taken at another plot size is dropped without painting.
            if (Hrect.Width == (int)mr.Width) {
               g.DrawImage(Hcursor, Hrect);
            }
            Hcursor.Dispose();
            Hcursor = null;
         }
         if (Vcursor != null) {
            if (Vrect.Height == (int)mr.Height) {
               g.DrawImage(Vcursor, Vrect);
            }
            Vcursor.Dispose();
            Vcursor = null;
         }

         // Clones keep the bitmap's own pixel format, so DrawImage puts back the same pixels.
         PixelFormat pf = OChart.PixelFormat;

         // 水平方向
         if (cursor.Type == 1 || cursor.Type == 0) {
            // Horizontal strip (Type 1 or 0): it is centred on yc and then clamped to stay inside
            // mr. With Top 10, Bottom 270 and width 3, yc 11 gives 8, raised to 10; yc 269 gives
            // 266, and 266+6 > 270 moves it to 264.
            int yctop = yc - width;
            if (yctop < (int)mr.Top) {
               yctop = (int)mr.Top;
            }
            if (yctop + CSize > (int)mr.Bottom) {
               yctop = (int)mr.Bottom - CSize;
            }
            Hrect = new Rectangle((int)mr.Left, yctop, (int)mr.Width, CSize);
            // The clone is taken before iDrawCursor paints, so it holds the chart without the
            // cursor and the next call can erase this cursor with it.
            Hcursor = OChart.Clone(Hrect, pf);
         }
         // 垂直方向
         if (cursor.Type == 2 || cursor.Type == 0) {
            // Vertical strip (Type 2 or 0), clamped between mr.Left and mr.Right the same way as
            // the horizontal strip.
            int xcleft = xc - width;
            if (xcleft < (int)mr.Left) {
               xcleft = (int)mr.Left;
            }
            if (xcleft + CSize > (int)mr.Right) {
               xcleft = (int)mr.Right - CSize;
            }
            Vrect = new Rectangle(xcleft, (int)mr.Top, CSize, (int)mr.Height);
            Vcursor = OChart.Clone(Vrect, pf);
         }
         // グラフにカーソルを書き込む。
         if (cursorOnOff != 1) {
            return 0;
         }

         return iDrawCursor(0, g, rect, xc, yc);
      }

      /// <summary>
      /// Data-position cursor on a Graphics: converts (X1, Y1) to pixels and draws directly; this
      /// overload has no cursorOnOff test, no bounds test and no strip buffering. Returns 3 when
      /// iScaleCheck fails.
      /// </summary>
      private long iPlotCursor(Graphics g, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
      {
         RectangleF mr = new RectangleF(
           rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
           rect.Height - Margin.Top - Margin.Bottom);

         // gs is stored in sc before iScaleCheck and iToLogScale run; the pixel mapping below also
         // reads sc's range.
         sc = gs;
         if (!iScaleCheck()) {  // uscale.check scale range  Is Scale ok?
            return 3;
         }
         iToLogScale();

         float X2, Y2;
         // seriesN outside 0..SeriesCnt-1 (including -1) uses the raw values; otherwise a
         // per-series linear map applies, e.g. XConst 2, XOffset 1, X1 5 gives X2 11.
         if (seriesN >= trace.SeriesCnt || seriesN < 0) {
            X2 = X1;
            Y2 = Y1;
         } else {
            X2 = X1 * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
            Y2 = Y1 * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
         }

         // Log axis: values at or below 1e-13 are clamped so Log10 stays finite (about -13)
         // instead of giving -Infinity or NaN; e.g. 1000 becomes 3.
         if (LogXOn == 1) {
            if (X2 <= 1e-13) {
               X2 = 1e-13f;
            }
            X2 = (float)Math.Log10(X2);
         }
         if (LogYOn == 1) {
            if (Y2 <= 1e-13) {
               Y2 = 1e-13f;
            }
            Y2 = (float)Math.Log10(Y2);
         }
         // 画面を倍率描くための定数
         float xc = (mr.Width) / (sc.Xmax - sc.Xmin);
         // Pixels per unit on each axis, e.g. plot width 350 over Xmin 0..Xmax 100 gives 3.5.
         float yc = (mr.Height) / (sc.Ymax - sc.Ymin);
         // 座標は左下左端を０点として数える
         X2 = mr.Left + (X2 - sc.Xmin) * xc;
         // Screen Y grows downward, so Ymin maps to mr.Bottom and Ymax to mr.Top. With Bottom 270,
         // height 260 and Y range 0..10 (26 px per unit), Y 5 gives 270-130 = 140; X 20 with Left
         // 40 and 3.5 px per unit gives 110.
         Y2 = mr.Bottom - (Y2 - sc.Ymin) * yc;
         return iDrawCursor(0, g, rect, X2, Y2);
      }

      /// <summary>
      /// Paints a stored bitmap onto g: with BMType 1 it is stretched into the margin-inset plot
      /// area, otherwise over the whole rect. A null bitmap draws nothing.
      /// </summary>
      public void UnBuffered(Bitmap OChart, Graphics g, RectangleF rect)
      {
         RectangleF mr;
         if (BMType == 1) {
            mr = new RectangleF(
               rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
               rect.Height - Margin.Top - Margin.Bottom);
         }
         else {
            mr = rect;
         }

         if (BMType == 1) {
            if (OChart != null) {
               g.DrawImage(OChart, mr);
            }
         }
         else {
            if (OChart != null) {
               g.DrawImage(OChart, rect);

            }
         }
      }

      /// <summary>
      /// Combines bitmap layers: each non-null entry is stretched onto one temporary bitmap in
      /// index order, so later layers cover earlier ones. The result is drawn once into the target
      /// area, which follows the same BMType rule as the single-bitmap overload.
      /// </summary>
      private void UnBuffered(Bitmap[] OChart, Graphics g, RectangleF rect)
      {
         RectangleF mr;
         if (BMType == 1) {
            mr = new RectangleF(
               rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
               rect.Height - Margin.Top - Margin.Bottom);
         }
         else {
            mr = rect;
         }

         int ub = OChart.GetUpperBound(0);
         // The temporary bitmap takes its resolution from g; Math.Abs keeps its size positive. An
         // empty array still draws this blank bitmap.
         Bitmap cBitmap = new Bitmap((int)Math.Abs(mr.Width), (int)Math.Abs(mr.Height), g);
         Graphics cg = Graphics.FromImage(cBitmap);
         for (int i = 0; i <= ub; i++) {
            if (OChart[i] != null) {
               cg.DrawImage(OChart[i], 0, 0, mr.Width, mr.Height);
            }

         }
         g.DrawImage(cBitmap, mr);
         cBitmap.Dispose();
         cBitmap = null;

      }


      /// <summary>
      /// Public entry for a data-position cursor on a Bitmap. It returns 0 when the plot size
      /// checks fail or the cursor is off, 3 when the scale check fails, and otherwise
      /// iDrawCursor's result.
      /// </summary>
      public long PlotCursor(Bitmap OChart, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
      {
         return (iPlotCursor(OChart, rect, X1, Y1, gs, seriesN));

      }


      /// <summary>
      /// Data-position counterpart of the pixel Bitmap overload: the same strip restore and save,
      /// at the mapped point. The size checks run before the scale check, so an undersized plot
      /// returns 0 even with a bad scale.
      /// </summary>
      private long iPlotCursor(Bitmap OChart, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
      {
         RectangleF mr = new RectangleF(
            rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
            rect.Height - Margin.Top - Margin.Bottom);

         int width = (int)cursor.Width;
         if (width < 2) {
            width = 2;
         }
         int CSize = 2 * width;
         if (mr.Width < CSize || mr.Height < CSize) {
            return 0;
         }
         if (mr.Width > OChart.Width || mr.Height > OChart.Height) {
            return 0;
         }
         sc = gs;
         if (!iScaleCheck()) {  // uscale.check scale range  Is Scale ok?
            return 3;
         }
         iToLogScale();

         float X2, Y2;
         if (seriesN >= trace.SeriesCnt || seriesN < 0) {
            X2 = X1;
            Y2 = Y1;
         }
         else {
            X2 = X1 * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
            Y2 = Y1 * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
         }

         if (LogXOn == 1) {
            if (X2 <= 1e-13) {
               X2 = 1e-13f;
            }
            X2 = (float)Math.Log10(X2);
         }
         if (LogYOn == 1) {
            if (Y2 <= 1e-13) {
               Y2 = 1e-13f;
            }
            Y2 = (float)Math.Log10(Y2);
         }
         // 画面を倍率描くための定数
         float xc = (mr.Width) / (sc.Xmax - sc.Xmin);
         float yc = (mr.Height) / (sc.Ymax - sc.Ymin);
         // 座標は左下左端を０点として数える
         X2 = mr.Left + (X2 - sc.Xmin) * xc;
         Y2 = mr.Bottom - (Y2 - sc.Ymin) * yc;

         Graphics g = Graphics.FromImage(OChart);

         // バッファがあったら転送し、バッファを開放
         if (Hcursor != null) {
            if (Hrect.Width == (int)mr.Width) {
               g.DrawImage(Hcursor, Hrect);
            }
            Hcursor.Dispose();
            Hcursor = null;
         }
         if (Vcursor != null) {
            if (Vrect.Height == (int)mr.Height) {
               g.DrawImage(Vcursor, Vrect);
            }
            Vcursor.Dispose();
            Vcursor = null;
         }

         PixelFormat pf = OChart.PixelFormat;

         // 水平方向
         if (cursor.Type == 1 || cursor.Type == 0) {
            // (int)Y2 truncates the mapped float. The clamping keeps the strip inside mr even when
            // the mapped point falls outside the plot area.
            int yctop = (int)Y2 - width;
            if (yctop < (int)mr.Top) {
               yctop = (int)mr.Top;
            }
            if (yctop + CSize > (int)mr.Bottom) {
               yctop = (int)mr.Bottom - CSize;
            }
            Hrect = new Rectangle((int)mr.Left, yctop, (int)mr.Width, CSize);
            Hcursor = OChart.Clone(Hrect, pf);
         }
         // 垂直方向
         if (cursor.Type == 2 || cursor.Type == 0) {
            int xcleft = (int)X2 - width;
            if (xcleft < (int)mr.Left) {
               xcleft = (int)mr.Left;
            }
            if (xcleft + CSize > (int)mr.Right) {
               xcleft = (int)mr.Right - CSize;
            }
            Vrect = new Rectangle(xcleft, (int)mr.Top, CSize, (int)mr.Height);
            Vcursor = OChart.Clone(Vrect, pf);
         }
         // グラフにカーソルを書き込む。
         if (cursorOnOff != 1) {
            return 0;
         }

         // The unrounded float position goes to iDrawCursor, so the strip centre can differ from
         // the drawn line by under one pixel.
         return iDrawCursor(0, g, rect, X2, Y2);

      }

      /// <summary>
      /// Finds the index of the point in xy nearest to pixel (xc, yc). Returns -1 for an array not
      /// based at 0, and -999 when the scale check fails, the pixel is outside the plot area or the
      /// array is empty. xy is overwritten in place with pixel coordinates.
      /// </summary>
      private int iCoordToIndexX(RectangleF rect, PointF[] xy, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
      {
         int maxNdx, minNdx;

         maxNdx = xy.GetUpperBound(0);
         minNdx = xy.GetLowerBound(0);
         if (minNdx != 0) {
            return -1;
         }
         int dataN = maxNdx + 1;

         float Xc1, Yc1;
         double d = 0;
         int Xln;
         int Yln;

         // Starting best squared distance: points 10000 or more pixels away (squared distance of
         // 1e8 or more) are never picked.
         double Dm = 9.9999999e+7;
         int val = -999;

         sc = gs;
         if (!iScaleCheck()) {  // uscale.check scale range  Is Scale ok?
            return val;
         }
         iToLogScale();

         RectangleF mr = new RectangleF(
            rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
            rect.Height - Margin.Top - Margin.Bottom);

         if (xc < (int)mr.Left || xc > (int)mr.Right) {
            return val;
         }
         if (yc < (int)mr.Top || yc > (int)mr.Bottom) {
            return val;
         }


         // 画面を倍率描くための定数
         float xrConst = (mr.Width) / (sc.Xmax - sc.Xmin);
         float yrConst = (mr.Height) / (sc.Ymax - sc.Ymin);
         // 座標は左下左端を０点として数える
         for (int i = 0; i < dataN; i++) {
            Xc1 = xy[i].X;
            Yc1 = xy[i].Y;
            if (LogXOn == 1) {
               if (Xc1 <= 1e-13) {
                  Xc1 = 1e-13f;
               }
               Xc1 = (float)Math.Log10(Xc1);
            }
            if (LogYOn == 1) {
               if (Yc1 <= 1e-13) {
                  Yc1 = 1e-13f;
               }
               Yc1 = (float)Math.Log10(Yc1);
            }
            // The write-back uses the same mapping as the cursor code, so the caller's array holds
            // screen pixels after the call.
            xy[i].X = mr.Left + (Xc1 - sc.Xmin) * xrConst;
            xy[i].Y = mr.Bottom - (Yc1 - sc.Ymin) * yrConst;
         }

         for (int i = 0; i < dataN; i++) {
            // Positions are truncated before measuring, e.g. point (110.7, 140.2) against click
            // (112, 138) gives offsets -2 and 2, so d is 8 when FocusXY is 0, 4 when it is 1 and 4
            // when it is 2.
            Xln = (int)xy[i].X - xc;
            Yln = (int)xy[i].Y - yc;
            // FocusXY 0 uses full distance, 1 only X, 2 only Y. Any other value leaves d at 0, so
            // index 0 is returned.
            if (FocusXY == 0) {
               d = (double)Xln * (double)Xln + (double)Yln * (double)Yln;
            }
            if (FocusXY == 1) {
               d = (double)Xln * (double)Xln;
            }
            if (FocusXY == 2) {
               d = (double)Yln * (double)Yln;
            }
            // The strict comparison keeps the lowest index when distances tie.
            if (Dm > d) {
               Dm = d;
               val = i;
            }
         }

         return val;
      }

      // Multi trace Mode
      private long iPlotCursorM(Bitmap OChart, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
      {
         // Same mapping as the data-position Bitmap overload, but Hcursor/Vcursor are not touched,
         // so several cursors drawn in a row stay on the bitmap together.
         RectangleF mr = new RectangleF(
            rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right,
            rect.Height - Margin.Top - Margin.Bottom);
         int width = (int)cursor.Width;
         if (width < 2) {
            width = 2;
         }
         int CSize = 2 * width;
         if (mr.Width < CSize || mr.Height < CSize) {
            return 0;
         }
         if (mr.Width > OChart.Width || mr.Height > OChart.Height) {
            return 0;
         }

         sc = gs;
         if (!iScaleCheck()) {  // uscale.check scale range  Is Scale ok?
            return 3;
         }
         iToLogScale();

         float X2, Y2;
         if (seriesN >= trace.SeriesCnt || seriesN < 0) {
            X2 = X1;
            Y2 = Y1;
         }
         else {
            X2 = X1 * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
            Y2 = Y1 * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
         }

         if (LogXOn == 1) {
            if (X2 <= 1e-13) {
               X2 = 1e-13f;
            }
            X2 = (float)Math.Log10(X2);
         }
         if (LogYOn == 1) {
            if (Y2 <= 1e-13) {
               Y2 = 1e-13f;
            }
            Y2 = (float)Math.Log10(Y2);
         }
         // 画面を倍率描くための定数
         float xc = (mr.Width) / (sc.Xmax - sc.Xmin);
         float yc = (mr.Height) / (sc.Ymax - sc.Ymin);
         // 座標は左下左端を０点として数える
         X2 = mr.Left + (X2 - sc.Xmin) * xc;
         Y2 = mr.Bottom - (Y2 - sc.Ymin) * yc;

         Graphics g = Graphics.FromImage(OChart);
         if (cursorOnOff != 1) {
            return 0;
         }

         return iDrawCursor(0, g, rect, X2, Y2);
      }


      // X軸上のカーソルX,Y方向にそれぞれ、cursorCount本を指定値ずつ離して一度に描く
      public long PlotCursorMX(object drawsurface, RectangleF rect, float XSpacing,
                                   int datapoints, GraphScale gs, int cursorCount, float cursorSpacing, bool isOctave)
      {
         // Draws cursorCount cursors in one pass, starting at the X value of sample curNdx. Only a
         // surface whose runtime type is named Bitmap is drawn on; any other surface leaves the
         // result at 0. Returns the last iPlotCursorM result.
         if (cursorOnOff != 1) {
            return 0;
         }
         int end, begin, i;
         float xdata;
         begin = 0;
         end = datapoints - 1;

         // X方向の数
         i = curNdx;
         // curNdx outside 0..datapoints-1 falls back to sample 0; with datapoints 0, end is -1, so
         // every curNdx falls back.
         if (curNdx < begin || curNdx > end) {
            i = begin;
         }
         // データの数値を取得
         if (XspacingLogLin == 1) {
            xdata = (float)Math.Pow(XSpacing, i) * Xbegin;
         }
         else {
            xdata = XSpacing * i + Xbegin;
         }

         long flag = 0;
         if (drawsurface.GetType().Name == "Bitmap") {
            Bitmap OChart = (Bitmap)drawsurface;
            // Y is fixed at 1.0 and seriesN -1 skips per-series scaling, so only the X value
            // decides the position.
            flag = iPlotCursorM(OChart, rect, xdata, 1.0f, gs, -1);
         }

         // Each further cursor is offset from the one before it: in octave mode xdata is
         // multiplied by 2*cursorSpacing (spacing 1 doubles: 160, 320, 640), otherwise
         // cursorSpacing is added. cursorCount 1 or less draws only the first.
         for (int ndx = 1; ndx < cursorCount; ndx++) {
            if (isOctave) {
               xdata *= 2f * cursorSpacing;
            }
            else {
               xdata += cursorSpacing;
            }
            if (drawsurface.GetType().Name == "Bitmap") {
               Bitmap OChart = (Bitmap)drawsurface;
               flag = iPlotCursorM(OChart, rect, xdata, 1.0f, gs, -1);
            }
         }

         return flag;
      }

      /// <summary>
      /// Frees the saved strips without painting them back, so the next buffered cursor call
      /// restores nothing and the last cursor stays in the chart pixels.
      /// </summary>
      public void cursorReset()
      {
         if (Hcursor != null) {
            Hcursor.Dispose();
            Hcursor = null;
         }
         if (Vcursor != null) {
            Vcursor.Dispose();
            Vcursor = null;
         }
      }


      /// <summary>
      /// Top face of a pie slice. mode 1 draws on g; any other mode draws on Chart through a new
      /// Graphics. Angles are GDI+ degrees, measured clockwise from the positive X axis. Slices
      /// under 1 pixel wide or high are skipped.
      /// </summary>
      private void iDrawPie(int mode, Graphics g, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
      {
         Graphics pg;
         // The clip is one pixel larger on each side so the outline stroke along the ellipse edge
         // is not cut off.
         RectangleF Rect2 = new RectangleF(Rect.Left - 1f, Rect.Top - 1f, Rect.Width + 2f, Rect.Height + 2f);
         if (Rect.Width < 1f || Rect.Height < 1f) {
            return;
         }
         if (mode == 1) {
            pg = g;
         }
         else {
            pg = Graphics.FromImage(Chart);
         }
         pg.SetClip(Rect2);


         SolidBrush pfore = new SolidBrush(fillColor);
         Pen plPen = new Pen(pieProperties.pieLineColor, pieProperties.pieLine);
         GraphicsPath gpPath = new GraphicsPath();
         // The arc is used only for its points: a start point followed by groups of three Bezier
         // points. The loop steps i by 3, so a one-segment arc (4 points, nElem 3) draws one
         // Bezier.
         gpPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         PointF[] gpPoints = gpPath.PathPoints;
         int nElem = gpPoints.GetUpperBound(0);

         if (pieProperties.pieLine > 0f) {
            for (int i = 0; i < nElem; ) {
               i += 3;
               pg.DrawBezier(plPen, gpPoints[i - 3], gpPoints[i - 2], gpPoints[i - 1], gpPoints[i]);
            }
            // Two radii, from the arc end to the centre and from the centre back to the arc start,
            // close the wedge outline.
            pg.DrawLine(plPen, gpPoints[nElem].X, gpPoints[nElem].Y,
                                   (Rect.Left + Rect.Width / 2), (Rect.Top + Rect.Height / 2));
            pg.DrawLine(plPen, (Rect.Left + Rect.Width / 2), (Rect.Top + Rect.Height / 2),
                               gpPoints[0].X, gpPoints[0].Y);
         }
         // The fill is drawn after the outline, so it covers the inner half of the outline stroke.
         pg.FillPie(pfore, Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);


         pfore.Dispose();
         plPen.Dispose();
         gpPath.Dispose();
         // The clip is reset because pg may be the caller's own Graphics.
         pg.ResetClip();

      }


      /// <summary>
      /// PDF form of the top face, added to areagroup; mode is not read. With pieLine 0 the stroke
      /// colour is the fill colour. The path starts at the arc start and adds one curve per Bezier
      /// group (end point i, control points i-2 and i-1). It then runs straight to the centre and
      /// back to the start.
      /// </summary>
      private void iDrawPie(int mode, AreaGroup areagroup, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
      {

         float w = pieProperties.pieLine;
         byte r = fillColor.R;
         byte g = fillColor.G;
         byte b = fillColor.B;
         ceTe.DynamicPDF.Color pfore = new ceTe.DynamicPDF.RgbColor(r, g, b);
         ceTe.DynamicPDF.Color plPen;
         if (pieProperties.pieLine > 0f) {
            r = pieProperties.pieLineColor.R;
            g = pieProperties.pieLineColor.G;
            b = pieProperties.pieLineColor.B;
            plPen = new ceTe.DynamicPDF.RgbColor(r, g, b);
         }
         else {
            plPen = pfore;
         }
         GraphicsPath gpPath = new GraphicsPath();
         gpPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         PointF[] gpPoints = gpPath.PathPoints;
         int nElem = gpPoints.GetUpperBound(0);

         ceTe.DynamicPDF.PageElements.Path path = new ceTe.DynamicPDF.PageElements.Path(gpPoints[0].X, gpPoints[0].Y, plPen, pfore,
            w, LineStyle.Solid, true);
         for (int i = 0; i < nElem; ) {
            i += 3;
            path.SubPaths.Add(new CurveSubPath(gpPoints[i].X, gpPoints[i].Y, gpPoints[i - 2].X, gpPoints[i - 2].Y,
               gpPoints[i - 1].X, gpPoints[i - 1].Y));
         }
         path.SubPaths.Add(new LineSubPath(Rect.Left + Rect.Width / 2, Rect.Top + Rect.Height / 2));
         path.SubPaths.Add(new LineSubPath(gpPoints[0].X, gpPoints[0].Y));

         areagroup.Add(path);
         gpPath.Dispose();
      }

      /// <summary>
      /// Front rim as one closed GDI+ path. The top arc is reversed (end to start), a line drops
      /// pieDepth, the arc repeats pieDepth lower (start to end), and a line climbs back to the top
      /// end. The fill is darkened by colorRatioFS, e.g. (200,100,50) at 0.6 gives (120,60,30).
      /// </summary>
      private void iDrawPieFrontOld(int mode, Graphics g, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
      {
         Graphics pg;
         // The clip extends pieDepth further down so the lowered arc is not cut off.
         RectangleF Rect2 = new RectangleF(Rect.Left - 1f, Rect.Top - 1f, Rect.Width + 2f, Rect.Height + 2f + pieProperties.pieDepth);
         if (Rect.Width < 1f || Rect.Height < 1f) {
            return;
         }
         if (mode == 1) {
            pg = g;
         }

         else {
            pg = Graphics.FromImage(Chart);
         }
         pg.SetClip(Rect2);

         int r = (int)(fillColor.R * pieProperties.colorRatioFS);
         int gg = (int)(fillColor.G * pieProperties.colorRatioFS);
         int b = (int)(fillColor.B * pieProperties.colorRatioFS);
         Color fillColorFS = Color.FromArgb(r, gg, b);

         SolidBrush pfore = new SolidBrush(fillColorFS);
         Pen plPen = new Pen(pieProperties.pieLineColor, pieProperties.pieLine);
         GraphicsPath gpPath = new GraphicsPath();
         gpPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);

         PointF gpTopPoint = gpPath.PathPoints[0];
         PointF gpBottomPoint = gpPath.GetLastPoint();
         gpPath.Reverse();
         gpPath.AddLine(gpTopPoint.X, gpTopPoint.Y, gpTopPoint.X, gpTopPoint.Y + pieProperties.pieDepth);
         gpPath.AddArc(Rect.Left, Rect.Top + pieProperties.pieDepth, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         gpPath.AddLine(gpBottomPoint.X, gpBottomPoint.Y + pieProperties.pieDepth, gpBottomPoint.X, gpBottomPoint.Y);

         if (pieProperties.pieLine > 0f) {
            pg.DrawPath(plPen, gpPath);
         }

         pg.FillPath(pfore, gpPath);


         plPen.Dispose();
         pfore.Dispose();
         gpPath.Dispose();
         pg.ResetClip();
      }

      /// <summary>
      /// Front rim drawn as an outline plus a fill. The outline is the top arc's Beziers and a
      /// vertical edge at the arc end, then the lowered arc's Beziers in reverse and a vertical
      /// edge at the arc start. It is drawn before the fill, in the colorRatioFS-darkened colour.
      /// </summary>
      private void iDrawPieFront(int mode, Graphics g, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
      {
         Graphics pg;
         RectangleF Rect2 = new RectangleF(Rect.Left - 1f, Rect.Top - 1f, Rect.Width + 2f, Rect.Height + 2f + pieProperties.pieDepth);
         if (Rect.Width < 1f || Rect.Height < 1f) {
            return;
         }
         if (mode == 1) {
            pg = g;
         }

         else {
            pg = Graphics.FromImage(Chart);
         }
         pg.SetClip(Rect2);

         int r = (int)(fillColor.R * pieProperties.colorRatioFS);
         int gg = (int)(fillColor.G * pieProperties.colorRatioFS);
         int b = (int)(fillColor.B * pieProperties.colorRatioFS);
         Color fillColorFS = Color.FromArgb(r, gg, b);

         SolidBrush pfore = new SolidBrush(fillColorFS);
         Pen plPen = new Pen(pieProperties.pieLineColor, pieProperties.pieLine);
         GraphicsPath gpPath = new GraphicsPath();
         gpPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         PointF[] gpPoints = gpPath.PathPoints;
         int nElem = gpPoints.GetUpperBound(0);

         //   パスの外線を重ねて描く
         if (pieProperties.pieLine > 0f) {
            for (int i = 0; i < nElem; ) {
               i += 3;
               pg.DrawBezier(plPen, gpPoints[i - 3], gpPoints[i - 2], gpPoints[i - 1], gpPoints[i]);
            }
            // gpPoints[nElem] is the top arc's end point; this edge drops from it by pieDepth.
            pg.DrawLine(plPen, gpPoints[nElem].X, gpPoints[nElem].Y,
                                   gpPoints[nElem].X, (gpPoints[nElem].Y + pieProperties.pieDepth));
         }

         gpPath.Reverse();
         // PathPoints returns a copy, so shifting gpPoints down by pieDepth moves only the points
         // used for the lower outline and leaves gpPath as the reversed top arc.
         gpPoints = gpPath.PathPoints;
         for (int i = 0; i <= nElem; i++) {
            gpPoints[i].Y = gpPoints[i].Y + pieProperties.pieDepth;
         }
         if (pieProperties.pieLine > 0f) {
            for (int i = 0; i < nElem; ) {
               i += 3;
               pg.DrawBezier(plPen, gpPoints[i - 3], gpPoints[i - 2], gpPoints[i - 1], gpPoints[i]);
            }
            // After reversal, gpPoints[nElem] is the arc start moved down, so this edge climbs
            // back to the top arc's start.
            pg.DrawLine(plPen, gpPoints[nElem].X, gpPoints[nElem].Y,
                                   gpPoints[nElem].X, (gpPoints[nElem].Y - pieProperties.pieDepth));
         }

         // The lowered arc is appended to the reversed top arc in the same figure, so GDI+ joins
         // top start to lower start. FillPath then closes from the lower end back to the top end,
         // giving the rim band.
         gpPath.AddArc(Rect.Left, Rect.Top + pieProperties.pieDepth, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         pg.FillPath(pfore, gpPath);

         plPen.Dispose();
         pfore.Dispose();
         gpPath.Dispose();
         pg.ResetClip();
      }


      /// <summary>
      /// PDF rim: starting at the top arc end, curves follow the reversed top arc to its start,
      /// then a line drops pieDepth. Curves follow the lowered arc forward, then a line climbs
      /// pieDepth back to the starting point, closing the band. mode is not read.
      /// </summary>
      private void iDrawPieFront(int mode, AreaGroup areagroup, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
      {
         float w = (float)pieProperties.pieLine;
         byte r = (byte)(fillColor.R * pieProperties.colorRatioFS);
         byte g = (byte)(fillColor.G * pieProperties.colorRatioFS);
         byte b = (byte)(fillColor.B * pieProperties.colorRatioFS);
         ceTe.DynamicPDF.Color pfore = new ceTe.DynamicPDF.RgbColor(r, g, b);
         ceTe.DynamicPDF.Color plPen;
         if (pieProperties.pieLine > 0f) {
            r = pieProperties.pieLineColor.R;
            g = pieProperties.pieLineColor.G;
            b = pieProperties.pieLineColor.B;
            plPen = new ceTe.DynamicPDF.RgbColor(r, g, b);
         }
         else {
            plPen = pfore;
         }


         GraphicsPath gpPath = new GraphicsPath();
         gpPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         gpPath.Reverse();
         PointF[] gpPoints = gpPath.PathPoints;
         int nElem = gpPoints.GetUpperBound(0);
         ceTe.DynamicPDF.PageElements.Path path = new ceTe.DynamicPDF.PageElements.Path(gpPoints[0].X, gpPoints[0].Y, plPen, pfore,
            w, LineStyle.Solid, true);
         for (int i = 0; i < nElem; ) {
            i += 3;
            path.SubPaths.Add(new CurveSubPath(gpPoints[i].X, gpPoints[i].Y, gpPoints[i - 2].X, gpPoints[i - 2].Y,
               gpPoints[i - 1].X, gpPoints[i - 1].Y));
         }
         // The reversed path's last point is the arc start; the line drops pieDepth from it.
         path.SubPaths.Add(new LineSubPath(gpPoints[nElem].X, gpPoints[nElem].Y + pieProperties.pieDepth));

         gpPath.Reset();
         gpPath.AddArc(Rect.Left, Rect.Top + pieProperties.pieDepth, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         gpPoints = gpPath.PathPoints;
         // nElem from the top arc also indexes the lowered arc, which has the same sweep and so
         // the same point count.
         for (int i = 0; i < nElem; ) {
            i += 3;
            path.SubPaths.Add(new CurveSubPath(gpPoints[i].X, gpPoints[i].Y, gpPoints[i - 2].X, gpPoints[i - 2].Y,
               gpPoints[i - 1].X, gpPoints[i - 1].Y));
         }
         path.SubPaths.Add(new LineSubPath(gpPoints[nElem].X, gpPoints[nElem].Y - pieProperties.pieDepth));

         areagroup.Add(path);

         gpPath.Dispose();
      }

      /// <summary>
      /// Two flat side faces of a slice, each a quadrilateral joining an arc end point and the
      /// centre at top and at pieDepth below. With Rect (0,0,200,100) and depth 20, a slice
      /// starting at 0° has the start face (200,50), (200,70), (100,70), (100,50).
      /// </summary>
      private void iDrawPieSides(int mode, Graphics g, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
      {
         Graphics pg;
         RectangleF Rect2 = new RectangleF(Rect.Left - 1f, Rect.Top - 1f, Rect.Width + 2f, Rect.Height + 2f + pieProperties.pieDepth);
         if (Rect.Width < 1f || Rect.Height < 1f) {
            return;
         }
         if (mode == 1) {
            pg = g;
         }
         else {
            pg = Graphics.FromImage(Chart);
         }
         pg.SetClip(Rect2);

         int r = (int)(fillColor.R * pieProperties.colorRatioFS);
         int gg = (int)(fillColor.G * pieProperties.colorRatioFS);
         int b = (int)(fillColor.B * pieProperties.colorRatioFS);
         Color fillColorFS = Color.FromArgb(r, gg, b);

         SolidBrush pfore = new SolidBrush(fillColorFS);
         Pen plPen = new Pen(pieProperties.pieLineColor, pieProperties.pieLine);
         GraphicsPath gpPath = new GraphicsPath();
         PointF[] startLSide = new PointF[4];
         PointF[] endLSide = new PointF[4];
         //  横からの線を１本書く
         gpPath.AddArc(Rect.Left, Rect.Top, Rect.Width, Rect.Height, StartAngle, SweepAngle);
         // Only the arc's first and last points are used; the arc itself is not drawn here.
         startLSide[0] = gpPath.PathPoints[0];
         endLSide[0] = gpPath.GetLastPoint();
         startLSide[1].X = startLSide[0].X;
         startLSide[1].Y = startLSide[0].Y + pieProperties.pieDepth;
         startLSide[2].X = (Rect.Left + Rect.Width / 2);
         startLSide[2].Y = (Rect.Top + Rect.Height / 2) + pieProperties.pieDepth;
         startLSide[3].X = startLSide[2].X;
         startLSide[3].Y = startLSide[2].Y - pieProperties.pieDepth;
         endLSide[1].X = endLSide[0].X;
         endLSide[1].Y = endLSide[0].Y + pieProperties.pieDepth;
         endLSide[2].X = (Rect.Left + Rect.Width / 2);
         endLSide[2].Y = (Rect.Top + Rect.Height / 2) + pieProperties.pieDepth;
         endLSide[3].X = endLSide[2].X;
         endLSide[3].Y = endLSide[2].Y - pieProperties.pieDepth;
         if (pieProperties.pieLine > 0f) {
            pg.DrawLine(plPen, startLSide[0], startLSide[1]);
            pg.DrawLine(plPen, startLSide[1], startLSide[2]);
            pg.DrawLine(plPen, startLSide[2], startLSide[3]);
            pg.DrawLine(plPen, startLSide[3], startLSide[0]);
            pg.DrawLine(plPen, endLSide[0], endLSide[1]);
            pg.DrawLine(plPen, endLSide[1], endLSide[2]);
            pg.DrawLine(plPen, endLSide[2], endLSide[3]);
            pg.DrawLine(plPen, endLSide[3], endLSide[0]);
         }

         // AddLines adds an open four-point figure, which FillPath closes back to the first point;
         // the outline above draws all four edges itself.
         gpPath.Reset();
         gpPath.AddLines(startLSide);
         pg.FillPath(pfore, gpPath);
         gpPath.Reset();
         gpPath.AddLines(endLSide);
         pg.FillPath(pfore, gpPath);

         pfore.Dispose();
         plPen.Dispose();
         gpPath.Dispose();
         pg.ResetClip();
      }
   }
}
