using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

/// <summary>
/// UGClass.UGraph - static class to get functions in UGL for plotting into .Net Graphs
/// </summary>

namespace JaldeTro
{
    /// <summary>
    /// UGL Graphing Functions for Plotting functions in .Net Graphs
    /// </summary>
    public partial class UGraph
	{
		/// <summary>
		/// internal draw rectangle function
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="areagroup">PDF area group receiving the rectangle
		/// </param>
		/// <param name="rect">RectangleF working area 
		/// </param>
		/// <param name="xy">PointF vertices input array(2 vertices)</param>
		/// <param name="gs">GraphScale input values for reseting local graphic working structure
		/// </param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <returns>
		/// 0 - OK 3 - Scaling error (affine transformation error - scale {(h-l)=0 } division by 0)
		/// </returns>

		long iDrawRect(int mode, ceTe.DynamicPDF.PageElements.AreaGroup areagroup, RectangleF rect, PointF[] xy, GraphScale gs, Color lineColor, float lineWidth, DashStyle lineStyle, bool isFill, Color fillColor)
		{
			RectangleF Rect = new RectangleF();
			//local workspace variables
			long Xref =0, Yref =0;
			int length =0;
			float  X =0,  Y =0;
			int upper, lower ;
			float temp,tmp;

			
			
			upper =xy.GetUpperBound(0);
			lower =xy.GetLowerBound(0);
			
			// Only zero-based arrays are accepted. A non-zero lower bound can only come from
			// Array.CreateInstance.
			if (lower!=0) {return 1;} //error

			length = upper +1;

			//prepare plot and draw initial axes
			Rect.X = rect.X+Margin.Left;
			Rect.Y = rect.Y+Margin.Top;
			Rect.Width = rect.Width-Margin.Left-Margin.Right;
			Rect.Height = rect.Height - Margin.Top-Margin.Bottom;
			Xref = (long)Rect.X;
			Yref=(long)Rect.Bottom;


			// The scale is stored in the shared field sc, so it stays in effect for later calls on
			// this instance.
			sc = gs;

			//check & revert if bizaare graph scaling value are set

			if (!iScaleCheck()){return 3;} //scaling error

			//switch to Logrithmic scale (setup for adjustment in any case for performance)
			//logscale active prevents operations
			iToLogScale();

			// A zero span would divide by zero here. The earlier iScaleCheck call returns 3 before
			// that can happen.
			float XFactor = (float)Rect.Width/(sc.Xmax-sc.Xmin);
			float YFactor = (float)Rect.Height/(sc.Ymax-sc.Ymin);

			//plot for size pointer data
			for(int i=0; i<length; i++)
			{	
				X = xy[i].X;Y = xy[i].Y;

				//adjust for log scale if necessary
				if (LogXOn==1) 
				{
					// Log10 of zero gives negative infinity and of a negative number gives NaN, so
					// values are floored at 1e-13 first. The lowest plotted value is therefore
					// log10(1e-13) = -13.
					if (X<= 1e-13f) 
					{
						X= 1e-13f;
					}
					// After this step X is in log10 units. It is then offset by sc.Xmin, so with
					// log scale on the scale limits must be in the same log units.
					X= (float)Math.Log10(X);
				}

				if (LogYOn==1) 
				{
					if (Y<= 1e-13f) 
					{
						Y= 1e-13f;
					}
					Y= (float)Math.Log10(Y);
				}

				// This maps a data value linearly into the plot area. Example: Rect.X = 50, Width
				// = 400, Xmin = 0, Xmax = 10 gives XFactor = 40, so X = 2.5 lands at 50 + 2.5*40 =
				// 150. The caller's array is overwritten with pixel coordinates.
				xy[i].X = Xref + (X - sc.Xmin)*(XFactor);
				// Y is subtracted from the bottom edge because screen and page Y grow downward.
				// Example: Bottom = 300, Height = 200, Ymin = 0, Ymax = 100 gives YFactor = 2, so
				// Y = 25 lands at 300 - 50 = 250.
				xy[i].Y = Yref - (Y - sc.Ymin)*(YFactor);
 
			}

			// Sorting the two corners makes the PDF rectangle start at its top-left corner with a
			// non-negative width and height, whatever order the caller gave the points in.
			// Indexing xy[1] means this method needs at least two points.
			if (xy[0].X>xy[1].X) {temp =xy[1].X;xy[1].X = xy[0].X; xy[0].X=temp;}
			if (xy[0].Y>xy[1].Y) {tmp =xy[1].Y;xy[1].Y = xy[0].Y; xy[0].Y=tmp;}

			for(int i=0; i<=length-1; i++)
			{	
				// Points are clamped to the plot area rather than dropped, so a value outside the
				// scale is drawn along the edge.
				if (xy[i].Y<Rect.Top) {xy[i].Y = Rect.Top;}//overdraw adjust
				if (xy[i].Y>Rect.Bottom) {xy[i].Y = Rect.Bottom;}//overdraw adjust
				if (xy[i].X<Rect.Left) {xy[i].X = Rect.Left;}//overdraw adjust
				if (xy[i].X>Rect.Right) {xy[i].X = Rect.Right;}//overdraw adjust
 
			}

			//macro color of color index
			byte R = fillColor.R;
			byte G = fillColor.G;
			byte B = fillColor.B;

			ceTe.DynamicPDF.Color DPColor = new ceTe.DynamicPDF.RgbColor(R, G, B);

			//macro color of color index
			R = lineColor.R;
			G = lineColor.G;
			B = lineColor.B;

			ceTe.DynamicPDF.Color DPLColor = new ceTe.DynamicPDF.RgbColor(R, G, B);
			ceTe.DynamicPDF.LineStyle DPLstyle = ceTe.DynamicPDF.LineStyle.Solid;
			ceTe.DynamicPDF.PageElements.Rectangle rectangle = null;

			// DynamicPDF's LineStyle has no dash-dot pattern, so DashDot and DashDotDot both map
			// to DashSmall. Any unlisted style falls back to Solid.
			switch(lineStyle)
			{
				case DashStyle.Solid: DPLstyle = ceTe.DynamicPDF.LineStyle.Solid; break;
				case DashStyle.Dash: DPLstyle = ceTe.DynamicPDF.LineStyle.Dash; break;
				case DashStyle.DashDot: DPLstyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
				case DashStyle.DashDotDot: DPLstyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
				case DashStyle.Dot: DPLstyle = ceTe.DynamicPDF.LineStyle.Dots; break;
				default: DPLstyle = ceTe.DynamicPDF.LineStyle.Solid; break;
			}
			//draw rectangle in PDF
			if (isFill)
				rectangle = new ceTe.DynamicPDF.PageElements.Rectangle(
					xy[0].X,xy[0].Y, xy[1].X-xy[0].X, xy[1].Y-xy[0].Y, 
					DPLColor, DPColor, lineWidth,DPLstyle);
			else
				rectangle = new ceTe.DynamicPDF.PageElements.Rectangle(
					xy[0].X,xy[0].Y, xy[1].X-xy[0].X, xy[1].Y-xy[0].Y, DPLColor, lineWidth, DPLstyle);

			// The rectangle is kept at least one unit wide and high. Without this, equal corners
			// or a value clamped to an edge would give a shape with no size.
			if (rectangle.Width < 1)
			{
				rectangle.Width = 1;
			}
			if (rectangle.Height < 1)
			{
				rectangle.Height = 1;
			}

			areagroup.Add(rectangle);
			return 0;//OK

		}

