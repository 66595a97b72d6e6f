/*
 * Exposes UGraph's public plotting calls and sends each one to a drawing routine for a GDI+
 * Graphics, a Bitmap or a DynamicPDF AreaGroup. The routine is chosen by the runtime type name of
 * the surface passed in. Data can arrive as raw arrays, as evenly spaced samples (a spacing plus a
 * Y array), as UDataClass data groups or as a whole UData. The group overloads check the group and
 * its channel, then unwrap them into arrays, and the marker and cursor overloads reduce those
 * arrays to one X/Y pair. Shared fields carry state between calls: arrDim1/arrDim2 and
 * arrXDim1/arrXDim2 pick the sub-row read from multi-dimensional arrays, and sc holds the active
 * scale.
 */
using System;
using System.Drawing;
using ceTe.DynamicPDF.PageElements;
using ceTe.DynamicPDF.RenderingEngine;

namespace JaldeTro
{
    //Version 3.0.0.0
    public partial class UGraph
    {
        /// <summary>
        /// Adds a marker's crosshair lines for one data point to a PDF AreaGroup. It reads the
        /// shared scale sc as last assigned, so the scale must be set before this runs. It returns
        /// 0 whether or not anything was drawn.
        /// </summary>
        private long iDrawMarker(AreaGroup areagroup, RectangleF rect, float Xi, float Yi)
        {
            // The plot area is rect shrunk by Margin on all four sides; all pixel math below
            // happens inside it.
            RectangleF b = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, 
                rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            long left = (long)b.Left;
            long right = (long)b.Right;
            long bottom = (long)b.Bottom;
            long top = (long)b.Top;

            // Pixels per data unit on each axis. Example: plot width 320 with Xmin 0 and Xmax 10
            // gives kx 32, so Xi 5 maps to left + 160. Y is subtracted from bottom because page Y
            // grows downward.
            float kx = (float)b.Width/(sc.Xmax-sc.Xmin);
            float ky = (float)b.Height/(sc.Ymax-sc.Ymin);
            float x = left + (Xi-sc.Xmin) * kx;
            float y = bottom - (Yi-sc.Ymin) * ky;
            // A point whose truncated pixel position falls outside the plot area is silently
            // skipped; a point exactly on an edge is still drawn.
            if (((long)x) < left || ((long)x) > right) return (0);
            if (((long)y) < top || ((long)y) > bottom) return (0);


            float ty,
                by,
                rx,
                lx;

            // A non-positive HLength makes the horizontal line span the whole plot width;
            // otherwise it is centred on the point. Example: HLength 20 at x 200 gives 190 to 210.
            if (marker.HLength <= 0)
            {
                lx = left;
                rx = right;
            }
            else
            {
                lx = x - marker.HLength / 2;
                rx = x + marker.HLength / 2;
            }

            // VLength works the same way for the vertical line, spanning top to bottom when it is
            // zero or less.
            if (marker.VLength <= 0)
            {
                by = bottom;
                ty = top;
            }
            else
            {
                by = y + marker.VLength / 2;
                ty = y - marker.VLength / 2;
            }

            byte red = marker.Color.R;
            byte green = marker.Color.G;
            byte blue = marker.Color.B;
            ceTe.DynamicPDF.Color linecolor = new ceTe.DynamicPDF.RgbColor(red, green, blue);
            float linewidth = marker.Width;
            ceTe.DynamicPDF.LineStyle linestyle = ceTe.DynamicPDF.LineStyle.Solid;
            // Maps GDI+ dash styles onto the PDF line styles. DashDot and DashDotDot both become
            // DashSmall, and any other style, such as Custom, falls back to Solid.
            switch(marker.LineStyle)
            {
                case System.Drawing.Drawing2D.DashStyle.Solid: linestyle = ceTe.DynamicPDF.LineStyle.Solid; break;
                case System.Drawing.Drawing2D.DashStyle.Dash: linestyle = ceTe.DynamicPDF.LineStyle.Dash; break;
                case System.Drawing.Drawing2D.DashStyle.DashDot: linestyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
                case System.Drawing.Drawing2D.DashStyle.DashDotDot: linestyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
                case System.Drawing.Drawing2D.DashStyle.Dot: linestyle= ceTe.DynamicPDF.LineStyle.Dots; break;
                default: linestyle = ceTe.DynamicPDF.LineStyle.Solid; break;
            }

            // An out-of-range Type is written back to the shared marker as 0, so later calls also
            // see 0.
            if (marker.Type > 2 || marker.Type < 0) marker.Type = 0;

            // Type 0 draws both lines, 2 only the vertical one and 1 only the horizontal one.
            if (marker.Type == 2 || marker.Type == 0)
                areagroup.Add( new Line(x, by, x, ty, linewidth, linecolor, linestyle));
            if (marker.Type == 1 || marker.Type == 0)
                areagroup.Add( new Line(lx, y, rx, y, linewidth, linecolor, linestyle));

            return(0);
        }

