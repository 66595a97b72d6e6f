/*
 * Draws rectangles and pie charts for UGraph, either on a GDI+ Graphics surface or as DynamicPDF
 * page elements added to an AreaGroup. The rectangle routine maps data corners through the
 * GraphScale stored in sc into the plot area inside Margin and adds one PDF rectangle; an object
 * overload picks the surface by its type name. The pie routines first work out each slice's start
 * and sweep as angles on an ellipse. When pieDepth is above 1 they then paint the extruded sides
 * and front bands, and they paint the top wedges last. Both pie paths share the same geometry, and
 * every style setting comes from pieProperties.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using JaldeTro;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using Color = System.Drawing.Color;

namespace JaldeTro
{
	/// <summary>
	/// Summary description for UGraph.
	/// </summary>
	public partial class UGraph
	{
        #region "Primitive Functions"
		/// <summary>
		/// Maps two data-space corners into page coordinates and adds one rectangle to areagroup.
		/// Returns 1 if xy is not zero-based, 3 if the scale check fails, and 0 otherwise. xy needs
		/// at least two points, and it is overwritten in place with the mapped, sorted and clamped
		/// coordinates, so the caller sees page coordinates afterwards. mode is not read.
		/// </summary>
		private long iDrawRect(int mode,AreaGroup areagroup,RectangleF rect,PointF[] xy, GraphScale gs , Color lineColor ,float lineWidth,System.Drawing.Drawing2D.DashStyle lineStyle,bool isFill,Color fillColor)
		{			
			int i;
			int n = xy.GetUpperBound(0);

			int nmin=xy.GetLowerBound(0);
			if (nmin!=0) return 1;

			int N=n+1;
			long bx,y0;
			float x,y;
			float tmp;

			// The plot area is rect shrunk by Margin on each side, and bx and y0 are its
			// bottom-left corner, the origin for the mapping.
			RectangleF r=new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,rect.Width-Margin.Left-Margin.Right,rect.Height-Margin.Top-Margin.Bottom);
			bx=(long) r.Left;
			y0=(long) r.Bottom;

			// The lines below read the axis limits from sc, so gs is stored there before the scale
			// check.
			sc = gs;
			if (iScaleCheck()==false) return 3;

			iToLogScale();
			// a and b are units per data step. Example: r.Left 50, width 300, Xmin 0, Xmax 10
			// gives a = 30, so x = 4 maps to 170; r.Bottom 400, height 200, Ymin 0, Ymax 100 gives
			// b = 2, so y = 25 maps to 350, since Y grows downward.
			float a = (float) r.Width/(sc.Xmax-sc.Xmin);
			float b = (float) r.Height/(sc.Ymax-sc.Ymin);
			for (i = 0 ; i < N; i ++){
				x = xy[i].X;
				y = xy[i].Y;
				// On a log axis, values at or below zero are raised to 1e-13 first, so Log10 gives
				// -13 rather than NaN or negative infinity.
				if (LogXOn == 1) {
					if (x <= 0.0000000000001f) x = 0.0000000000001f;
					x = (float) Math.Log10(x);
				}
				if (LogYOn == 1) {
					if (y <= 0.0000000000001f) y = 0.0000000000001f;
					y = (float) Math.Log10(y);
				}
				xy[i].X = bx + (x - sc.Xmin)*a;
				xy[i].Y = y0 - (y- sc.Ymin)*b;
			}

			// Sorts the corners so xy[0] is top-left and xy[1] is bottom-right, which keeps the
			// width and height non-negative.
			if (xy[0].X > xy[1].X) {tmp = xy[1].X; xy[1].X = xy[0].X; xy[0].X = tmp;}
			if (xy[0].Y > xy[1].Y) {tmp = xy[1].Y; xy[1].Y = xy[0].Y; xy[0].Y = tmp;}
			// Clamps every point into the plot area, so the rectangle cannot extend past it.
			for (i=0;i<=N-1;i++)
			{
				if (xy[i].Y < r.Top){xy[i].Y = r.Top;}
				if (xy[i].Y > r.Bottom){xy[i].Y = r.Bottom;}
				if (xy[i].X < r.Left){xy[i].X = r.Left;}
				if (xy[i].X > r.Right){xy[i].X = r.Right;}
			}
			// Only R, G and B are carried over, so any alpha in the colors is dropped.
			byte R,G,B;
			R = fillColor.R;
			G = fillColor.G;
			B = fillColor.B;
			ceTe.DynamicPDF.Color dFillColor = new RgbColor(R,G,B);
			R = lineColor.R;
			G = lineColor.G;
			B = lineColor.B;
			ceTe.DynamicPDF.Color dLineColor = new RgbColor(R,G,B);
			
			ceTe.DynamicPDF.LineStyle lineStyle2 = LineStyle.Solid;
			// DashDot and DashDotDot both become DashSmall, and any other style, such as Custom,
			// becomes Solid.
			switch(lineStyle)
			{ 
				case System.Drawing.Drawing2D.DashStyle.Solid:
					lineStyle2 = ceTe.DynamicPDF.LineStyle.Solid;
					break;
				case System.Drawing.Drawing2D.DashStyle.Dash:
					lineStyle2 = ceTe.DynamicPDF.LineStyle.Dash;
					break;
				case System.Drawing.Drawing2D.DashStyle.DashDot:
					lineStyle2 = ceTe.DynamicPDF.LineStyle.DashSmall;
					break;
				case System.Drawing.Drawing2D.DashStyle.DashDotDot:
					lineStyle2 = ceTe.DynamicPDF.LineStyle.DashSmall;
					break;
				case System.Drawing.Drawing2D.DashStyle.Dot:
					lineStyle2 = ceTe.DynamicPDF.LineStyle.Dots;
					break;
				default:
					lineStyle2 = ceTe.DynamicPDF.LineStyle.Solid;
					break;
			}
			ceTe.DynamicPDF.PageElements.Rectangle graphRect;
			if (isFill)
			{
				graphRect = new ceTe.DynamicPDF.PageElements.Rectangle(xy[0].X,xy[0].Y,xy[1].X-xy[0].X,xy[1].Y-xy[0].Y,dLineColor,dFillColor,lineWidth, lineStyle2);
			}
			else
			{
				graphRect = new ceTe.DynamicPDF.PageElements.Rectangle(xy[0].X,xy[0].Y,xy[1].X-xy[0].X,xy[1].Y-xy[0].Y,dLineColor,lineWidth, lineStyle2);
			}
			// A rectangle with no width or height, for example both corners clamped to the same
			// edge, is widened to 1 unit so it still shows.
			if ( graphRect.Width <1f)
				graphRect.Width =1f;
			if ( graphRect.Height < 1f)
				graphRect.Height =1f;
			areagroup.Add(graphRect);
			return 0;
		}

		/// <summary>
		/// Dispatches by the runtime type's simple name. A surface that is neither AreaGroup nor
		/// Graphics draws nothing and returns 0, and a null surface throws at GetType.
		/// </summary>
		private long iDrawRect(int mode,System.Object drawsurface,RectangleF rect,PointF[] xy, GraphScale gs , Color lineColor ,float lineWidth,System.Drawing.Drawing2D.DashStyle lineStyle,bool isFill,Color fillColor)
		{			
			long result=0L;
			if (drawsurface.GetType().Name == "AreaGroup"){
				AreaGroup pdfdrawsurface = (AreaGroup) drawsurface;
				result = iDrawRect(mode,pdfdrawsurface,rect,xy,gs,lineColor,lineWidth,lineStyle,isFill,fillColor);
			}
			if (drawsurface.GetType().Name == "Graphics")
			{
				System.Drawing.Graphics gsurface = (Graphics) drawsurface;
				result = iDrawRect(mode,gsurface,rect,xy,gs,lineColor,lineWidth,lineStyle,isFill,fillColor);
			}
			return result;
		}

		/// <summary>
		/// Draws a flat or 3-D pie for slices Bndx..Endx of percent on a GDI+ surface, starting
		/// from pieProperties.StartAngle with increasing angles. A percent of 100 is a full circle.
		/// Returns -3 when the clamped index range is empty, 1 when color has no entry for Endx,
		/// and 0 otherwise.
		/// </summary>
		private long iPlotPie(int mode,Graphics g,RectangleF rect,Color[] color,float[] percent,int Bndx,int Endx)
		{
			RectangleF RectBuf=new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,rect.Width-Margin.Left-Margin.Right,rect.Height-Margin.Top-Margin.Bottom);
			// Takes pieDepth off the height so the extruded side fits below the top face.
			if(pieProperties.pieDepth>1)
				RectBuf.Height = RectBuf.Height - pieProperties.pieDepth;

			// newRecF is the largest square at the top-left of RectBuf. pieType 0 draws into it so
			// the pie stays round, while pieType 1 fills RectBuf as an ellipse.
			RectangleF newRecF=RectBuf;
			newRecF.X = (float)(RectBuf.Left);
			newRecF.Y = (float)(RectBuf.Top);
			newRecF.Width = (float)(Math.Min(RectBuf.Width,RectBuf.Height));
			newRecF.Height=newRecF.Width;

			int n1=0;
			int n2=percent.GetUpperBound(0);

			int ndx;

			// Swaps a reversed range, then clamps it to percent. Example: Bndx 5 and Endx 7 with
			// four percents clamps Endx to 3, so the range is empty and -3 is returned.
			if(Bndx>Endx)
			{
				ndx=Bndx;
				Bndx=Endx;
				Endx=ndx;
			}
			if(Bndx<n1)
				Bndx=n1;

			if(Endx>n2)
				Endx=n2;

			if(Endx<Bndx)
				return -3;

			if(color.GetUpperBound(0)<Endx) 
				return 1;
						
			// s and d hold each slice's start and sweep in degrees as drawn on the ellipse. They
			// are indexed by slice index, so entries below Bndx stay zero.
			double[] s=new double[Endx+1];
			double[] d=new double[Endx+1];
			double sta=pieProperties.StartAngle;
			double theta,r;
			double x0,x1,y0,y1;
			double angle;
			// cos(angle) equals the short side over the long side, the factor that squashes a
			// circle into the ellipse along its short axis.
			if(RectBuf.Height<=RectBuf.Width)
			{	
			    angle=Math.Acos((double)(RectBuf.Height/RectBuf.Width));
				r=(double)(RectBuf.Width/2);
			}
			else
			{    
				angle=Math.Acos((double)(RectBuf.Width/RectBuf.Height));
				r=(double)(RectBuf.Height/2);
			}
			// pieType 0 draws into a square, so angle 0 makes cos(angle) equal to 1 and no
			// correction is applied.
			if(pieProperties.pieType==0)
			{    
				angle=0;
				r=(double)(newRecF.Height/2);
			}
			// A unit radius is enough because Atan2 depends only on the ratio of its arguments.
			r=1;

			double S,E;
			for(ndx=Bndx;ndx<=Endx;ndx++)
			{  
				// Turns a slice's share into degrees on the circle, then takes the angle of that
				// point after the squash, because the arc and pie calls take angles as seen on the
				// ellipse. Example: width 200, height 100, sta 0, percent 12.5 gives theta 45 and
				// the point (0.707, 0.354), so E is about 26.6.
				theta=3.6*percent[ndx];
				if(RectBuf.Height<=RectBuf.Width)
				{
					x0=r*Math.Cos(sta*Math.PI/180);
					y1=r*Math.Sin(sta*Math.PI/180)*Math.Cos(angle);
					S=Math.Atan2(y1,x0)*180/Math.PI;
					E=sta+theta;
					x1=r*Math.Cos(E*Math.PI/180);
					y0=r*Math.Sin(E*Math.PI/180)*Math.Cos(angle);
					E=Math.Atan2(y0,x1)*180/Math.PI;
					
				}			 
				else
				{
					x0=r*Math.Cos(sta*Math.PI/180)*Math.Cos(angle);
					y1=r*Math.Sin(sta*Math.PI/180);
					S=Math.Atan2(y1,x0)*180/Math.PI;
					E=sta+theta;
					x1=r*Math.Cos(E*Math.PI/180)*Math.Cos(angle);
					y0=r*Math.Sin(E*Math.PI/180);
					E=Math.Atan2(y0,x1)*180/Math.PI;
				}
				s[ndx]=S;
				// Atan2 returns values from -180 to 180, so an end that wraps past that range is
				// lifted by 360. Example: S 170 and E -170 give a sweep of 20.
				if(S>E)
				{
					d[ndx]=360+E-S;
				}
				else
				{
					d[ndx]=E-S;
				}
				// A full slice would give S equal to E and a sweep of zero, so thetas near 360 are
				// forced to 360 and thetas near 0 to 0.
				if(theta>360-0.0000001)
					d[ndx]=360;
				if(theta<0.00000001)
					d[ndx]=0;
				// sta advances in circle degrees, so each slice's ellipse angles come fresh from
				// the running total.
				sta=sta+theta;			
			}
			if(pieProperties.pieDepth>1)
			{   
				int ne;
				double d1,d2;
				int DownEnd,UpEnd;
				int[] posplan;
				// Among slices that start left of centre (cosine below 0), DownEnd takes the one
				// with the smallest sine and UpEnd the one with the largest. Both stay Bndx when
				// no slice qualifies.
				if(pieProperties.pieSides>0)
				{   
					d1=1;
					d2=-1;
					DownEnd=Bndx;
					UpEnd=Bndx;
					posplan=new int[Endx+1];
					for(ndx=Bndx;ndx<=Endx;ndx++)
					{
						if(d[ndx]>0) 
						{
							x1=Math.Sin(s[ndx]*Math.PI/180);
							x0=Math.Cos(s[ndx]*Math.PI/180);
							if(x1<d1 && x0<0)
							{
								d1=x1;
								DownEnd=ndx;
							}
							if(x1>d2 && x0<0)
							{
								d2=x1;
								UpEnd=ndx;
							}				   
						}
					}
					// posplan lists each index from Bndx to Endx exactly once, in painting order,
					// so later sides cover earlier ones. Example: DownEnd 3, UpEnd 1 and range
					// 0..4 give 3, 2, 1, 4, 0.
					ne=0;
					if(DownEnd-UpEnd>=0)
					{   
						for(ndx=DownEnd;ndx>=UpEnd;ndx--)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=DownEnd+1;ndx<=Endx;ndx++)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=Bndx;ndx<UpEnd;ndx++)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
					}
					else
					{
						// When DownEnd comes before UpEnd, the order is DownEnd down to Bndx, then
						// Endx down to UpEnd, then the slices between them.
						for(ndx=DownEnd;ndx>=Bndx;ndx--)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=Endx;ndx>=UpEnd;ndx--)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=DownEnd+1;ndx<UpEnd;ndx++)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
					}
					// Empty slices are skipped. Each side gets the same box as its top wedge, so
					// the two line up.
					for(ne=0;ne<=(Endx-Bndx);ne++)
					{
						ndx=posplan[ne];
						theta=3.6*percent[ndx];
						if(theta>0.00000001)
						{
							if(pieProperties.pieType==1)
								iDrawPieSides(mode,g,RectBuf,color[ndx],(float) s[ndx],(float) d[ndx]);
							if(pieProperties.pieType==0)
								iDrawPieSides(mode,g,newRecF,color[ndx],(float) s[ndx],(float) d[ndx]);
						}
					   
					}
				}		
				int nangleout;
				int istart=0;
				// Each slice's arc from s to s+d is cut at 0, 180, 360, 540 and 720. A piece gets
				// a front band only if the sine at both of its ends is non-negative, which limits
				// bands to the 0 to 180 half.
				if(pieProperties.pieFront>0)
				{   
					for(ndx=Bndx;ndx<=Endx;ndx++)
					{   
						theta=3.6*percent[ndx];
						if(theta>0.00000001)
						{
							S=s[ndx];
							E=s[ndx]+d[ndx];
							nangleout=0;
							while(nangleout<5)
							{
								ne=180*nangleout;
								if((s[ndx]+d[ndx]-ne)>=0)
								{ 
									E=ne;
									nangleout=nangleout+1;
									// A piece that ends at 0, 360 or 720 lies in the negative-sine
									// half even though the sine at both ends is about 0, so istart
									// rules it out.
									if(ne==0||ne==360||ne==720)
										istart=1;
								}
								else
								{
									E=s[ndx]+d[ndx];
									nangleout=5;
								}
								// Example: s -90 and d 180 give a piece from -90 to 0, which
								// fails, then a piece from 0 to 90, which is drawn.
								if(E>S)
								{
									if(Math.Sin(S*Math.PI/180)>=-0.00000001 && Math.Sin(E*Math.PI/180)>=-0.00000001 && E>S && istart==0)
									{ 
										if(pieProperties.pieType==1)
											iDrawPieFront(mode,g,RectBuf,color[ndx],(float) S,(float) (E-S));
										if(pieProperties.pieType==0)
											iDrawPieFront(mode,g,newRecF,color[ndx],(float) S,(float) (E-S));
									}	
									// S moves to the cut so the next piece starts there. istart is
									// cleared after every piece.
									S=E;
								}
								else
								{
									E=s[ndx]+d[ndx];
								}
								istart=0;
							}

						}
					}
				}
			}
		
			// Top wedges are painted last so they cover the sides and front bands.
			for(ndx=Bndx;ndx<=Endx;ndx++)
			{   
				theta=3.6*percent[ndx];
				if(theta>0.00000001)
				{
					if(pieProperties.pieType==1)
						iDrawPie(mode,g,RectBuf,color[ndx],(float) s[ndx],(float) d[ndx]);
					if(pieProperties.pieType==0)
						iDrawPie(mode,g,newRecF,color[ndx],(float) s[ndx],(float) d[ndx]);
				}
			}
				    
			return 0;
		}

		/// <summary>
		/// Uses the same geometry, painting order and return codes as the Graphics overload, but
		/// each part is added to areagroup as a PDF path.
		/// </summary>
		private long iPlotPie(AreaGroup areagroup,RectangleF rect,Color[] color,float[] percent,int Bndx,int Endx)
		{
		
			RectangleF RectBuf=new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,rect.Width-Margin.Left-Margin.Right,rect.Height-Margin.Top-Margin.Bottom);
			if(pieProperties.pieDepth>1)
				RectBuf.Height = RectBuf.Height - pieProperties.pieDepth;
			// yy is passed as mode, which the AreaGroup overloads of iDrawPie and iDrawPieFront do
			// not read.
			int yy=1;

			RectangleF newRecF=RectBuf;
			newRecF.X = (float)(RectBuf.Left);
			newRecF.Y = (float)(RectBuf.Top);
			newRecF.Width = (float)(Math.Min(RectBuf.Width,RectBuf.Height));
			newRecF.Height=newRecF.Width;

			int n1=0;
			int n2=percent.GetUpperBound(0);

			int ndx;

			if(Bndx>Endx)
			{
				ndx=Bndx;
				Bndx=Endx;
				Endx=ndx;
			}
			if(Bndx<n1)
				Bndx=n1;

			if(Endx>n2)
				Endx=n2;

			if(Endx<Bndx)
				return -3;

			if(color.GetUpperBound(0)<Endx) 
				return 1;
						
			double[] s=new double[Endx+1];
			double[] d=new double[Endx+1];
			double sta=pieProperties.StartAngle;
			double theta,r;
			double x0,x1,y0,y1;
			double angle;
			if(RectBuf.Height<=RectBuf.Width)
			{	
				angle=Math.Acos((double)(RectBuf.Height/RectBuf.Width));
				r=(double)(RectBuf.Width/2);
			}
			else
			{    
				angle=Math.Acos((double)(RectBuf.Width/RectBuf.Height));
				r=(double)(RectBuf.Height/2);
			}
			if(pieProperties.pieType==0)
			{    
				angle=0;
				r=(double)(newRecF.Height/2);
			}
			r=1;

			double S,E;
			for(ndx=Bndx;ndx<=Endx;ndx++)
			{  
				theta=3.6*percent[ndx];
				if(RectBuf.Height<=RectBuf.Width)
				{
					x0=r*Math.Cos(sta*Math.PI/180);
					y1=r*Math.Sin(sta*Math.PI/180)*Math.Cos(angle);
					S=Math.Atan2(y1,x0)*180/Math.PI;
					E=sta+theta;
					x1=r*Math.Cos(E*Math.PI/180);
					y0=r*Math.Sin(E*Math.PI/180)*Math.Cos(angle);
					E=Math.Atan2(y0,x1)*180/Math.PI;
					
				}			 
				else
				{
					x0=r*Math.Cos(sta*Math.PI/180)*Math.Cos(angle);
					y1=r*Math.Sin(sta*Math.PI/180);
					S=Math.Atan2(y1,x0)*180/Math.PI;
					E=sta+theta;
					x1=r*Math.Cos(E*Math.PI/180)*Math.Cos(angle);
					y0=r*Math.Sin(E*Math.PI/180);
					E=Math.Atan2(y0,x1)*180/Math.PI;
				}
				s[ndx]=S;
				if(S>E)
				{
					d[ndx]=360+E-S;
				}
				else
				{
					d[ndx]=E-S;
				}
				if(theta>360-0.0000001)
					d[ndx]=360;
				if(theta<0.00000001)
					d[ndx]=0;
				sta=sta+theta;			
			}
			if(pieProperties.pieDepth>1)
			{   
				int ne;
				double d1,d2;
				int DownEnd,UpEnd;
				int[] posplan;
				if(pieProperties.pieSides>0)
				{   
					d1=1;
					d2=-1;
					DownEnd=Bndx;
					UpEnd=Bndx;
					// The ordering of sides and the front-band cuts below match the Graphics
					// overload line for line.
					posplan=new int[Endx+1];
					for(ndx=Bndx;ndx<=Endx;ndx++)
					{
						if(d[ndx]>0) 
						{
							x1=Math.Sin(s[ndx]*Math.PI/180);
							x0=Math.Cos(s[ndx]*Math.PI/180);
							if(x1<d1 && x0<0)
							{
								d1=x1;
								DownEnd=ndx;
							}
							if(x1>d2 && x0<0)
							{
								d2=x1;
								UpEnd=ndx;
							}				   
						}
					}
					ne=0;
					if(DownEnd-UpEnd>=0)
					{   
						for(ndx=DownEnd;ndx>=UpEnd;ndx--)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=DownEnd+1;ndx<=Endx;ndx++)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=Bndx;ndx<UpEnd;ndx++)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
					}
					else
					{
						for(ndx=DownEnd;ndx>=Bndx;ndx--)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=Endx;ndx>=UpEnd;ndx--)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
						for(ndx=DownEnd+1;ndx<UpEnd;ndx++)
						{
							posplan[ne]=ndx;
							ne=ne+1;
						}
					}
					for(ne=0;ne<=(Endx-Bndx);ne++)
					{
						ndx=posplan[ne];
						theta=3.6*percent[ndx];
						if(theta>0.00000001)
						{
							if(pieProperties.pieType==1)
								iDrawPieSides(yy,areagroup,RectBuf,color[ndx],(float) s[ndx],(float) d[ndx]);
							if(pieProperties.pieType==0)
								iDrawPieSides(yy,areagroup,newRecF,color[ndx],(float) s[ndx],(float) d[ndx]);
						}
					   
					}
				}		
				int nangleout;
				int istart=0;
				if(pieProperties.pieFront>0)
				{   
					for(ndx=Bndx;ndx<=Endx;ndx++)
					{   
						theta=3.6*percent[ndx];
						if(theta>0.00000001)
						{
							S=s[ndx];
							E=s[ndx]+d[ndx];
							nangleout=0;
							while(nangleout<5)
							{
								ne=180*nangleout;
								if((s[ndx]+d[ndx]-ne)>=0)
								{ 
									E=ne;
									nangleout=nangleout+1;
									if(ne==0||ne==360||ne==720)
										istart=1;
								}
								else
								{
									E=s[ndx]+d[ndx];
									nangleout=5;
								}
								if(E>S)
								{
									if(Math.Sin(S*Math.PI/180)>=-0.00000001 && Math.Sin(E*Math.PI/180)>=-0.00000001 && E>S && istart==0)
									{ 
										if(pieProperties.pieType==1)
											iDrawPieFront(yy,areagroup,RectBuf,color[ndx],(float) S,(float) (E-S));
										if(pieProperties.pieType==0)
											iDrawPieFront(yy,areagroup,newRecF,color[ndx],(float) S,(float) (E-S));
									}	
									S=E;
								}
								else
								{
									E=s[ndx]+d[ndx];
								}
								istart=0;
							}

						}
					}
				}
			}
		
			// As in the GDI+ version, the tops are added last so they sit above the sides and
			// bands in areagroup.
			for(ndx=Bndx;ndx<=Endx;ndx++)
			{   
				theta=3.6*percent[ndx];
				if(theta>0.00000001)
				{
					if(pieProperties.pieType==1)
						iDrawPie(yy,areagroup,RectBuf,color[ndx],(float) s[ndx],(float) d[ndx]);
					if(pieProperties.pieType==0)
						iDrawPie(yy,areagroup,newRecF,color[ndx],(float) s[ndx],(float) d[ndx]);
				}
			}
				    
			return 0;
		}
		/// <summary>
		/// Draws one top wedge with GDI+. mode 1 draws on g; any other mode draws on a Graphics
		/// made from Chart and disposes it at the end. Wedges less than 1 unit wide or high are
		/// skipped.
		/// </summary>
		private void iDrawPie(int mode,Graphics g,RectangleF Rect,Color fillColor,float StartAngle,float SweepAngle)
		{
			Graphics thisgraph;
			// The clip reaches one unit past the wedge's box on every side.
			RectangleF RectBuf=new RectangleF(Rect.Left-1,Rect.Top-1,Rect.Width+2,Rect.Height+2);
			if(Rect.Width<1||Rect.Height<1)
				return;
			if(mode==1)
				thisgraph=g;
			else
				thisgraph=Graphics.FromImage(Chart);
			thisgraph.SetClip(RectBuf);
			SolidBrush sb = new SolidBrush(fillColor);
			System.Drawing.Pen p = new Pen(pieProperties.pieLineColor,pieProperties.pieLine);

			GraphicsPath pth=new GraphicsPath();

			pth.AddArc(Rect.Left,Rect.Top,Rect.Width,Rect.Height,StartAngle,SweepAngle);
			
			// The arc comes back as cubic Bézier points, a start point followed by three per
			// segment, so each step of the loop draws lp[i-3] to lp[i].
			PointF[] lp = pth.PathPoints;
            int n=lp.GetUpperBound(0);

            if(pieProperties.pieLine > 0 )
            {
                int i=0;
                while(i<n)
                {
                    i = i+3;
                    thisgraph.DrawBezier(p,lp[i-3],lp[i-2],lp[i-1],lp[i]);

                }
			    // Two radii, from the arc's end to the centre and from the centre to its start,
			    // close the outline.
			    thisgraph.DrawLine(p,lp[n].X,lp[n].Y,Rect.Left+Rect.Width/2,Rect.Top+Rect.Height/2);
                thisgraph.DrawLine(p,Rect.Left+Rect.Width/2,Rect.Top+Rect.Height/2,lp[0].X,lp[0].Y);
            }

			thisgraph.FillPie(sb,Rect.Left,Rect.Top,Rect.Width,Rect.Height,StartAngle,SweepAngle);
			sb.Dispose();
			p.Dispose();
			pth.Dispose();
			thisgraph.ResetClip();
			if(mode!=1)
				thisgraph.Dispose();
		}
		/// <summary>
		/// PDF top wedge built as one path through the arc's Bézier segments, the centre and back
		/// to the start. mode is not read, and there is no minimum-size check.
		/// </summary>
		private void iDrawPie(int mode,AreaGroup areagroup,RectangleF Rect,Color fillColor,float StartAngle,float SweepAngle)
		{
			
			float width = (float)pieProperties.pieLine;
			byte R,G,B;
			R = fillColor.R;
			G = fillColor.G;
			B = fillColor.B;
			ceTe.DynamicPDF.Color cFillColor = new RgbColor(R,G,B);
			ceTe.DynamicPDF.Color cLineColor;
			if (pieProperties.pieLine > 0f)
			{
				R = pieProperties.pieLineColor.R;
				G = pieProperties.pieLineColor.G;
				B = pieProperties.pieLineColor.B;
				cLineColor = new RgbColor(R,G,B);
			}
			else
			{
				// With no outline width, the stroke takes the fill color so the edge blends into
				// the fill.
				cLineColor = cFillColor;
			}
			
			GraphicsPath pth=new GraphicsPath();

			pth.AddArc(Rect.Left,Rect.Top,Rect.Width,Rect.Height,StartAngle,SweepAngle);
			PointF[] lp = pth.PathPoints;
			int n=lp.GetUpperBound(0);

			ceTe.DynamicPDF.PageElements.Path path = new ceTe.DynamicPDF.PageElements.Path(lp[0].X, lp[0].Y,cLineColor,cFillColor,width,LineStyle.Solid,true);

			int i = 0;
			while (i < n)
			{
				i = i+3;
				// Each segment ends at lp[i], with lp[i-2] and lp[i-1] as its control points.
				path.SubPaths.Add(new CurveSubPath(lp[i].X, lp[i].Y, lp[i-2].X, lp[i-2].Y, lp[i-1].X, lp[i-1].Y));
			}
			path.SubPaths.Add(new LineSubPath(Rect.Left+Rect.Width/2, Rect.Top+Rect.Height/2));
			path.SubPaths.Add(new LineSubPath(lp[0].X, lp[0].Y));
			areagroup.Add(path);

			pth.Dispose();
			
		}
		/// <summary>
		/// Draws the curved band between an arc and the same arc moved down by pieDepth, filled
		/// with the slice color scaled by colorRatioFS. iPlotPie passes only arc pieces in the 0 to
		/// 180 half.
		/// </summary>
		private void iDrawPieFront(int mode,Graphics g,RectangleF Rect,Color fillColor,float StartAngle,float SweepAngle)
		{
			Graphics thisgraph;
			// The clip extends down by pieDepth to take in the lower edge.
			RectangleF RectBuf=new RectangleF(Rect.Left-1,Rect.Top-1,Rect.Width+2,Rect.Height+2+pieProperties.pieDepth);
			if(Rect.Width<1||Rect.Height<1)
				return;
			if(mode==1)
				thisgraph=g;
			else
				thisgraph=Graphics.FromImage(Chart);
			thisgraph.SetClip(RectBuf);
			// colorRatioFS must keep each channel within 0 to 255, or Color.FromArgb throws.
			int iColor_R=(int)(fillColor.R*pieProperties.colorRatioFS);
			int iColor_G=(int)(fillColor.G*pieProperties.colorRatioFS);
			int iColor_B=(int)(fillColor.B*pieProperties.colorRatioFS);
			Color colorFS=Color.FromArgb(iColor_R,iColor_G,iColor_B);
			SolidBrush sb = new SolidBrush(colorFS);
			Pen p = new Pen(pieProperties.pieLineColor,pieProperties.pieLine);

			GraphicsPath pth=new GraphicsPath();

			pth.AddArc(Rect.Left,Rect.Top,Rect.Width,Rect.Height,StartAngle,SweepAngle);
			PointF[] lp = pth.PathPoints;
			int n=lp.GetUpperBound(0);
			int i;
            if(pieProperties.pieLine > 0 )
            {
                i=0;
                while(i<n)
                {
                    i = i+3;
                    thisgraph.DrawBezier(p,lp[i-3],lp[i-2],lp[i-1],lp[i]);

                }
                // A vertical edge at the arc's end joins the top outline to the bottom outline.
                thisgraph.DrawLine(p,lp[n].X,lp[n].Y,lp[n].X,lp[n].Y+pieProperties.pieDepth);
            }
				
			// Reversed and moved down, the arc runs from end to start, so the closing edge lands
			// at the slice's start.
			pth.Reverse();
			lp = pth.PathPoints;
			for(i=0;i<=n;i++)
			{
				lp[i].Y=lp[i].Y+pieProperties.pieDepth;
			}
            if(pieProperties.pieLine > 0 )
            {
                i=0;
                while(i<n)
                {
                    i = i+3;
                    thisgraph.DrawBezier(p,lp[i-3],lp[i-2],lp[i-1],lp[i]);
                }
                thisgraph.DrawLine(p,lp[n].X,lp[n].Y,lp[n].X,lp[n].Y-pieProperties.pieDepth);

            }

			// Appending the lowered arc after the reversed upper arc makes a path that runs back
			// along the top and forward along the bottom, which FillPath closes into the band.
			pth.AddArc(Rect.Left,Rect.Top+pieProperties.pieDepth,Rect.Width,Rect.Height,StartAngle,SweepAngle);
			thisgraph.FillPath(sb,pth);
			p.Dispose();
			sb.Dispose();
			pth.Dispose();
			thisgraph.ResetClip();
			if(mode!=1)
				thisgraph.Dispose();
		}
		/// <summary>
		/// PDF front band built as one path: the upper arc reversed, an edge down by pieDepth, the
		/// lowered arc forward, and an edge back up. mode is not read.
		/// </summary>
		private void iDrawPieFront(int mode,AreaGroup areagroup,RectangleF Rect,Color fillColor,float StartAngle,float SweepAngle)
		{
			float width = (float)pieProperties.pieLine;
			byte R,G,B;
			// The fill is darkened by colorRatioFS, as in the GDI+ version.
			R = (byte) (fillColor.R*pieProperties.colorRatioFS);
			G = (byte) (fillColor.G*pieProperties.colorRatioFS);
			B = (byte) (fillColor.B*pieProperties.colorRatioFS);
			ceTe.DynamicPDF.Color cFillColor = new RgbColor(R,G,B);
			ceTe.DynamicPDF.Color cLineColor;
			if (pieProperties.pieLine > 0)
			{
				R = pieProperties.pieLineColor.R;
				G = pieProperties.pieLineColor.G;
				B = pieProperties.pieLineColor.B;
				cLineColor = new RgbColor(R,G,B);
			}
			else
			{
				cLineColor = cFillColor;
			}
			GraphicsPath pth=new GraphicsPath();

			pth.AddArc(Rect.Left,Rect.Top,Rect.Width,Rect.Height,StartAngle,SweepAngle);
			pth.Reverse();
			PointF[] lp = pth.PathPoints;
			int n=lp.GetUpperBound(0);
			ceTe.DynamicPDF.PageElements.Path path = new ceTe.DynamicPDF.PageElements.Path(lp[0].X, lp[0].Y,cLineColor,cFillColor,width,LineStyle.Solid,true);
			int i = 0;
			while (i < n)
			{
				i = i+3;
				path.SubPaths.Add(new CurveSubPath(lp[i].X, lp[i].Y, lp[i-2].X, lp[i-2].Y, lp[i-1].X, lp[i-1].Y));
			}
			// lp[n] of the reversed arc is the slice's start, so this edge drops to the start of
			// the lowered arc.
			path.SubPaths.Add(new LineSubPath(lp[n].X, lp[n].Y+pieProperties.pieDepth));
				
			// The lowered arc has the same size and angles, so it has the same number of points
			// and n is reused.
			pth.Reset();
			pth.AddArc(Rect.Left,Rect.Top+pieProperties.pieDepth,Rect.Width,Rect.Height,StartAngle,SweepAngle);
			lp = pth.PathPoints;
			i = 0;
			while (i < n)
			{
				i = i+3;
				path.SubPaths.Add(new CurveSubPath(lp[i].X, lp[i].Y, lp[i-2].X, lp[i-2].Y, lp[i-1].X, lp[i-1].Y));
			}
			path.SubPaths.Add(new LineSubPath(lp[n].X, lp[n].Y-pieProperties.pieDepth));
            areagroup.Add(path);
            
			pth.Dispose();

		}
        #endregion

    }
}