		long iDrawRect(int mode, object drawsurface, RectangleF rect, PointF[] xy, GraphScale gs, Color lineColor, float lineWidth, DashStyle lineStyle, bool isFill, Color fillColor)
		{
			long lret =0;

			// The surface type is chosen by its short type name. A surface that is neither an
			// AreaGroup nor a Graphics draws nothing and still returns 0.
			if (drawsurface.GetType().Name=="AreaGroup")
			{
				ceTe.DynamicPDF.PageElements.AreaGroup ag = (ceTe.DynamicPDF.PageElements.AreaGroup)drawsurface;
				lret=iDrawRect(mode,ag,rect,xy,gs,lineColor,lineWidth,lineStyle,isFill,fillColor);
			}

			if (drawsurface.GetType().Name=="Graphics")
			{
				Graphics g=(Graphics)drawsurface;
				lret=iDrawRect(mode,g,rect,xy,gs,lineColor,lineWidth,lineStyle,isFill,fillColor);
			}

			return lret;

		}

		/// <summary>
		/// draw lines - wrapper to internal function for rect
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="drawsurface">drawing surface switch for local/foreign graphics
		/// </param>
		/// <param name="rect">RectangleF working area 
		/// </param>
		/// <param name="X0">PointF vertice1 float x position
		/// </param>
		/// <param name="Y0">PointF vertice1 float y position
		/// </param>
		/// <param name="X1">PointF vertice2 float x position
		/// </param>
		/// <param name="Y1">PointF vertice2 float y  position
		/// </param>
		/// <param name="gs">GraphScale input values for reseting local graphic working structure
		/// </param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <returns>
		/// 0 - OK 3 - Scaling error (affine transformation error - scale {(h-l)=0 } division by 0)
		///</returns>