        /// <summary>
        /// Marker for evenly spaced data: X is derived from the sample index, and Y is read from
        /// the array. Returns -2 for a series index outside the trace, -1 for a series that is
        /// switched off, otherwise the result of iPlotMarker.
        /// </summary>
        private long oPlotMarker(int mode,
            object g,
			RectangleF rect, 
            float XSpacing, 
			Array Y, 
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            if (seriesN >= trace.SeriesCnt || seriesN < 0)  return (-2); //Index out of range
            if (trace.Series[seriesN].OnOff == 0) return (-1); //not on
            int high = Y.GetUpperBound(0);
            int low  = Y.GetLowerBound(0);
            // For 2-D and 3-D arrays, the shared selectors arrDim1/arrDim2 are reset to the lower
            // bound of their dimension when out of range. The reset is stored in the fields, so it
            // persists into later calls.
            if(Y.Rank >= 2)
            {
                high = Y.GetUpperBound(1);
                low  = Y.GetLowerBound(1);
                if (arrDim1 < low || arrDim1 > high) arrDim1 = low;
            }

            if(Y.Rank >= 3)
            {
                high = Y.GetUpperBound(2);
                low  = Y.GetLowerBound(2);
                if (arrDim2 < low || arrDim2 > high) arrDim2 = low;
            }

            float X1;
            // Log spacing gives Xbegin * XSpacing^mindex, linear spacing gives Xbegin +
            // XSpacing*mindex. Example: XSpacing 2, Xbegin 10, mindex 3 gives 80 for log and 16
            // for linear.
            if(XspacingLogLin == 1)
                X1 = (float) Math.Pow(XSpacing, mindex)*Xbegin;
            else
                X1 = XSpacing*mindex + Xbegin;

            // Vcasting reads element mindex from the row chosen by the two dimension selectors and
            // returns it as a float.
            float Y1 = Vcasting(Y, (int)mindex, arrDim1, arrDim2);

            return( iPlotMarker(mode, g, rect, X1, Y1, gs, seriesN));
        }

        /// <summary>
        /// Marker for paired X and Y arrays, using the same series checks and return codes as the
        /// spacing overload. Y's selectors are clamped against Y's dimensions and X's selectors
        /// against X's, each independently.
        /// </summary>
        private long oPlotMarker(int mode,
            object g,
			RectangleF rect, 
			Array X, 
			Array Y,
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            if (seriesN >= trace.SeriesCnt || seriesN < 0)  return (-2); //Index out of range
            if (trace.Series[seriesN].OnOff == 0) return (-1); //not on

            int high = Y.GetUpperBound(0);
            int low  = Y.GetLowerBound(0);
            if(Y.Rank >= 2)
            {
                high = Y.GetUpperBound(1);
                low  = Y.GetLowerBound(1);
                if (arrDim1 < low || arrDim1 > high) arrDim1 = low;
            }

            if(Y.Rank >= 3)
            {
                high = Y.GetUpperBound(2);
                low  = Y.GetLowerBound(2);
                if (arrDim2 < low || arrDim2 > high) arrDim2 = low;
            }

            high = X.GetUpperBound(0);
            low  = X.GetLowerBound(0);
            if(X.Rank >= 2)
            {
                high = X.GetUpperBound(1);
                low  = X.GetLowerBound(1);
                if (arrXDim1 < low || arrXDim1 > high) arrXDim1 = low;
            }

            if(X.Rank >= 3)
            {
                high = X.GetUpperBound(2);
                low  = X.GetLowerBound(2);
                if (arrXDim2 < low || arrXDim2 > high) arrXDim2 = low;
            }
            // Both values come from the same index mindex, so X and Y are expected to be aligned
            // sample by sample.
            float X1 = Vcasting(X, (int)mindex, arrXDim1, arrXDim2);
            float Y1 = Vcasting(Y, (int)mindex, arrDim1, arrDim2);

            return( iPlotMarker(mode, g, rect, X1, Y1, gs, seriesN));
        }

