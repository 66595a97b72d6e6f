/*
 * Turns data arrays and corner pairs into drawings on either a GDI+ Graphics surface or a
 * DynamicPDF AreaGroup: polylines, curves, point symbols, vertical bars, pie sectors and
 * rectangles. The public PlotLines overloads and the private oPlotXY overloads share one pattern:
 * they settle which sub-index of a 2-D or 3-D array to read, clamp the requested index range to
 * what the arrays hold, and fill a zero-based PointF array through ArrXToFloat and ArrYToFloat.
 * PlotLines then hands that array to iPlotLines, while oPlotXY hands it to iPlotXY. iPlotXY maps
 * data to pixels through the margins, GraphScale and log settings, then dispatches to one of two
 * iDrawXY overloads by surface type. The class fields arrDim1, arrDim2, arrXDim1, arrXDim2, sc and
 * Chart carry state from one call to the next, and sc must be assigned before iScaleCheck and
 * iToLogScale run.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using UDataClass;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using Color = System.Drawing.Color;
using Rectangle = System.Drawing.Rectangle;

namespace JaldeTro
{
	// グラフクラス
	public partial class UGraph
	{
        #region

        //////////////////////////////////////////////////
        // ○矩形プロット. 通常は目盛線の描画に使用.
        /// <summary>
        /// 矩形プロット. 通常は目盛線の描画に使用.
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="X0"></param>
        /// <param name="Y0"></param>
        /// <param name="X1"></param>
        /// <param name="Y1"></param>
        /// <param name="gs"></param>
        /// <param name="lineColor"></param>
        /// <param name="lineWidth"></param>
        /// <param name="lineStyle"></param>
        /// <param name="isFill"></param>
        /// <param name="fillColor"></param>
        /// <returns></returns>
        public Int64 PlotRectangleF(Int32 mode, Object drawsurface, RectangleF rect, Single X0, Single Y0, Single X1, Single Y1, GraphScale gs, 
                                            Color lineColor, Single lineWidth, DashStyle lineStyle, Boolean isFill, Color fillColor)
        {
            // Only two corners are packed here, and iDrawRect reads xy[0] and xy[1] as opposite
            // corners, so their order does not matter.
            PointF[] xy = new PointF[2];

            xy[0].X = X0;
            xy[0].Y = Y0;

            xy[1].X = X1;
            xy[1].Y = Y1;

            // The return value comes from iDrawRect: 0 on success, 1 for a non-zero-based array,
            // or 3 when the scale check fails.
            return iDrawRect(mode, drawsurface, rect, xy, gs, lineColor, lineWidth, lineStyle, isFill, fillColor);
            
        }

        #endregion

        #region PlotPie: 扇形プロットルーチン
        /// <summary>
        /// 扇形プロットルーチン
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="color"></param>
        /// <param name="percent"></param>
        /// <param name="Bndx"></param>
        /// <param name="Endx"></param>
        /// <returns></returns>
        public Int64 PlotPie(Int32 mode, Object drawsurface, RectangleF rect, Color[] color, Single[] percent, Int32 Bndx, Int32 Endx)
        {
            Int64 ret = 0;

            // Dispatch goes by the runtime type's short name, so any type named AreaGroup is sent
            // to the PDF routine. A surface of neither type leaves ret at 0, and a null surface
            // throws at GetType.
            if (drawsurface.GetType().Name == "AreaGroup") //PDF
            {
                AreaGroup g = (AreaGroup)drawsurface;

                ret = iPlotPie(g, rect, color, percent, Bndx, Endx);
            }

            if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                // Only the Graphics path receives mode; the PDF overload of iPlotPie takes none.
                ret = iPlotPie(mode, g, rect, color, percent, Bndx, Endx);
            }
            return ret;
        }

        #endregion
        
        #region

        //////////////////////////////////////////////////
        // ○Y配列のみ. X配列はスケーリングに従って等間隔で発生する
        /// <summary>
        /// Y配列のみ. X配列はスケーリングに従って等間隔で発生する
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="XSpacing"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="lineColor"></param>
        /// <param name="lineWidth"></param>
        /// <param name="lineStyle"></param>
        /// <param name="Bndx"></param>
        /// <param name="Endx"></param>
        /// <param name="isFill"></param>
        /// <param name="fillColor"></param>
        /// <returns></returns>
		public Int64 PlotLines(Int32 mode, Object drawsurface, RectangleF rect, Single XSpacing, Array Y, GraphScale gs, 
                                        Color lineColor, Single lineWidth, DashStyle lineStyle, Int32 Bndx, Int32 Endx, Boolean isFill, Color fillColor)
		{
			// Delegates with identity settings: no reference line, Yref 0, X and Y multipliers of
			// 1, and offsets of 0.
			return PlotLines(mode, drawsurface, rect, XSpacing, Y, gs, lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, false, 0f, 1f, 1f, 0f, 0f);
		}

        /// <summary>
        /// Y配列のみ. X配列はスケーリングに従って等間隔で発生する
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="XSpacing"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="lineColor"></param>
        /// <param name="lineWidth"></param>
        /// <param name="lineStyle"></param>
        /// <param name="Bndx"></param>
        /// <param name="Endx"></param>
        /// <param name="isFill"></param>
        /// <param name="fillColor"></param>
        /// <param name="isdrawtoYref"></param>
        /// <param name="Yref"></param>
        /// <returns></returns>
		public Int64 PlotLines(Int32 mode, Object drawsurface, RectangleF rect, Single XSpacing, Array Y, GraphScale gs, 
                                        Color lineColor, Single lineWidth, DashStyle lineStyle, Int32 Bndx, Int32 Endx, Boolean isFill, Color fillColor,
                                        Boolean isdrawtoYref, Single Yref)
		{
			// Keeps the caller's reference-line settings but applies the identity multipliers 1
			// and offsets 0.
			return PlotLines(mode, drawsurface, rect, XSpacing, Y, gs, lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, isdrawtoYref, Yref, 1f, 1f, 0f, 0f);
		}

        /// <summary>
        /// Y配列のみ. X配列はスケーリングに従って等間隔で発生する
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="XSpacing"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="lineColor"></param>
        /// <param name="lineWidth"></param>
        /// <param name="lineStyle"></param>
        /// <param name="Bndx"></param>
        /// <param name="Endx"></param>
        /// <param name="isFill"></param>
        /// <param name="fillColor"></param>
        /// <param name="isdrawtoYref"></param>
        /// <param name="Yref"></param>
        /// <param name="XConst"></param>
        /// <param name="YConst"></param>
        /// <param name="XOffset"></param>
        /// <param name="YOffset"></param>
        /// <returns></returns>
		public Int64 PlotLines(Int32 mode, Object drawsurface, RectangleF rect, Single XSpacing, Array Y, GraphScale gs, 
                                    Color lineColor, Single lineWidth, DashStyle lineStyle, Int32 Bndx, Int32 Endx, Boolean isFill, Color fillColor,
                                    Boolean isdrawtoYref, Single Yref, Single XConst, Single YConst, Single XOffset, Single YOffset)
		{
			// Only dimension 0 of Y is the point index; higher dimensions select which series or
			// sub-series to read.
			Int32 Ymax = Y.GetUpperBound(0);
			Int32 Ymin = Y.GetLowerBound(0);
            Int32 i, j;
			if (Y.Rank >= 2)
			{
                i = Y.GetUpperBound(1);
				j = Y.GetLowerBound(1);
				// arrDim1 is a field that persists between calls. When it falls outside this
				// array's second dimension, it is reset to the lower bound and stays there for
				// later calls.
				if (this.arrDim1 < j || this.arrDim1 > i)
				{
					this.arrDim1 = j;
				}
			}
			if (Y.Rank >= 3)
			{
                i = Y.GetUpperBound(2);
                j = Y.GetLowerBound(2);
				if (this.arrDim2 < j || this.arrDim2 > i)
				{
					this.arrDim2 = j;
				}
			}
            Int32 tmp;
			// Reversed bounds are accepted and swapped, so Bndx 120 with Endx 10 behaves like 10
			// to 120.
			if (Bndx > Endx)
			{
				tmp = Bndx;
				Bndx = Endx;
				Endx = tmp;
			}
			if (Bndx < Ymin)
			{
				Bndx = Ymin;
			}
			if (Endx > Ymax)
			{
				Endx = Ymax;
			}
			// Example: if Y spans 0..99 and the swapped range is 10..120, Endx clamps to 99 and
			// length is 90. If the range is 150..200, Endx clamps to 99, length is -50, and the
			// check below returns -3 before any allocation.
			Int32 length = Endx - Bndx + 1;
			if (Endx < Bndx)
			{
				return -3L;
			}
			PointF[] xy = new PointF[length];
			// X is generated from XSpacing rather than read, and it uses the arrXDim fields. Those
			// fields are only validated by the X-array overloads.
			ArrXToFloat(XSpacing, Bndx, this.arrXDim1, this.arrXDim2, xy);
			ArrYToFloat(Y, Bndx, this.arrDim1, this.arrDim2, xy);
			// xy is always freshly allocated and zero-based, so the lower-bound check in the
			// drawing routines passes.
			return iPlotLines(mode, drawsurface, rect, xy, gs, lineColor, lineWidth, lineStyle, isFill, fillColor, isdrawtoYref, Yref, XConst, YConst, XOffset, YOffset);
		}

        /// <summary>
        /// X,Y配列を指定する.
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="X"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="lineColor"></param>
        /// <param name="lineWidth"></param>
        /// <param name="lineStyle"></param>
        /// <param name="Bndx"></param>
        /// <param name="Endx"></param>
        /// <param name="isFill"></param>
        /// <param name="fillColor"></param>
        /// <returns></returns>
		public Int64 PlotLines(Int32 mode, Object drawsurface, RectangleF rect, Array X, Array Y, GraphScale gs, 
                                        Color lineColor, Single lineWidth, DashStyle lineStyle, Int32 Bndx, Int32 Endx, Boolean isFill, Color fillColor)
		{
			// Same identity defaults as the spacing variant: no reference line, multipliers 1,
			// offsets 0.
			return PlotLines(mode, drawsurface, rect, X, Y, gs, lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, false, 0f, 1f, 1f, 0f, 0f);
		}

        /// <summary>
        /// X,Y配列を指定する.
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="X"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="lineColor"></param>
        /// <param name="lineWidth"></param>
        /// <param name="lineStyle"></param>
        /// <param name="Bndx"></param>
        /// <param name="Endx"></param>
        /// <param name="isFill"></param>
        /// <param name="fillColor"></param>
        /// <param name="isdrawtoYref"></param>
        /// <param name="Yref"></param>
        /// <returns></returns>
		public Int64 PlotLines(Int32 mode, Object drawsurface, RectangleF rect, Array X, Array Y, GraphScale gs, 
                                        Color lineColor, Single lineWidth, DashStyle lineStyle, Int32 Bndx, Int32 Endx, Boolean isFill, Color fillColor,
                                        Boolean isdrawtoYref, Single Yref)
		{
			// The reference-line arguments pass through unchanged, while scaling stays at the
			// identity.
			return PlotLines(mode, drawsurface, rect, X, Y, gs, lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, isdrawtoYref, Yref, 1f, 1f, 0f, 0f);
		}

        /// <summary>
        /// X,Y配列を指定する.
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="drawsurface"></param>
        /// <param name="rect"></param>
        /// <param name="X"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="lineColor"></param>
        /// <param name="lineWidth"></param>
        /// <param name="lineStyle"></param>
        /// <param name="Bndx"></param>
        /// <param name="Endx"></param>
        /// <param name="isFill"></param>
        /// <param name="fillColor"></param>
        /// <param name="isdrawtoYref"></param>
        /// <param name="Yref"></param>
        /// <param name="XConst"></param>
        /// <param name="YConst"></param>
        /// <param name="XOffset"></param>
        /// <param name="YOffset"></param>
        /// <returns></returns>
		public Int64 PlotLines(Int32 mode, Object drawsurface, RectangleF rect, Array X, Array Y, GraphScale gs, 
                                    Color lineColor, Single lineWidth, DashStyle lineStyle,Int32 Bndx, Int32 Endx, Boolean isFill, Color fillColor,
                                    Boolean isdrawtoYref, Single Yref, Single XConst, Single YConst, Single XOffset, Single YOffset)
		{
			// This validates the same dimension selectors as the spacing variant, then does the
			// same for X using arrXDim1 and arrXDim2.
			Int32 Ymax = Y.GetUpperBound(0);
			Int32 Ymin = Y.GetLowerBound(0);
            Int32 i, j;
			if (Y.Rank >= 2)
			{
                i = Y.GetUpperBound(1);
                j = Y.GetLowerBound(1);
				if (this.arrDim1 < j || this.arrDim1 > i)
				{
					this.arrDim1 = j;
				}
			}
			if (Y.Rank >= 3)
			{
                i = Y.GetUpperBound(2);
                j = Y.GetLowerBound(2);
				if (this.arrDim2 < j || this.arrDim2 > i)
				{
					this.arrDim2 = j;
				}
			}
			Int32 Xmax = X.GetUpperBound(0);
			Int32 Xmin = X.GetLowerBound(0);
			if (X.Rank >= 2)
			{
                i = X.GetUpperBound(1);
                j = X.GetLowerBound(1);
				if (this.arrXDim1 < j || this.arrXDim1 > i)
				{
					this.arrXDim1 = j;
				}
			}
			if (X.Rank >= 3)
			{
                i = X.GetUpperBound(2);
                j = X.GetLowerBound(2);
				if (this.arrXDim2 < j || this.arrXDim2 > i)
				{
					this.arrXDim2 = j;
				}
			}
            Int32 tmp;
			if (Bndx > Endx)
			{
				tmp = Bndx;
				Bndx = Endx;
				Endx = tmp;
			}
			// The usable range is the overlap of X's and Y's first dimensions. For example, X
			// spanning 0..49 and Y spanning 1..99 gives 1..49.
			if (Ymin < Xmin)
			{
				Ymin = Xmin;
			}
			if (Bndx < Ymin)
			{
				Bndx = Ymin;
			}
			if (Ymax > Xmax)
			{
				Ymax = Xmax;
			}
			if (Endx > Ymax)
			{
				Endx = Ymax;
			}
			Int32 length = Endx - Bndx + 1;
			// Arrays whose first-dimension ranges do not overlap, or a request lying wholly
			// outside them, land here with -3.
			if (Endx < Bndx)
			{
				return -3L;
			}
			PointF[] xy = new PointF[length];
			ArrXToFloat(X, Bndx, this.arrXDim1, this.arrXDim2, xy);
			ArrYToFloat(Y, Bndx, this.arrDim1, this.arrDim2, xy);
			return iPlotLines(mode, drawsurface, rect, xy, gs, lineColor, lineWidth, lineStyle, isFill, fillColor, isdrawtoYref, Yref, XConst, YConst, XOffset, YOffset);
		}
        #endregion

        #region oPlotXY
        //////////////////////////////////////////////////
        // ○X,Yを同時に数列引き数にセットしたバージョン. param
        /// <summary>
        /// X,Yを同時に数列引き数にセットしたバージョン. param
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        /// <param name="XSpacing"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="seriesN"></param>
        /// <returns></returns>
		private Int64 oPlotXY(Int32 mode, object g, RectangleF rect, Single XSpacing, Array Y, GraphScale gs, Int32 seriesN)
		{
			// Return codes for this family: -2 for a series number outside 0..SeriesCnt-1, -1 for
			// a series switched off, -3 for an empty index range, otherwise iPlotXY's result.
			if (seriesN >= this.trace.SeriesCnt || seriesN < 0)
			{
				return -2L;
			}
			if (trace.Series[seriesN].OnOff == 0)
			{
				return -1L;
			}
			Int32 Ymax = Y.GetUpperBound(0);
			Int32 Ymin = Y.GetLowerBound(0);
            
            Int32 i, j;
			if (Y.Rank >= 2)
			{
                i = Y.GetUpperBound(1);
                j = Y.GetLowerBound(1);
				if (this.arrDim1 < j || this.arrDim1 > i)
				{
					this.arrDim1 = j;
				}
			}
			if (Y.Rank >= 3)
			{
                i = Y.GetUpperBound(2);
                j = Y.GetLowerBound(2);
				if (this.arrDim2 < j || this.arrDim2 > i)
				{
					this.arrDim2 = j;
				}
			}
			// Unlike PlotLines, the index range comes from the shared trace settings instead of
			// from parameters, so every series is cut to the same window.
			Int32 Bndx = this.trace.Bndx;
			Int32 Endx = this.trace.Endx;
            Int32 tmp;
			if (Bndx > Endx)
			{
				tmp = Bndx;
				Bndx = Endx;
				Endx = tmp;
			}
			if (Bndx < Ymin)
			{
				Bndx = Ymin;
			}
			if (Endx > Ymax)
			{
				Endx = Ymax;
			}
			Int32 length = Endx - Bndx + 1;
			if (Endx < Bndx)
			{
				return -3L;
			}
			PointF[] xy = new PointF[length];
			ArrXToFloat(XSpacing, Bndx, this.arrXDim1, this.arrXDim2, xy);
			ArrYToFloat(Y, Bndx, this.arrDim1, this.arrDim2, xy);
			// Styling is not passed in here; iPlotXY and iDrawXY read colour, width, style and
			// scaling from trace.Series[seriesN].
			return iPlotXY(mode, g, rect, xy, gs, seriesN);
		}

        /// <summary>
        /// oPlotXY
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        /// <param name="X"></param>
        /// <param name="Y"></param>
        /// <param name="gs"></param>
        /// <param name="seriesN"></param>
        /// <returns></returns>
		private Int64 oPlotXY(Int32 mode, object g, RectangleF rect, Array X, Array Y, GraphScale gs, Int32 seriesN)
		{
			if (seriesN >= this.trace.SeriesCnt || seriesN < 0)
			{
				return -2L;
			}
			if (trace.Series[seriesN].OnOff == 0)
			{
				return -1L;
			}
			Int32 Ymax = Y.GetUpperBound(0);
			Int32 Ymin = Y.GetLowerBound(0);
            Int32 i, j;
			if (Y.Rank >= 2)
			{
                i = Y.GetUpperBound(1);
                j = Y.GetLowerBound(1);
				if (this.arrDim1 < j || this.arrDim1 > i)
				{
					this.arrDim1 = j;
				}
			}
			if (Y.Rank >= 3)
			{
                i = Y.GetUpperBound(2);
                j = Y.GetLowerBound(2);
				if (this.arrDim2 < j || this.arrDim2 > i)
				{
					this.arrDim2 = j;
				}
			}
			Int32 Xmax = X.GetUpperBound(0);
			Int32 Xmin = X.GetLowerBound(0);
			if (X.Rank >= 2)
			{
                i = X.GetUpperBound(1);
                j = X.GetLowerBound(1);
				if (this.arrXDim1 < j || this.arrXDim1 > i)
				{
					this.arrXDim1 = j;
				}
			}
			if (X.Rank >= 3)
			{
                i = X.GetUpperBound(2);
                j = X.GetLowerBound(2);
				if (this.arrXDim2 < j || this.arrXDim2 > i)
				{
					this.arrXDim2 = j;
				}
			}
			// The window is taken from trace and then intersected with both arrays'
			// first-dimension ranges, as in the X,Y variant of PlotLines.
			Int32 Bndx = trace.Bndx;
			Int32 Endx = trace.Endx;
            Int32 tmp;
			if (Bndx > Endx)
			{
				tmp = Bndx;
				Bndx = Endx;
				Endx = tmp;
			}
			if (Ymin < Xmin)
			{
				Ymin = Xmin;
			}
			if (Bndx < Ymin)
			{
				Bndx = Ymin;
			}
			if (Ymax > Xmax)
			{
				Ymax = Xmax;
			}
			if (Endx > Ymax)
			{
				Endx = Ymax;
			}
			Int32 length = Endx - Bndx + 1;
			if (Endx < Bndx)
			{
				return -3L;
			}
			PointF[] xy = new PointF[length];
			ArrXToFloat(X, Bndx, this.arrXDim1, this.arrXDim2, xy);
			ArrYToFloat(Y, Bndx, this.arrDim1, this.arrDim2, xy);
			return iPlotXY(mode, g, rect, xy, gs, seriesN);
		}

        /// <summary>
        /// oPlotXY
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        /// <param name="X1"></param>
        /// <param name="Y1"></param>
        /// <param name="X2"></param>
        /// <param name="Y2"></param>
        /// <param name="gs"></param>
        /// <param name="seriesN"></param>
        /// <returns></returns>
		private Int64 oPlotXY(Int32 mode, object g, RectangleF rect, Single X1, Single Y1, Single X2, Single Y2, GraphScale gs, Int32 seriesN)
		{
			// Both the series index and its on/off flag are checked before any drawing, with the
			// same -2 and -1 codes as the array variants.
			if (seriesN >= this.trace.SeriesCnt || seriesN < 0)
			{
				return -2L;
			}
			if (trace.Series[seriesN].OnOff == 0)
			{
				return -1L;
			}
            // No range clamping applies to a single segment; the two points go straight to
            // iPlotXY.
            PointF[] xy = new PointF[2];
            xy[0].X = X1;
            xy[0].Y = Y1;
            xy[1].X = X2;
            xy[1].Y = Y2;
            return iPlotXY(mode, g, rect, xy, gs, seriesN);
		}

        /// <summary>
        /// UXY形式でキャストしたクラスインスタンスから呼び出すルーチン
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        /// <param name="UDataGroup"></param>
        /// <param name="gs"></param>
        /// <param name="seriesN"></param>
        /// <returns></returns>
        private Int64 oPlotXY(int mode, object g, RectangleF rect, UDataClass.DataGroup UDataGroup, GraphScale gs, Int32 seriesN)
        {
            // This wrapper uses its own codes: -3 for a null group and -4 for a channel that
            // isChOn reports as off. Past these checks, the inner oPlotXY codes apply.
            if(UDataGroup == null)
            {
                return -3L;
            }
            if(UDataGroup.isChOn(seriesN) == false)
            {
                return -4L;
            }

            // DataType 0 is taken as evenly spaced data. XspacingLogLin is copied into the class
            // field before plotting, so the setting applies to this and later plots.
            if (UDataGroup.DataType == 0)
            {
                XspacingLogLin = UDataGroup.XSpacingLogLin;
                return oPlotXY(mode, g, rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, gs, seriesN);
            }
            else //UDataType.UXY
            {
                // Any non-zero DataType reads a separate X array from the channel.
                return oPlotXY(mode, g, rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, gs, seriesN);
            }
        }
        #endregion

        #region isPlotXY
        /// <summary>
        /// 実体ルーチン
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        /// <param name="xy"></param>
        /// <param name="gs"></param>
        /// <param name="seriesN"></param>
        /// <returns></returns>
        private Int64 iPlotXY(Int32 mode, object g, RectangleF rect, PointF[] xy, GraphScale gs, Int32 seriesN)
		{
			// PointF arrays created with new are always zero-based. Any other lower bound makes
			// this routine return 1 without drawing.
			Int32 Xmax = xy.GetUpperBound(0);
			Int32 Xmin = xy.GetLowerBound(0);
			if (Xmin != 0)
			{
				return 1L;
			}
			Int32 num = Xmax + 1;
            Int64 _Left, _Bottom;
            Single _X, _Y;
            // Rect is the inner plot area, rect shrunk by Margin. For example, rect (0,0,400,300)
            // with margins of 10 gives Rect (10,10,380,280), so _Left is 10 and _Bottom is 290.
            RectangleF Rect = new RectangleF(rect.Left + this.Margin.Left, rect.Top + this.Margin.Top, 
                                                rect.Width - this.Margin.Left - this.Margin.Right, rect.Height - this.Margin.Top - this.Margin.Bottom);
			_Left = (Int64)Rect.Left;
            _Bottom = (Int64)Rect.Bottom;
			// Graphics.ToString returns the type's full name, so this test selects GDI+ surfaces.
			// With mode 1 the points keep on-page coordinates; any other mode renders into the
			// off-screen Chart bitmap.
			if (g.ToString() == "System.Drawing.Graphics" && mode != 1)
			{
                // With BMType 1 the bitmap covers only the inner area, so the origin moves to 0
                // and the bottom to the bitmap height. Chart is created only while null, so the
                // first call fixes its size.
                if (BMType == 1)
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((Int32)Rect.Width, (Int32)Rect.Height, (Graphics)g);
                    }
                    _Left = 0;
                    _Bottom = Chart.Height;
                }
                else
                {
                    if (Chart == null)
                    {
                        // In this branch the bitmap spans the whole outer rect, and points keep
                        // margin-offset coordinates inside it.
                        Chart = new Bitmap((Int32)rect.Width, (Int32)rect.Height, (Graphics)g);
                    }
                    _Left = (Int64)Rect.Left;
                    _Bottom = (Int64)Rect.Bottom;
                }
			}
			// sc must be set before iScaleCheck and iToLogScale, because both work on the stored
			// scale rather than on gs.
			this.sc = gs;
			if (!iScaleCheck())
			{
                return 3L;
			}
			// The pixels-per-unit factors below are computed only after iToLogScale has run.
			iToLogScale();
			// Example: with sc.Xmin 0, sc.Xmax 100 and an inner width of 380, ScaleX is 3.8, so X
			// = 50 maps to 10 + 50 × 3.8 = 200.
			Single ScaleX = Rect.Width / (this.sc.Xmax - this.sc.Xmin);
			Single ScaleY = Rect.Height / (this.sc.Ymax - this.sc.Ymin);
            for (Int32 i = 0; i < num; i++)
            {
                _X = xy[i].X;
                _Y = xy[i].Y;
                // The per-series multiplier and offset are applied before the log transform, so X
                // = 2 with XConst 10 and XOffset 5 becomes 25 before log10.
                _X = _X * this.trace.Series[seriesN].XConst + this.trace.Series[seriesN].XOffset;
				if (this.LogXOn == 1)
				{
					// Values at or below 1e-13 are raised to 1e-13 before log10, so zero and
					// negative data plot at -13 instead of producing NaN or -infinity.
					if (_X <= 1e-13f)
					{
						_X = 1e-13f;
					}
					_X = (Single)Math.Log10((Double)_X);
				}
                _Y = _Y * this.trace.Series[seriesN].YConst + this.trace.Series[seriesN].YOffset;
				if (this.LogYOn == 1)
				{
					if (_Y <= 1e-13f)
					{
						_Y = 1e-13f;
					}
					_Y = (Single)Math.Log10((Double)_Y);
				}
                xy[i].X = _Left + (_X - sc.Xmin) * ScaleX;
                // Pixel Y grows downward, so the value is subtracted from the bottom edge. A value
                // equal to sc.Ymin lands on the bottom, and one equal to sc.Ymax lands on the top.
                xy[i].Y = _Bottom - (_Y - sc.Ymin) * ScaleY;
            }
			// xy is overwritten in place with pixel coordinates before it is handed to the drawer.
			if (g.ToString() == "System.Drawing.Graphics")
			{
				iDrawXY(mode, (Graphics)g, Rect, seriesN, xy, num);
			}
			else
			{
				// Any surface that is not a GDI+ Graphics is cast to AreaGroup here, and the cast
				// throws for other types.
				iDrawXY((AreaGroup)g, Rect, seriesN, xy, num);
			}
			return 0L;
		}

        /// <summary> 描画モードを指正して描画する
        /// 
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="g"></param>
        /// <param name="Rect"></param>
        /// <param name="seriesN"></param>
        /// <param name="xy"></param>
        /// <param name="length"></param>
		private void iDrawXY(Int32 mode, Graphics g, RectangleF Rect, Int32 seriesN, PointF[] xy, Int32 length)
		{
			// mode 1 draws straight onto the caller's Graphics. Any other mode draws onto a
			// Graphics created from Chart, which is disposed at the end.
			Graphics gg;
			Int64 buttom;
			if (mode == 1)
			{
				gg = g;
				buttom = (Int64)Rect.Bottom;
			}
			else
			{
				// For a bitmap sized to the inner area, the clip rectangle is moved to the origin
				// so it matches the zero-based coordinates from iPlotXY.
				if (BMType == 1)
                {
                    gg = Graphics.FromImage(Chart);
                    buttom = Chart.Height;
                    Rect = new RectangleF(0, 0, Rect.Width, Rect.Height);
                }
                else
                {
                    gg = Graphics.FromImage(Chart);
                    buttom = (Int64)Rect.Bottom;
                }
			}
			gg.SetClip(Rect);
			// This pen draws symbols and bars, using the trace-wide SymbolWidth instead of the
			// series line width.
			Pen pen = new Pen(trace.Series[seriesN].Color, trace.SymbolWidth);
			pen.DashStyle = DashStyle.Solid;
			// A symbol is a 1-pixel line, so its end caps give it its shape: 1 square, 2 round, 3
			// triangle start with flat end, 4 triangle both ends, and anything else flat.
			switch (trace.Series[seriesN].SymbolStyle)
			{
				case 1:
					pen.EndCap = LineCap.Square;
					pen.StartCap = LineCap.Square;
					break;
				case 2:
					pen.EndCap = LineCap.Round;
					pen.StartCap = LineCap.Round;
					break;
				case 3:
					pen.EndCap = LineCap.Flat;
					pen.StartCap = LineCap.Triangle;
					break;
				case 4:
					pen.EndCap = LineCap.Triangle;
					pen.StartCap = LineCap.Triangle;
					break;
				default:
					pen.EndCap = LineCap.Flat;
					pen.StartCap = LineCap.Flat;
                    break;
			}

            // trace.Type selects the parts drawn. Values of 0 or less, or 3 or more, draw a curve.
            // A magnitude of 1 adds symbols and a magnitude of 2 adds bars. So -1 gives curve plus
            // symbols, 1 gives symbols only, and 2 gives bars only.
            if (((trace.Type <= 0) || (trace.Type >= 3)))
			{
				Pen pen2 = new Pen(trace.Series[seriesN].Color, trace.Series[seriesN].LineWidth);
				pen2.DashStyle = trace.Series[seriesN].LineStyle;
				try
				{
					// DrawCurve draws a cardinal spline with trace.Tension. Any exception it
					// throws is swallowed, so the series simply gets no curve.
					gg.DrawCurve(pen2, xy, trace.Tension);
				}
				catch
				{
				}
				pen2.Dispose();
			}
			if (Math.Abs(trace.Type) == 1)
			{
				for (Int32 i = 0; i <= length - 1; i++)
				{
					// Each symbol is a 1-pixel horizontal stroke; the caps set on pen extend it
					// into the chosen shape.
					gg.DrawLine(pen, xy[i].X, xy[i].Y, xy[i].X + 1f, xy[i].Y);
				}
			}
            if (Math.Abs(trace.Type) == 2)
            {
                // Caps are forced flat so that the bars end exactly at the point and at the bottom
                // edge.
                pen.EndCap = LineCap.Flat;
                pen.StartCap = LineCap.Flat;
                for (Int32 j = 0; j <= length - 1; j++)
                {
                    // Each bar runs from the data point down to the plot bottom, which in BMType 1
                    // mode is the bitmap height.
                    gg.DrawLine(pen, xy[j].X, xy[j].Y, xy[j].X, (Single)buttom);
                }
            }
			pen.Dispose();
			gg.ResetClip();
			// Only a Graphics created here is disposed; the caller's Graphics in mode 1 is left
			// open.
			if (mode != 1) gg.Dispose();
		}

        /// <summary>
        /// PDF counterpart of the drawing routine above. The same trace.Type rules choose curve,
        /// symbols or bars. Straight segments replace the spline, and since there is no clip
        /// region, the code clips by hand against Rect.
        /// </summary>
        private void iDrawXY(AreaGroup areagroup, RectangleF Rect, Int32 seriesN, PointF[] xy, Int32 length)
		{
            // GetPDFColor
            Byte r = trace.Series[seriesN].Color.R;
            Byte g = trace.Series[seriesN].Color.G;
            Byte b = trace.Series[seriesN].Color.B;
            ceTe.DynamicPDF.Color color = new RgbColor(r, g, b);
            Single linewidth = trace.Series[seriesN].LineWidth;
            LineStyle linestyle;
            // The PDF library has fewer dash patterns, so DashDot and DashDotDot both become
            // DashSmall, and unlisted styles become Solid.
            switch (trace.Series[seriesN].LineStyle)
            {
                case DashStyle.Solid:
                    linestyle = ceTe.DynamicPDF.LineStyle.Solid;
                    break;
                case DashStyle.Dash:
                    linestyle = ceTe.DynamicPDF.LineStyle.Dash;
                    break;
                case DashStyle.DashDot:
                    linestyle = ceTe.DynamicPDF.LineStyle.DashSmall;
                    break;
                case DashStyle.DashDotDot:
                    linestyle = ceTe.DynamicPDF.LineStyle.DashSmall;
                    break;
                case DashStyle.Dot:
                    linestyle = ceTe.DynamicPDF.LineStyle.Dots;
                    break;
                default:
                    linestyle = ceTe.DynamicPDF.LineStyle.Solid;
                    break;
            }

            Int64 buttom;
            buttom = (Int64)Rect.Bottom;
            if (((trace.Type <= 0) || (trace.Type >= 3)))
            {
                // Y values are pinned to the plot's top and bottom before the segments are built.
                // This changes the slope of segments that leave the area vertically.
                for (Int32 i = 0; i <= length - 1; i++)
                {
                    if (xy[i].Y < Rect.Top)
                    {
                        xy[i].Y = Rect.Top;
                    }
                    if (xy[i].Y > Rect.Bottom)
                    {
                        xy[i].Y = Rect.Bottom;
                    }
                }

                for (Int32 i = 0; i < (length - 1); i++)
                {
                    // A segment is kept only if it starts at or right of the left edge and ends at
                    // or left of the right edge. Segments crossing a side edge are dropped whole
                    // rather than cut.
                    if (xy[i].X >= Rect.Left && xy[i + 1].X <= Rect.Right)
                    {
                        areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(xy[i].X, xy[i].Y, xy[i + 1].X, xy[i + 1].Y, linewidth, color, linestyle));
                    }
                }
            }
            if (Math.Abs(trace.Type) == 1)
            {
                Path path; //、トレースタイプに一致する形状を描画する。

                ceTe.DynamicPDF.PageElements.Rectangle rectangle;
                Circle circle;
                Single symbolwidth = trace.SymbolWidth;
                for (Int32 i = 0; i <= length - 1; i++)
                {
                    // Symbols are drawn only for points lying inside Rect, edges included.
                    if (xy[i].X >= Rect.Left && xy[i].X <= Rect.Right && xy[i].Y >= Rect.Top && xy[i].Y <= Rect.Bottom)
                    {
                        switch (trace.Series[seriesN].SymbolStyle)
                        {
                            case 1:
                                // The square is centred on the point, with side symbolwidth, the
                                // same colour for border and fill, and a border width of 0.
                                rectangle = new ceTe.DynamicPDF.PageElements.Rectangle(xy[i].X - symbolwidth * 0.5f, xy[i].Y - symbolwidth * 0.5f, symbolwidth, symbolwidth, color, color, 0);
                                areagroup.Add(rectangle);
                            break;
                            case 2:
                                circle = new Circle(xy[i].X , xy[i].Y , symbolwidth * 0.5f, color, color, 0);
                                areagroup.Add(circle);
                            break;
                            case 3:
                                // The filled triangle has its base 0.29 × width below the point
                                // and its apex 0.58 × width above it, for a total height of about
                                // 0.87 × width.
                                path = new Path(xy[i].X - symbolwidth * 0.5f, xy[i].Y + symbolwidth * 0.29f, color, color, 0.0f, LineStyle.Solid, true);
                                path.SubPaths.Add(new LineSubPath(xy[i].X + symbolwidth * 0.5f, xy[i].Y + symbolwidth * 0.29f));
                                path.SubPaths.Add(new LineSubPath(xy[i].X, xy[i].Y - symbolwidth * 0.58f));
                                areagroup.Add(path);
                            break;
                            case 4:
                                // The diamond is width wide and twice width tall, with its left,
                                // bottom, right and top corners placed around the point.
                                path = new Path(xy[i].X - symbolwidth * 0.5f, xy[i].Y, color, color, 0.0f, LineStyle.Solid, true);
                                path.SubPaths.Add(new LineSubPath(xy[i].X  , xy[i].Y + symbolwidth * 1f));
                                path.SubPaths.Add(new LineSubPath(xy[i].X + symbolwidth * 0.5f, xy[i].Y));
                                path.SubPaths.Add(new LineSubPath(xy[i].X , xy[i].Y - symbolwidth * 1f));
                                areagroup.Add(path);
                            break;
                            default:
                                rectangle = new ceTe.DynamicPDF.PageElements.Rectangle(xy[i].X - symbolwidth * 0.5f, xy[i].Y - symbolwidth * 0.5f, symbolwidth, symbolwidth, color, color, 0);
                                areagroup.Add(rectangle);
                            break;
                        }
                    }
                }
            }
            if (Math.Abs(trace.Type) == 2)
            {
                for (Int32 i = 0; i <= length - 1; i++)
                {
                    // Bars are drawn only for points within the horizontal extent. A point above
                    // the top is pulled down to the top edge, and each bar ends at the plot
                    // bottom.
                    if (xy[i].X >= Rect.Left && xy[i].X <= Rect.Right)
                    {
                        if (xy[i].Y < Rect.Top)
                        {
                            xy[i].Y = Rect.Top;
                        }

                        areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(xy[i].X, xy[i].Y, xy[i].X, buttom, linewidth, color, linestyle));
                    }
                }
            }


        }
        #endregion

        #region PlotRectangleF
        ////////////////////////////////////////////////////////////////////////////////////
        //  指定領域にプロットを行う。
        //　グリッド線を引くルーチンとしても使用される Private に変更　070711
        /// <summary>
        /// 指定領域にプロットを行う。
        /// グリッド線を引くルーチンとしても使用される Private に変更　070711
        /// </summary>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        /// <returns></returns>
		private Int64 iPlotRectangleF(Graphics g, RectangleF rect)
		{
			// The outline uses the grid colour and width from Properties and ignores any plot
			// data, which suits drawing grid or frame rectangles. It always returns 0.
			Pen pen = new Pen(this.Properties.Grid.Color, (Single)this.Properties.Grid.Width);
			g.DrawRectangle(pen, rect.Left, rect.Top, rect.Width, rect.Height);
            return 0;
		}

        /// <summary>
        /// 指定領域にプロットを行う。
        /// グリッド線を引くルーチンとしても使用される Private に変更　070711
        /// </summary>
        /// <param name="areagroup"></param>
        /// <param name="rect"></param>
        /// <returns></returns>
        private Int64 iPlotRectangleF(AreaGroup areagroup, RectangleF rect)
        {
            // The PDF version takes colour and line width from pdfProperties instead of
            // Properties.
            areagroup.Add(new ceTe.DynamicPDF.PageElements.Rectangle(rect.X,rect.Y,rect.Width,rect.Height,pdfProperties.GridColor, pdfProperties.GridLineWidth));
            
            return 0;
        }
        #endregion

        #region iDrawRect 矩形描画ルーチン

        /// <summary>
        /// Maps two data-space corners to pixels, using the same margin, bitmap and log rules as
        /// iPlotXY but without per-series multipliers or offsets, and draws an outlined and
        /// optionally filled rectangle. It requires at least two points, and only xy[0] and xy[1]
        /// are used.
        /// </summary>
        private Int64 iDrawRect(Int32 mode, Graphics g, RectangleF rect, PointF[] xy, GraphScale gs,
                                        Color lineColor, Single lineWidth, DashStyle lineStyle, Boolean isFill, Color fillColor)
        {
            Graphics gg;
            Int32 Xmax = xy.GetUpperBound(0);
            Int32 Xmin = xy.GetLowerBound(0);
            if (Xmin != 0)
            {
                return 1;
            }
            Int32 num = Xmax + 1;
            Int64 _Left, _Bottom;
            Single _X, _Y;
            Int32 i;
            RectangleF Rect = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, 
                                                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            _Left = (Int64)Rect.Left;
            _Bottom = (Int64)Rect.Bottom;

            // mode 1 draws on the caller's Graphics. Other modes go through the shared Chart
            // bitmap, which is created on first use with the same BMType sizing as iPlotXY.
            if (mode == 1)
            {
                gg = g;
            }
            else
            {
                if (BMType == 1)
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((Int32)Rect.Width, (Int32)Rect.Height, g);
                    }
                    _Left = 0;
                    _Bottom = Chart.Height;
                    gg = Graphics.FromImage(Chart);
                    Rect = new RectangleF(0, 0, Rect.Width, Rect.Height);
                }
                else
                {
                    if (Chart == null)
                    {
                        Chart = new Bitmap((Int32)rect.Width, (Int32)rect.Height,  g);
                    }
                    _Left = (Int64)Rect.Left;
                    _Bottom = (Int64)Rect.Bottom;
                    gg = Graphics.FromImage(Chart);
                }
            }
            sc = gs;
            if (!iScaleCheck())
            {
                // The bitmap Graphics is disposed on the early return too, so a failed scale check
                // does not leave it open.
                if (mode != 1) gg.Dispose();
                return 3;
            }
            iToLogScale();

            Single ScaleX = (Single)(Rect.Width / (sc.Xmax - sc.Xmin));
            Single ScaleY = (Single)(Rect.Height / (sc.Ymax - sc.Ymin));

            for (i = 0; i < num; i++)
            {
                _X = xy[i].X;
                _Y = xy[i].Y;

                // Values at or below 1e-13 are raised to that floor before log10, so zero or
                // negative corners sit at -13 on a log axis.
                if (LogXOn == 1)
                {
                    if (_X <= (Single)0.0000000000001)
                    {
                        _X = (Single)0.0000000000001;
                    }
                    _X = (Single)Math.Log10(_X);
                }
                if (LogYOn == 1)
                {
                    if (_Y <= (Single)0.0000000000001)
                    {
                        _Y = (Single)0.0000000000001;
                    }
                    _Y = (Single)Math.Log10(_Y);
                }
                xy[i].X = _Left + (_X - sc.Xmin) * ScaleX;
                xy[i].Y = _Bottom - (_Y - sc.Ymin) * ScaleY;
            }

            //　minmaxを入れ替える.
            Single tmpX;
            // After mapping, the larger data Y gives the smaller pixel Y. Sorting each axis makes
            // xy[0] the top-left and xy[1] the bottom-right, whichever order the corners came in.
            if (xy[0].X > xy[1].X)
            {
                tmpX = xy[1].X;
                xy[1].X = xy[0].X;
                xy[0].X = tmpX;
            }
            Single tmpY;
            if (xy[0].Y > xy[1].Y)
            {
                tmpY = xy[1].Y;
                xy[1].Y = xy[0].Y;
                xy[0].Y = tmpY;
            }

            // Drawing is clipped to the inner plot area, so parts of the rectangle outside the
            // scale window are cut off.
            gg.SetClip(Rect);
            Pen p = new Pen(lineColor, lineWidth);
            p.DashStyle = lineStyle;

            //  弱点. 必ず指定した矩形より小さくなる.
            Rectangle area = new Rectangle((Int32)(xy[0].X)       //左上x 小数点以下切り捨て
                                            , (Int32)(xy[0].Y)       //左上y
                                            , (Int32)(xy[1].X - xy[0].X)    //幅　  切り捨て
                                            , (Int32)(xy[1].Y - xy[0].Y));   //高さ  切り捨て
            // Truncation can make the size 0. For example, corners (10.7, 20.2) and (10.9, 60.9)
            // give a width of 0, raised to 1, and a height of 40. Without this, a thin rectangle
            // would vanish.
            if(area.Width < 1)
            {
                area.Width =1;
            }
            if(area.Height < 1)
            {
                area.Height = 1;
            }
            // The width is truncated for this test, so a lineWidth below 1 draws no outline while
            // a fill can still be drawn.
            if (((Int32)lineWidth)>0)
            {
                gg.DrawRectangle(p, area.Left, area.Top, area.Width, area.Height);
            }
            if(isFill)
            {
                SolidBrush b = new SolidBrush(fillColor);
                // The fill is drawn after the outline and uses the same integer area, so it paints
                // over the outline's inner half.
                gg.FillRectangle(b, area);
            }
            gg.ResetClip();
            // As on the early return, only the Graphics created from Chart is disposed; a
            // caller-supplied Graphics stays open.
            if (mode != 1) gg.Dispose();

            return 0;
        }

        #endregion

	}

}