        public long PlotRectangleF(int mode, object drawsurface, RectangleF rect, float X0, float Y0, 
			float X1, float Y1, GraphScale gs,
			Color lineColor, float lineWidth, DashStyle lineStyle, bool isFill, Color fillColor)
        {
			//set up X&Y value pointer variable to originate foreign calls
			PointF[] values = new PointF[2];
			// The two corners go through the same scaling path as line data, so they are given in
			// data units, not pixels.
			values[0].X = X0;values[0].Y = Y0;
			values[1].X = X1;values[1].Y = Y1;	

			return iDrawRect(mode, drawsurface, rect,values,gs, lineColor, lineWidth, lineStyle, isFill, fillColor);
        }


		/// <summary>
		/// void iDrawLines
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="g">Graphic work surface
		/// </param>
		/// <param name="Rect">RectangleF working area 
		/// </param>
		/// <param name="xy">Pointer to Type[float] x,y data points
		/// </param>
		/// <param name="length">Int length of data points</param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <param name="isdrawtoYref">isdrawtoYref boolean switch operated automatically [not for users] 
		/// </param>
		/// <param name="Yref">Yref float y position offset for lines, test [not for users] 
		/// </param>

		void iDrawLines(int mode, Graphics g, RectangleF Rect, PointF[] xy, int length, Color lineColor, float lineWidth, 
			DashStyle lineStyle, bool isFill, Color fillColor, bool isdrawtoYref, float Yref)
		{

			Graphics G;
			// Mode 1 draws straight onto the caller's Graphics. Any other mode draws into the
			// Chart bitmap, which iPlotLines creates beforehand.
			if (mode==1) 
			{
				G=g;
			} 
			else 
			{ 
				if (BMType ==1)
				{
					G = Graphics.FromImage(Chart);
					int h = Chart.Height;//global bitmap
				}
				else
				{
					G = Graphics.FromImage(Chart);
					int h = (int)Rect.Bottom;//user graphics context
				}

			}

			// The clip keeps curves and fills inside the plot area. It is reset at the end so
			// later drawing on the same surface is not clipped.
			if (mode!=1 && BMType==1) G.SetClip(new RectangleF(0,0,Rect.Width,Rect.Height));
			else G.SetClip(Rect);

			Pen pen = new Pen(lineColor,lineWidth);
			pen.DashStyle=lineStyle;

			SolidBrush solidbrush = new SolidBrush(fillColor);

			GraphicsPath graphicspath = new GraphicsPath();

			// The baseline ends sit at the first and last X. Joining them to the curve closes the
			// area between the curve and Yref.
			PointF StartPt = new PointF(xy[0].X,Yref);
			PointF EndPt = new PointF(xy[length-1].X,Yref);

			try
			{

				// A width of 0 or less skips the outline, so a fill can be drawn without a border.
				if(lineWidth > 0)
				{
					if (isdrawtoYref) G.DrawLine(pen,StartPt,xy[0]);
					// A tension of 0 draws straight segments between the points, matching the
					// straight LineSubPath segments of the PDF output.
					G.DrawCurve(pen, xy, 0);
					//vertical line leg
					if (isdrawtoYref) G.DrawLine(pen,xy[length-1],EndPt);
				}

				if (isFill) 
				{

					//graph not showing fill updates (finally the update of files works here).
					//inserted graphpathreset ... typical net inforomit
 
					graphicspath.Reset();
					if (isdrawtoYref) graphicspath.AddLine(StartPt,xy[0]);
					graphicspath.AddLines(xy);
					if (isdrawtoYref) graphicspath.AddLine(xy[length-1],EndPt);

					//poly line style	
					G.FillPath(solidbrush, graphicspath);

				}
	
				
			}
			catch 
			{
				
			}

			solidbrush.Dispose();
			graphicspath.Dispose();
			pen.Dispose();

			G.ResetClip();
			if (mode!=1) G.Dispose();


		}