        /// <summary>
        /// Unwraps a data group into arrays for one channel. Returns -3 for a null group, -4 when
        /// the channel is absent and -5 when mindex lies outside 0..DataLength-1.
        /// </summary>
        private long oPlotMarker(int mode,
            object g, 
			RectangleF rect, 
			UDataClass.DataGroup UDataGroup,
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            if(UDataGroup == null) return(-3);
            // DataCHMap is a bitmask of present channels. Example: a map of 5 (binary 101) has
            // channels 0 and 2, so seriesN 1 gives (5>>1)&1 = 0 and returns -4.
            if (((UDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);
            if (mindex < 0 || mindex > (UDataGroup.DataLength - 1)) return(-5);

            // DataType 0 means evenly spaced samples described by XSpacing; any other type carries
            // an explicit X array per channel.
            if(UDataGroup.DataType == 0)
                return (oPlotMarker(mode, g, rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, mindex, gs, seriesN));
            else
                return (oPlotMarker(mode, g, rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, mindex, gs, seriesN));
        }

        #region PlotBackGround
        /// <summary>
        /// Dispatches on the surface's exact runtime type name: "AreaGroup" goes to the PDF
        /// routine, which takes no mode or transparency, and "Graphics" goes to the GDI+ routine.
        /// Any other type returns 0 without drawing. GetType is called on the surface, so it must
        /// not be null. The wrappers below follow the same pattern.
        /// </summary>
        public long PlotBackGround(int mode,
            object drawsurface,
			RectangleF rect,
            int Transparent)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iPlotBackGround(tempareagroup, rect);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotBackGround(mode, tempgraphics, rect, Transparent);
            }
            return( inst );
        }
        #endregion