		void iDrawLines(ceTe.DynamicPDF.PageElements.AreaGroup areagroup, RectangleF Rect, PointF[] xy, int length, Color lineColor, float lineWidth, 
			DashStyle lineStyle, bool isFill, Color fillColor, bool isdrawtoYref, float Yref)
		{

			byte red = lineColor.R;
			byte green = lineColor.G;
			byte blue = lineColor.B;


			ceTe.DynamicPDF.Color lcolor = new ceTe.DynamicPDF.RgbColor(red, green, blue);
			float lwidth = lineWidth;
			ceTe.DynamicPDF.LineStyle lstyle = ceTe.DynamicPDF.LineStyle.Solid;

			switch(lineStyle)
			{
				case DashStyle.Solid: lstyle = ceTe.DynamicPDF.LineStyle.Solid; break;
				case DashStyle.Dash: lstyle = ceTe.DynamicPDF.LineStyle.Dash; break;
				case DashStyle.DashDot: lstyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
				case DashStyle.DashDotDot: lstyle = ceTe.DynamicPDF.LineStyle.DashSmall; break;
				case DashStyle.Dot: lstyle = ceTe.DynamicPDF.LineStyle.Dots; break;
				default: lstyle = ceTe.DynamicPDF.LineStyle.Solid; break;
			}

			// The PDF path is not clipped, so points and the baseline are clamped into the plot
			// area by hand.
			float Y_Bot = Rect.Bottom;
			for(int I = 0; I < length; I++)
			{
				if (xy[I].Y<Rect.Top) {xy[I].Y = Rect.Top;}//overdraw adjust
				if (xy[I].Y>Rect.Bottom) {xy[I].Y = Rect.Bottom;}//overdraw adjust
				if (xy[I].X<Rect.Left) {xy[I].X = Rect.Left;}//overdraw adjust
				if (xy[I].X>Rect.Right) {xy[I].X = Rect.Right;}//overdraw adjust
				if (Yref>Rect.Bottom) {Yref=Rect.Bottom;}//fill adjust
				if (Yref<Rect.Top) {Yref=Rect.Top;}//fill adjust
			}

			ceTe.DynamicPDF.PageElements.Path path;

			if (isFill)
			{
				red = fillColor.R;
				green = fillColor.G;
				blue = fillColor.B;

				ceTe.DynamicPDF.Color fcolor = new ceTe.DynamicPDF.RgbColor(red, green, blue);

				// With a baseline, the path starts on Yref below the first point and ends on Yref
				// below the last, closing the filled area against the baseline.
				if (isdrawtoYref)
				{
					path = new ceTe.DynamicPDF.PageElements.Path(
						xy[0].X,
						Yref,
						lcolor,
						fcolor,
						lwidth,
						lstyle,
						false);

					// This segment is the vertical leg from the baseline up to the first data
					// point.
					path.SubPaths.Add	(new ceTe.DynamicPDF.PageElements.LineSubPath(
						xy[0].X, 
						xy[0].Y));
				}
				else //if isFill but not drawtoYref
				{
					path = new ceTe.DynamicPDF.PageElements.Path(
						xy[0].X,
						xy[0].Y,
						lcolor,
						fcolor,
						lwidth,
						lstyle,
						false);
				}
			}
			else //if not FILL
			{
				
				if (isdrawtoYref)
				{
					path = new ceTe.DynamicPDF.PageElements.Path(
						xy[0].X,
						Yref,
						lcolor,
						lwidth,
						lstyle);


					path.SubPaths.Add	(new ceTe.DynamicPDF.PageElements.LineSubPath(
						xy[0].X, 
						xy[0].Y));
				}
				else
				{
					path = new ceTe.DynamicPDF.PageElements.Path(
						xy[0].X,
						xy[0].Y,
						lcolor,
						lwidth,
						lstyle);
				}


			}

			for(int I = 1; I < length; I++)
			{
				path.SubPaths.Add	(new ceTe.DynamicPDF.PageElements.LineSubPath(
					xy[I].X, 
					xy[I].Y));


			}

			if (isdrawtoYref)
			{
				// This is the closing vertical leg from the last data point down to the baseline.
				path.SubPaths.Add	(new ceTe.DynamicPDF.PageElements.LineSubPath(
					xy[length-1].X, 
					Yref));
			}
			
			areagroup.Add(path);

		}



 		long iPlotLines(int mode, object g, RectangleF rect, PointF[] xy, GraphScale gs, Color lineColor, float lineWidth, 
 			DashStyle lineStyle, bool isFill, Color fillColor, bool isdrawtoYref, float Yref, float XConst, float YConst, float XOffset, float YOffset)
		{

			int upper =xy.GetUpperBound(0);
			int lower =xy.GetLowerBound(0);

			if (lower!=0) {return 1;} //error
			int length = upper +1;
             	   			

			long Xref, Ybottom;
			float X, Y;

			//init prepare plot and draw initial axes
			RectangleF Rect=new RectangleF(rect.Left+Margin.Left,
									rect.Top+Margin.Top,
									rect.Width-Margin.Left-Margin.Right,
									rect.Height-Margin.Top-Margin.Bottom);
			
			Xref = (long)Rect.Left;
			Ybottom=(long)Rect.Bottom;
			

			// Graphics does not override ToString, so this test matches the type's full name. An
			// AreaGroup never enters this block.
			if ((g.ToString()=="System.Drawing.Graphics") && (mode!=1))
			{
				if (BMType ==1)
				{
					// The bitmap is created only when Chart is null, so its size is fixed by the
					// first call. Later calls with a different rect reuse the old bitmap.
					if (Chart==null) 
					{
						this.Chart = new Bitmap((int)Rect.Width,(int)Rect.Height,(Graphics)g);
					}
					// With BMType 1 the bitmap covers only the plot area, so points start at pixel
					// 0 and the bottom edge is the bitmap height. Otherwise the bitmap covers the
					// whole rect and the margin offsets are kept.
					Xref = 0;
					Ybottom = this.Chart.Height;
				}
				else			
				{
					if (Chart==null) 
					{
						this.Chart = new Bitmap((int)rect.Width,(int)rect.Height,(Graphics)g);
					}
					Xref = (long)Rect.Left;
					Ybottom = (long)Rect.Bottom;
				}

			}
            

			sc = gs;
			if (!iScaleCheck()){return 3;} //scaleing error

			//switch to Logrithmic scale (setup for adjustment in any case for performance)
			//logscale active prevents operations
			iToLogScale();

			float XFactor = (float)Rect.Width/(sc.Xmax-sc.Xmin);
			float YFactor = (float)Rect.Height/(sc.Ymax-sc.Ymin);

			for(int I=0;I<length;I++)
			{	
				X = xy[I].X;Y = xy[I].Y;

				// The multiplier and offset act on raw data before any log conversion. For
				// example, XConst = 1000 with XOffset = 0 turns 0.5 into 500 before Log10.
				X=X*XConst+XOffset;
								
				//adjust for log scale if necessary
				if (LogXOn==1) 
				{
					if (X<= 1e-13f) 
					{
						X= 1e-13f;
					}
					X= (float)Math.Log10(X);
				}

				Y=Y*YConst+YOffset;

				if (LogYOn==1) 
				{
					if (Y<= 1e-13f) 
					{
						Y= 1e-13f;
					}
					Y= (float)Math.Log10(Y);
				}
                
				xy[I].X = Xref + (X - sc.Xmin)*(XFactor);
				xy[I].Y = Ybottom - (Y - sc.Ymin)*(YFactor);
                
			}

			// The baseline goes through the same offset, log and pixel mapping as the data, so
			// Yref is passed in data units and leaves here in pixels.
			Y=Yref;

			Y=Y*YConst+YOffset;

			if (LogYOn==1) 
			{
				if (Y<= 1e-13f) 
				{
					Y= 1e-13f;
				}
				Y= (float)Math.Log10(Y);
			}

			Yref = Ybottom - (Y - sc.Ymin)*(YFactor);

            //local(graphics) usage
			if (g.ToString()=="System.Drawing.Graphics")
				iDrawLines(mode, (Graphics)g, Rect, xy, length, lineColor, lineWidth, 
					lineStyle, isFill, fillColor, isdrawtoYref, Yref);

			//foreign(drawsurface) usage
			else

				iDrawLines((ceTe.DynamicPDF.PageElements.AreaGroup)g, Rect, xy, length, lineColor, lineWidth, 
					lineStyle, isFill, fillColor, isdrawtoYref, Yref);

			return 0;//OK
		}