        #region ClearMarginBackground
        public long ClearMarginBackground(object drawsurface,
			RectangleF rect,
			System.Drawing.Color BColor)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iClearMarginBackground(tempareagroup, rect, BColor);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iClearMarginBackground(tempgraphics, rect, BColor);
            }
            return( inst );
        }
        #endregion

        #region RectangleF
        public long PlotRectangleF(object drawsurface,
            RectangleF rect)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iPlotRectangleF(tempareagroup, rect);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotRectangleF(tempgraphics, rect);
            }
            return( inst );
        }
        #endregion

        #region Labels
        public long PlotXLabel(int mode, 
            object drawsurface,
			RectangleF rect,
			string strL,
            string strR)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iPlotXLabel(tempareagroup, rect, strL, strR);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotXLabel(mode, tempgraphics, rect, strL, strR);
            }
            return( inst );
        }

        public long PlotYLabel(int mode, 
            object drawsurface,
			RectangleF rect,
			string strL,
            string strU)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iPlotYLabel(tempareagroup, rect, strL, strU);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotYLabel(mode, tempgraphics, rect, strL, strU);
            }
            return( inst );
        }
        #endregion

        #region GridX or Y
        public long PlotGridX(int mode, 
            object drawsurface,
			RectangleF rect,
			GraphScale gs,
			int KeyOn)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iPlotGridX(tempareagroup, rect, gs, KeyOn);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotGridX(mode, tempgraphics, rect, gs, KeyOn);
            }
            return( inst );
        }

        public long PlotGridY(int mode, 
            object drawsurface,
			RectangleF rect,
			GraphScale gs,
			int KeyOn)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                // Both the PDF and GDI+ variants take their starting grid value from
                // Properties.GridYStart rather than from a parameter.
                inst = iPlotGridY(tempareagroup, rect, gs, KeyOn, Properties.GridYStart);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotGridY(mode, tempgraphics, rect, gs, KeyOn, Properties.GridYStart);
            }
            return( inst );
        }
        #endregion

        #region Markers
        public long PlotMarker(int mode, 
            object drawsurface,
			RectangleF rect,
			Array X,
			Array Y,
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            return( oPlotMarker(mode, drawsurface, rect, X, Y, mindex, gs, seriesN));
        }

        public long PlotMarker(int mode,
            object drawsurface,
			RectangleF rect,
			UDataClass.DataGroup UDataGroup,
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            return( oPlotMarker(mode, drawsurface, rect, UDataGroup, mindex, gs, seriesN));
        }

        /// <summary>
        /// Plots a marker with X and Y taken from two separate groups. The Y channel of XUDataGroup
        /// supplies the X values. Both groups must be non-null (-3) and contain the channel (-4).
        /// No DataLength check is made here; the array overload is used.
        /// </summary>
        public long PlotMarker(int mode,
			object drawsurface,
            RectangleF rect,
            UDataClass.DataGroup XUDataGroup,
			UDataClass.DataGroup YUDataGroup,
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            if(XUDataGroup == null) return(-3);
            if(YUDataGroup == null) return(-3);
            if (((XUDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);
            if (((YUDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);
            return (PlotMarker(mode, drawsurface, rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, mindex, gs, seriesN));
        }

        /// <summary>
        /// Looks up the group by groupIndex in udata and uses the single-group path; only a null
        /// udata is checked here.
        /// </summary>
        public long PlotMarker(int mode,
            object drawsurface,
			RectangleF rect,
			UDataClass.UData udata,
			int groupIndex,
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            if(udata == null) return(-3);
            return (PlotMarker(mode, drawsurface, rect, udata.Group[groupIndex], mindex, gs, seriesN));
        }

        public long PlotMarker(int mode,
			object drawsurface,
            RectangleF rect,
            float XSpacing,
			Array Y,
			long mindex,
			GraphScale gs,
			int seriesN)
        {
            return( oPlotMarker(mode, drawsurface, rect, XSpacing, Y, mindex, gs, seriesN));
        }

		/// <summary>
		/// Places a marker at an already known data coordinate. It skips the series checks that the
		/// other overloads make and goes straight to iPlotMarker.
		/// </summary>
		public long PlotMarker(int mode,
			object drawsurface,
			RectangleF rect,
			float X1,
			float Y1,
			GraphScale gs,
			int seriesN)
		{
			return( iPlotMarker(mode, drawsurface, rect, X1, Y1, gs, seriesN));
		}
        #endregion

        #region PlotXY
        public long PlotXY(int mode, 
            object drawsurface,
			RectangleF rect,
			Array X, 
			Array Y,
			GraphScale gs,
			int seriesN)
        {
            return (oPlotXY(mode, drawsurface, rect, X, Y, gs, seriesN));
        }

        public long PlotXY(int mode, 
            object drawsurface,
			RectangleF rect,
			float XSpacing,
			Array Y,
			GraphScale gs,
			int seriesN)
        {
            return (oPlotXY(mode, drawsurface, rect, XSpacing, Y, gs, seriesN));
        }

        public long PlotXY(int mode, 
            object drawsurface,
			RectangleF rect,
			float  X1, float Y1, float X2, float Y2,
			GraphScale gs,
			int seriesN)
        {
            return( oPlotXY( mode, drawsurface, rect, X1, Y1, X2, Y2, gs, seriesN));
        }

        public long PlotXY(int mode, 
            object drawsurface,
			RectangleF rect,
			UDataClass.DataGroup UDataGroup,
			GraphScale gs,
			int seriesN)
        {
            return( oPlotXY(mode, drawsurface, rect, UDataGroup, gs, seriesN));
        }

        public long PlotXY(int mode, 
            object drawsurface,
			RectangleF rect,
			UDataClass.UData udata,
			int groupIndex,
			GraphScale gs,
			int seriesN)
        {
            if(udata == null) return(-3);
            return (PlotXY(mode, drawsurface, rect, udata.Group[groupIndex], gs, seriesN));
        }

        public long PlotXY(int mode,
			object drawsurface,
            RectangleF rect,
            UDataClass.DataGroup XUDataGroup,
			UDataClass.DataGroup YUDataGroup,
            GraphScale gs,
			int seriesN)
        {
            if(XUDataGroup == null) return(-3);
            if(YUDataGroup == null) return(-3);
            if (((XUDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);
            if (((YUDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);
            return (PlotXY(mode, drawsurface, rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, gs, seriesN));
        }
        #endregion

        #region PlotTraces
        /// <summary>
        /// Draws every switched-on series from SeriesBase up to SeriesCnt-1 out of the same X and Y
        /// arrays. Individual PlotXY results are ignored, and the method returns 0.
        /// </summary>
        public long PlotTraces(int mode,
			object drawsurface,
            RectangleF rect,
            Array X,
			Array Y,
			GraphScale gs)
		{
			int trace_series_cnt = trace.SeriesCnt;
			for (int i = trace.SeriesBase; i < trace_series_cnt; i++)
			{
				if (trace.Series[i].OnOff == 1)
				{
					// The series index selects the row in the first extra dimension of both
					// arrays. The fields keep the last plotted index after the loop ends, which
					// affects later single-series calls.
					arrDim1 = i; //multi series on, but also changing traces as well
					arrXDim1 = i;
                    PlotXY(mode, drawsurface, rect, X, Y, gs, i);
				}
			}
			return(0);
		}

        /// <summary>
        /// Calls PlotXY for every index in the trace's series range without checking OnOff. Results
        /// are discarded and 0 is returned.
        /// </summary>
        public long PlotTraces(int mode,
			object drawsurface,
            RectangleF rect,
            UDataClass.DataGroup UDataGroup,
			GraphScale gs)
        {
			int trace_series_cnt = trace.SeriesCnt;
			for (int i = trace.SeriesBase; i < trace_series_cnt; i++)
			{
                PlotXY(mode, drawsurface, rect, UDataGroup, gs, i);
			}
			return(0);
        }

        public long PlotTraces(int mode,
			object drawsurface,
            RectangleF rect,
            UDataClass.UData udata,
			int groupIndex,
			GraphScale gs)
        {
			int trace_series_cnt = trace.SeriesCnt;
			for (int i = trace.SeriesBase; i < trace_series_cnt; i++)
			{
                PlotXY(mode, drawsurface, rect, udata, groupIndex, gs, i);
			}
			return(0);
        }

		/// <summary>
		/// Like the UData overload, but every series reads the same block row, blockOffset, from
		/// multi-dimensional arrays.
		/// </summary>
		public long PlotTraces(int mode,
			object drawsurface,
			RectangleF rect,
			UDataClass.UData udata,
			int groupIndex,
			int blockOffset,
			GraphScale gs)
		{
			int trace_series_cnt = trace.SeriesCnt;
			for (int i = trace.SeriesBase; i < trace_series_cnt; i++)
			{
				// The selectors are reassigned on each pass, so any change made to these shared
				// fields during one series' call does not carry into the next series.
				arrDim1 = blockOffset;
				arrXDim1 = blockOffset;
				PlotXY(mode, drawsurface, rect, udata, groupIndex, gs, i);
			}
			return(0);
		}
        
        public long PlotTraces(int mode,
			object drawsurface,
            RectangleF rect,
            UDataClass.DataGroup XUDataGroup,
			UDataClass.DataGroup YUDataGroup,
			GraphScale gs)
        {
			int trace_series_cnt = trace.SeriesCnt;
			for (int i = trace.SeriesBase; i < trace_series_cnt; i++)
			{
                PlotXY(mode, drawsurface, rect, XUDataGroup, YUDataGroup, gs, i);
			}
			return(0);
        }
        #endregion

        #region Pie
        public long PlotPie(int mode, 
			object drawsurface,
            RectangleF rect,
			Color[] color,
			float[] percent,
			int Bndx,int Endx)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iPlotPie(tempareagroup, rect, color, percent, Bndx, Endx);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotPie(mode, tempgraphics, rect, color, percent, Bndx, Endx);
            }
            return( inst );
        }

        public long PlotPieLabel(int mode, 
			object drawsurface,
            RectangleF rect,
			string[] label,
			float[] percent,
			int Bndx,int Endx)
        {
            long inst = 0;
            if(drawsurface.GetType().Name == "AreaGroup")
            {
                AreaGroup tempareagroup = (AreaGroup)drawsurface;
                inst = iPlotPieLabel(tempareagroup, rect, label, percent, Bndx, Endx);
            }
            if(drawsurface.GetType().Name == "Graphics")
            {
                Graphics tempgraphics = (Graphics)drawsurface;
                inst = iPlotPieLabel(mode, tempgraphics, rect, label, percent, Bndx, Endx);
            }
            return( inst );
        }
        #endregion

        #region Cursor
        /// <summary>
        /// Draws the cursor on one series at the shared cursor index curNdx. Returns 0 when the
        /// cursor is off, -2 for a bad series index and -1 for a series that is switched off.
        /// </summary>
        public long PlotCursor(object drawsurface,
            RectangleF rect,
            Array X,
			Array Y,
			GraphScale gs,
			int seriesN)
		{
            if (cursorOnOff != 1) return (0);
            if (seriesN >= trace.SeriesCnt || seriesN < 0)  return (-2); //Index out of range
            if (trace.Series[seriesN].OnOff == 0) return (-1); //not on

			float Xi,Yi;
			int i1,i2,curNdxTemp;
			// The usable index range is the overlap of the X and Y bounds. Example: Y 0..99 and X
			// 0..49 give 0..49.
			i2 = Y.GetUpperBound(0);
			i1 = Y.GetLowerBound(0);
			int im2 = X.GetUpperBound(0);
			int im1 = X.GetLowerBound(0);
			if (i1 < im1) i1 = im1;
			if (i2 > im2) i2 = im2;
			curNdxTemp =  curNdx;
			// An out-of-range curNdx is replaced by the range's lower bound for this call only;
			// the curNdx field itself is left unchanged.
			if (curNdx < i1 || curNdx > i2) curNdxTemp = i1;

			Xi = Vcasting(X, curNdxTemp, arrXDim1, arrXDim2);
			Yi = Vcasting(Y, curNdxTemp, arrDim1, arrDim2);

			long inst = 0;
			// A "Bitmap" surface is drawn to directly. A "Graphics" surface first goes through
			// UnBuffered, then gets the cursor. Any other surface returns 0.
			if(drawsurface.GetType().Name == "Bitmap")
			{
				Bitmap tempbitmap = (Bitmap)drawsurface;
	            return( iPlotCursor(tempbitmap, rect, Xi, Yi, gs, seriesN));
			}
			if(drawsurface.GetType().Name == "Graphics")
			{
				Graphics tempgraphics = (Graphics)drawsurface;
				UnBuffered(tempgraphics, rect);
	            return( iPlotCursor(tempgraphics, rect, Xi, Yi, gs, seriesN));
			}
			return(inst);
        }

        /// <summary>
        /// Cursor for evenly spaced data. X is computed from the clamped index with the same log or
        /// linear formula used for markers, and Y is read from the array.
        /// </summary>
        public long PlotCursor(object drawsurface,
            RectangleF rect,
            float     XSpacing,
			Array Y,
			GraphScale gs,
			int seriesN)
		{
            if (cursorOnOff != 1) return (0);
            if (seriesN >= trace.SeriesCnt || seriesN < 0)  return (-2); //Index out of range
            if (trace.Series[seriesN].OnOff == 0) return (-1); //not on

			float Xi,Yi;
			int i1,i2,curNdxTemp;
			i2 = Y.GetUpperBound(0);
			i1 = Y.GetLowerBound(0);
			curNdxTemp =  curNdx;
			if (curNdx < i1 || curNdx > i2) curNdxTemp = i1;

			if(XspacingLogLin == 1)
                Xi = (float) Math.Pow(XSpacing, curNdxTemp)*Xbegin;
            else
                Xi = XSpacing*curNdxTemp + Xbegin;

			Yi = Vcasting(Y, curNdxTemp, arrDim1, arrDim2);

			long inst = 0;
			if(drawsurface.GetType().Name == "Bitmap")
			{
				Bitmap tempbitmap = (Bitmap)drawsurface;
	            return( iPlotCursor(tempbitmap, rect, Xi, Yi, gs, seriesN));
			}
			if(drawsurface.GetType().Name == "Graphics")
			{
				Graphics tempgraphics = (Graphics)drawsurface;
				UnBuffered(tempgraphics, rect);
	            return( iPlotCursor(tempgraphics, rect, Xi, Yi, gs, seriesN));
			}
			return(inst);
        }

        /// <summary>
        /// Checks that the cursor is on, then the group and channel, using the same -3 and -4 codes
        /// as the marker path. It then picks the spacing or explicit-X overload from DataType.
        /// </summary>
        public long PlotCursor(object drawsurface,
            RectangleF rect, 
			UDataClass.DataGroup UDataGroup,
            GraphScale gs,
			int seriesN)
        {
            if (cursorOnOff != 1) return (0);
            if(UDataGroup == null) return(-3);
            if (((UDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);

			if(UDataGroup.DataType == 0)
    			return (PlotCursor(drawsurface, rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, gs, seriesN));
			else 
				return(PlotCursor(drawsurface, rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, gs, seriesN));
        }

        /// <summary>
        /// As with markers, the Y channel of XUDataGroup supplies the X values. Index clamping
        /// happens in the array overload.
        /// </summary>
        public long PlotCursor(object drawsurface,
            RectangleF rect, 
			UDataClass.DataGroup XUDataGroup, 
			UDataClass.DataGroup YUDataGroup,
            GraphScale gs,
			int seriesN)
        {
            if (cursorOnOff != 1) return (0);
            if(XUDataGroup == null) return(-3);
            if(YUDataGroup == null) return(-3);
            if (((XUDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);
            if (((YUDataGroup.DataCHMap  >> seriesN) & 1) == 0) return(-4);

            return (PlotCursor(drawsurface, rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, gs, seriesN));
        }

        public long PlotCursor(object drawsurface,
            RectangleF rect, 
			UDataClass.UData udata,
			int groupIndex,
            GraphScale gs,
			int seriesN)
        {
            if (cursorOnOff != 1) return (0);
            if(udata == null) return(-3);

            return (PlotCursor(drawsurface, rect, udata.Group[groupIndex], gs, seriesN));
        }

        /// <summary>
        /// Passes xc and yc unchanged to the integer iPlotCursor routines. Unlike the other cursor
        /// overloads, it makes no cursorOnOff or series checks.
        /// </summary>
        public long PlotCursorAtC(object drawsurface,
            RectangleF rect,
			int xc,int yc)
        {
			long inst = 0;
			if(drawsurface.GetType().Name == "Bitmap")
			{
				Bitmap tempbitmap = (Bitmap)drawsurface;
	            return( iPlotCursor(tempbitmap, rect, xc, yc));
			}
			if(drawsurface.GetType().Name == "Graphics")
			{
				Graphics tempgraphics = (Graphics)drawsurface;
				UnBuffered(tempgraphics, rect);
	            return( iPlotCursor(tempgraphics, rect, xc, yc));
			}
			return(inst);
		}

        #endregion

		/// <summary>
		/// Draws a rectangle given by two corners in data units, xy[0] and xy[1], with an optional
		/// fill. Returns 1 if xy is not zero-based, 3 if the scale check fails and 0 after drawing.
		/// xy is overwritten in place with pixel coordinates.
		/// </summary>
		private long iDrawRect(int mode,
			Graphics g,
			RectangleF rect,
			PointF[] xy,
			GraphScale gs,
			Color lineColor,
			float lineWidth,
			System.Drawing.Drawing2D.DashStyle lineStyle,
			bool isFill,
			Color fillColor)
		{
			Graphics tempGraphics;

			long left,bottom;

			int high = xy.GetUpperBound(0);
			int low  = xy.GetLowerBound(0);

			if(low != 0) return( 1 );
			int cnt = high +1;

			RectangleF r;
			r = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
			left   = (long)r.Left;
			bottom = (long)r.Bottom;

			// Mode 1 draws straight onto the caller's Graphics. Any other mode draws into the
			// shared Chart bitmap, which is created on first use and reused afterwards without
			// being resized.
			if(mode == 1)
			{
				tempGraphics = g;
			}
			else
			{
				// With BMType 1 the bitmap covers only the plot area, so its origin is 0 and
				// bottom is the bitmap height. Otherwise the bitmap covers the whole rect, and the
				// margin offsets are kept.
				if(BMType == 1)
				{
					if(Chart == null) Chart = new Bitmap((int)r.Width, (int)r.Height, g);

					left = 0;
					bottom = Chart.Height;
					tempGraphics = Graphics.FromImage(Chart);
				}
				else
				{
					if(Chart == null) Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);

					left = (long)r.Left;
					bottom =(long)r.Bottom;
					tempGraphics = Graphics.FromImage(Chart);
				}
			}

			// Stores gs as the shared scale that iScaleCheck and iToLogScale then act on; drawing
			// stops with 3 if the check fails.
			sc = gs;
			if(iScaleCheck() == false)
			{
				return( 3 );
			}
			iToLogScale();

			float kx = r.Width/(sc.Xmax-sc.Xmin);
			float ky = r.Height/(sc.Ymax-sc.Ymin);
			float x,y;

			int i;
			for(i=0; i < cnt; i++)
			{
				x = xy[i].X;
				y = xy[i].Y;
				// On log axes, values at or below 1E-13 are raised to 1E-13 before Log10, so zero
				// or negative data maps to -13 instead of an undefined logarithm.
				if(LogXOn == 1)
				{
					if(x <= 1E-13F) x = 1E-13F;
					x = (float)Math.Log10(x);
				}
				if(LogYOn == 1)
				{
					if(y <= 1E-13F) y = 1E-13F;
					y = (float)Math.Log10(y);
				}
				// Same data-to-pixel mapping as markers. Example: r width 400, Xmin 0 and Xmax 100
				// give kx 4, so x 25 lands at left + 100.
				xy[i].X = left +   (x-sc.Xmin)*kx;
				xy[i].Y = bottom - (y-sc.Ymin)*ky;
			}

			float temp;

			// Corners are swapped per axis so that xy[0] holds the smaller pixel X and Y. Opposite
			// corners in any order then give a positive width and height.
			if(xy[0].X > xy[1].X)
			{
				temp = xy[1].X;
				xy[1].X = xy[0].X;
				xy[0].X = temp;
			}

			if(xy[0].Y > xy[1].Y)
			{
				temp = xy[1].Y;
				xy[1].Y = xy[0].Y;
				xy[0].Y = temp;
			}

			// Clips drawing to the plot area, expressed in bitmap coordinates when drawing
			// off-screen with BMType 1. The clip is reset after drawing.
			tempGraphics.SetClip((mode != 1 && BMType == 1) ? new RectangleF(0, 0, r.Width, r.Height) : r);

			Pen pen = new Pen(lineColor, lineWidth);
			pen.DashStyle = lineStyle;
			Rectangle drawRectangle = new Rectangle((int)xy[0].X, (int)xy[0].Y, (int)(xy[1].X - xy[0].X), (int)(xy[1].Y - xy[0].Y));
			// A degenerate rectangle is widened to at least 1 pixel in each direction so it still
			// shows.
			if(drawRectangle.Width < 1)
				drawRectangle.Width = 1;
			if(drawRectangle.Height < 1)
				drawRectangle.Height = 1;
			// The outline is skipped when the width truncates to 0. Example: a lineWidth of 0.5
			// draws only the fill.
			if ((int)lineWidth > 0)
				tempGraphics.DrawRectangle(pen, drawRectangle.Left, drawRectangle.Top, drawRectangle.Width, drawRectangle.Height);
			// The fill is painted after the outline and over the same rectangle.
			if(isFill)
			{
				SolidBrush brush = new SolidBrush(fillColor);
				tempGraphics.FillRectangle(brush, drawRectangle);
			}

			tempGraphics.ResetClip();

			return (0);
		}
    }
}