		/// <summary>
		/// draw lines - wrapper to internal function
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="drawsurface">drawing surface switch for local/foreign graphics
		/// </param>
		/// <param name="rect">RectangleF working area 
		/// </param>
		/// <param name="XSpacing">float horizontal spacing 
		/// </param>
		/// <param name="Y">Array variable; Y data points
		/// </param>
		/// <param name="gs">GraphScale input values for reseting local graphic working structure
		/// </param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="Bndx">Begining index offset if subset of data are plotted 
		/// </param>
		/// <param name="Endx">Ending index offset if subset of data are plotted 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <returns>
		/// 0 - OK 1 - Argument error (wrong dimension - multidimension arrays) 3 - Scaling error (affine transformation error - scale {(h-l)=0 } division by 0)
		///</returns>

		public long PlotLines(int mode, object drawsurface, RectangleF rect, float XSpacing, System.Array Y,
			GraphScale gs, Color lineColor, float lineWidth, DashStyle lineStyle,
			int Bndx, int Endx, bool isFill, Color fillColor)
		{
			// Defaults mean no baseline legs, a multiplier of 1 and an offset of 0, so the data
			// are plotted unchanged.
			return PlotLines(mode, drawsurface, rect, XSpacing, Y, gs, 
				lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, 
				false,0, 1,1, 0, 0);
		}

		/// <summary>
		/// draw lines - wrapper to internal function
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="drawsurface">drawing surface switch for local/foreign graphics
		/// </param>
		/// <param name="rect">RectangleF working area 
		/// </param>
		/// <param name="XSpacing">float horizontal spacing 
		/// </param>
		/// <param name="Y">Array variable; Y data points
		/// </param>
		/// <param name="gs">GraphScale input values for reseting local graphic working structure
		/// </param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="Bndx">Begining index offset if subset of data are plotted 
		/// </param>
		/// <param name="Endx">Ending index offset if subset of data are plotted 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <param name="isdrawtoYref">isdrawtoYref boolean switch operated automatically [not for users] 
		/// </param>
		/// <param name="Yref">Yref float y position offset for lines, test [not for users] 
		/// </param>
		/// <returns>
		/// 0 - OK 1 - Argument error (wrong dimension - multidimension arrays) 3 - Scaling error (affine transformation error - scale {(h-l)=0 } division by 0)
		///</returns>

		public long PlotLines(int mode, object drawsurface, RectangleF rect, float XSpacing, System.Array Y,
			GraphScale gs, Color lineColor, float lineWidth, DashStyle lineStyle,
			int Bndx, int Endx, bool isFill, Color fillColor, bool isdrawtoYref, float Yref)
		{
			// Defaults mean a multiplier of 1 and an offset of 0, so only the baseline option
			// differs from the shortest overload.
			return PlotLines(mode, drawsurface, rect, XSpacing, Y, gs, 
				lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, 
				isdrawtoYref, Yref, 1,1, 0, 0);
		}

		/// <summary>
		/// draw lines - wrapper to internal function
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="drawsurface">drawing surface switch for local/foreign graphics
		/// </param>
		/// <param name="rect">RectangleF working area 
		/// </param>
		/// <param name="XSpacing">float horizontal spacing 
		/// </param>
		/// <param name="Y">Array variable; Y data points
		/// </param>
		/// <param name="gs">GraphScale input values for reseting local graphic working structure
		/// </param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="Bndx">Begining index offset if subset of data are plotted 
		/// </param>
		/// <param name="Endx">Ending index offset if subset of data are plotted 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <param name="isdrawtoYref">isdrawtoYref boolean switch operated automatically [not for users] 
		/// </param>
		/// <param name="Yref">Yref float y position offset for lines, test [not for users] 
		/// </param>
		/// <param name="XConst">XConst float value for progam use, constant multiplier on XData 
		/// </param>
		/// <param name="YConst">YConst float value for progam use, constant multiplier on YData 
		/// </param>
		/// <param name="XOffset">XOffset float value for progam use, constant offset on XData 
		/// </param>
		/// <param name="YOffset">YOffset float value for progam use, constant offset on YData 
		/// </param>
		/// <returns>
		/// 0 - OK 1 - Argument error (wrong dimension - multidimension arrays) 3 - Scaling error (affine transformation error - scale {(h-l)=0 } division by 0)
		///</returns>

		public long PlotLines(int mode, object drawsurface, RectangleF rect, float XSpacing, System.Array Y,
			GraphScale gs, Color lineColor, float lineWidth, DashStyle lineStyle,
			int Bndx, int Endx, bool isFill, Color fillColor, bool isdrawtoYref, float Yref, 
			float XConst, float YConst, float XOffset, float YOffset)
		{
			int upperY = Y.GetUpperBound(0);
			int lowerY = Y.GetLowerBound(0);
            //get array data arrDims
			if (Y.Rank >=2) 
			{
				int upper1Y = Y.GetUpperBound(1);
				int lower1Y = Y.GetLowerBound(1);
				// An out-of-range column index is reset to the lowest valid one. Because arrDim1
				// is a field, the corrected value is kept for later calls.
				if (arrDim1<lower1Y || arrDim1>upper1Y) 
				{
					arrDim1 = lower1Y;
				}
			}

			if (Y.Rank >=3) 
			{
				int upper2Y = Y.GetUpperBound(2);
				int lower2Y = Y.GetLowerBound(2);
				if (arrDim2<lower2Y || arrDim2>upper2Y) 
				{
					arrDim2 = lower2Y;
				}
			}

			int nt;
			// A reversed range is swapped, so Bndx and Endx may be given in either order.
			if (Bndx>Endx) {nt=Bndx;Bndx=Endx;Endx=nt;}
			if (Bndx<lowerY) { Bndx = lowerY; }
			if (Endx>upperY) { Endx = upperY; }

			//length of data
			int length=Endx-Bndx+1;
			// After clamping, Endx is less than Bndx only when the requested range lies fully
			// outside the array. That case returns -3 before anything is allocated or drawn.
			if (Endx<Bndx) {return -3;}//range error

			PointF[] xy = new PointF[length];
			// Spaced X values start from Bndx, so a subset plot keeps its horizontal position.
			ArrXToFloat(XSpacing, Bndx, arrXDim1, arrXDim2, xy );
			ArrYToFloat(Y, Bndx, arrDim1, arrDim2, xy);


			return iPlotLines(mode, drawsurface, rect, xy, gs, 
				lineColor, lineWidth, lineStyle, isFill, fillColor, 
				isdrawtoYref, Yref, XConst, YConst, XOffset, YOffset);

		}

		public long PlotLines(
			int mode, 
			object drawsurface, 
			RectangleF rect, 
			Array X, 
			Array Y,
			GraphScale gs, 
			Color lineColor, 
			float lineWidth, 
			DashStyle lineStyle,
			int Bndx, 
			int Endx, 
			bool isFill, 
			Color fillColor)
		{
			// Defaults mean no baseline legs and an unchanged data transform.
			return PlotLines(mode, drawsurface, rect, X, Y, gs, 
				lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, 
				false,0, 1,1, 0, 0);
		}

		/// <summary>
		/// draw lines - wrapper to internal function
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="drawsurface">drawing surface switch for local/foreign graphics
		/// </param>
		/// <param name="rect">RectangleF working area 
		/// </param>
		/// <param name="X">Array variable; X data points
		/// </param>
		/// <param name="Y">Array object; Y data points
		/// </param>
		/// <param name="gs">GraphScale input values for reseting local graphic working structure
		/// </param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="Bndx">Begining index offset if subset of data are plotted 
		/// </param>
		/// <param name="Endx">Ending index offset if subset of data are plotted 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <param name="isdrawtoYref">isdrawtoYref boolean switch operated automatically [not for users] 
		/// </param>
		/// <param name="Yref">Yref float y position offset for lines, test [not for users] 
		/// </param>
		/// <returns>
		/// 0 - OK 1 - Argument error (wrong dimension - multidimension arrays) 3 - Scaling error (affine transformation error - scale {(h-l)=0 } division by 0)
		///</returns>

		public long PlotLines(
			int mode, 
			object drawsurface, 
			RectangleF rect, 
			Array X, 
			Array Y,
			GraphScale gs, 
			Color lineColor, 
			float lineWidth, 
			DashStyle lineStyle,
			int Bndx, 
			int Endx, 
			bool isFill, 
			Color fillColor, 
			bool isdrawtoYref, 
			float Yref)
		{
			// Defaults mean a multiplier of 1 and an offset of 0, so the data are plotted
			// unchanged.
			return PlotLines(mode, drawsurface, rect, X, Y, gs, 
				lineColor, lineWidth, lineStyle, Bndx, Endx, isFill, fillColor, 
				isdrawtoYref, Yref, 1,1, 0, 0);
		}
 
		/// <summary>
		/// draw lines - wrapper to internal function
		/// </summary>
		/// <param name="mode">mode 1 to user Graphic space, any other value user local bitmap storage
		/// </param>
		/// <param name="drawsurface">drawing surface switch for local/foreign graphics
		/// </param>
		/// <param name="rect">RectangleF working area 
		/// </param>
		/// <param name="X">Array variable; X data points
		/// </param>
		/// <param name="Y">Array object; Y data points
		/// </param>
		/// <param name="gs">GraphScale input values for reseting local graphic working structure
		/// </param>
		/// <param name="lineColor">type Color; line Color
		/// </param>
		/// <param name="lineWidth">Linewidth integer size in pixels 
		/// </param>
		/// <param name="Bndx">Begining index offset if subset of data are plotted 
		/// </param>
		/// <param name="Endx">Ending index offset if subset of data are plotted 
		/// </param>
		/// <param name="isFill">Fill switch boolean 
		/// </param>
		/// <param name="fillColor">type Color; fill Color
		/// </param>
		/// <param name="isdrawtoYref">isdrawtoYref boolean switch operated automatically [not for users] 
		/// </param>
		/// <param name="Yref">Yref float y position offset for lines, test [not for users] 
		/// </param>
		/// <param name="XConst">XConst float value for progam use, constant multiplier on XData 
		/// </param>
		/// <param name="YConst">YConst float value for progam use, constant multiplier on YData 
		/// </param>
		/// <param name="XOffset">XOffset float value for progam use, constant offset on XData 
		/// </param>
		/// <param name="YOffset">YOffset float value for progam use, constant offset on YData 
		/// </param>
		/// <returns>
		/// 0 - OK 1 - Argument error (wrong dimension - multidimension arrays) 3 - Scaling error (affine transformation error - scale {(h-l)=0 } division by 0)
		///</returns>

		public long PlotLines(int mode, 
			object drawsurface, 
			RectangleF rect, 
			Array X, 
			Array Y,
			GraphScale gs, 
			Color lineColor, 
			float lineWidth, 
			DashStyle lineStyle,
			int Bndx, 
			int Endx, 
			bool isFill, 
			Color fillColor, 
			bool isdrawtoYref, 
			float Yref, 
			float XConst, 
			float YConst, 
			float XOffset, 
			float YOffset)
		{

			int upperY = Y.GetUpperBound(0);
			int lowerY = Y.GetLowerBound(0);

			if (Y.Rank >=2) 
			{
				int upper1Y = Y.GetUpperBound(1);
				int lower1Y = Y.GetLowerBound(1);
				if (arrDim1<lower1Y || arrDim1>upper1Y) 
				{
					arrDim1 = lower1Y;
				}
			}

			if (Y.Rank >=3) 
			{
				int upper2Y = Y.GetUpperBound(2);
				int lower2Y = Y.GetLowerBound(2);
				if (arrDim2<lower2Y || arrDim2>upper2Y) 
				{
					arrDim2 = lower2Y;
				}
			}
            
			int upperX = X.GetUpperBound(0);
			int lowerX = X.GetLowerBound(0);

			if (X.Rank >=2) 
			{
				int upper1X = X.GetUpperBound(1);
				int lower1X = X.GetLowerBound(1);
				if (arrXDim1<lower1X || arrXDim1>upper1X) 
				{
					arrXDim1 = lower1X;
				}
			}

			if (X.Rank >=3) 
			{
				int upper2X = X.GetUpperBound(2);
				int lower2X = X.GetLowerBound(2);
				if (arrXDim2<lower2X || arrXDim2>upper2X) 
				{
					arrXDim2 = lower2X;
				}
			}

			int nt;
			if (Bndx>Endx) {nt=Bndx;Bndx=Endx;Endx=nt;}
			// The index range is narrowed to where both X and Y have data, so every point in
			// Bndx..Endx has both coordinates. Example: Y 0..99 with X 0..49 plots 0..49 at most.
			if (lowerY<lowerX) {lowerY = lowerX;}
			if (Bndx<lowerY) { Bndx = lowerY; }
			if (upperY>upperX) {upperY = upperX;}
			if (Endx>upperY) { Endx = upperY; }
 
			//length of data
			int length=Endx-Bndx+1;
			if (Endx<Bndx) {return -3;}//range error

			PointF[] xy = new PointF[length];
			ArrXToFloat(X, Bndx, arrXDim1, arrXDim2, xy );
			ArrYToFloat(Y, Bndx, arrDim1, arrDim2, xy);

			return iPlotLines(mode, drawsurface, rect, xy, gs, lineColor, lineWidth, lineStyle,isFill, fillColor, isdrawtoYref, Yref, XConst, YConst, XOffset, YOffset);
        }

    }

}
