/*
 * Draws pie charts, flat or with a 3D rim, either onto a GDI+ Graphics or as DynamicPDF elements
 * added to an AreaGroup, and places slice labels with GDI+. Each iPlotPie overload takes the
 * target rectangle, removes the margins and the rim depth, and turns each slice's percentage into
 * a start angle and a sweep on the drawn ellipse. When the depth exceeds 1, it first draws side
 * walls in a computed order, then the front rim of the lower half. Top faces are always drawn
 * last. iDrawPieSides builds the PDF side walls. iPlotPieLabel uses the same rectangle and angle
 * logic to place each label at the middle of its slice.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using JaldeTro;
using ceTe.DynamicPDF.PageElements;
namespace JaldeTro
{
	public partial class UGraph
	{
		//绘制每一锥块的两侧边
		//必须在iDrawPie之前绘制
		private void iDrawPieSides(int mode, AreaGroup areagroup, RectangleF Rect, Color fillColor, float StartAngle, float SweepAngle)
		{
			// Builds the two flat walls of one 3D slice as PDF elements. One quadrilateral runs
			// from the arc's start point, the other from its end point. Both are filled with a
			// darkened slice colour and, when pieLine is positive, also outlined with separate
			// lines.
			float LineWidth; //本数据锥块线宽
			byte R, G, B;
			ceTe.DynamicPDF.Color BorderColor;
			LineWidth = pieProperties.pieLine;

			// The side colour is the fill colour scaled channel by channel by colorRatioFS. For
			// example, a ratio of 0.6 turns (200, 100, 50) into (120, 60, 30), with the byte cast
			// truncating any fraction.
			R = (byte)(fillColor.R * pieProperties.colorRatioFS);
			G = (byte)(fillColor.G * pieProperties.colorRatioFS);
			B = (byte)(fillColor.B * pieProperties.colorRatioFS);
			ceTe.DynamicPDF.Color SideColor = new ceTe.DynamicPDF.RgbColor(R, G, B);
			ceTe.DynamicPDF.Color FillColor = SideColor;
			// The outline colour comes from pieLineColor only when outlines will actually be
			// drawn, that is, when pieLine is positive.
			if (pieProperties.pieLine > 0.0f)
			{
				R = pieProperties.pieLineColor.R;
				G = pieProperties.pieLineColor.G;
				B = pieProperties.pieLineColor.B;
				BorderColor = new ceTe.DynamicPDF.RgbColor(R, G, B);
			}
			else
			{
				BorderColor = SideColor;
			}

			PointF[] pieOuter = new PointF[4];
			PointF[] pieInner = new PointF[4];
			// The arc uses the same rectangle and angles as the slice, so its first and last path
			// points are exactly where the slice's straight edges meet the ellipse. GDI+ measures
			// these angles clockwise from the positive x axis.
			System.Drawing.Drawing2D.GraphicsPath GP = new System.Drawing.Drawing2D.GraphicsPath();
			GP.AddArc(
				Rect.Left,
				Rect.Top,
				Rect.Width,
				Rect.Height,
				StartAngle,
				SweepAngle
				);
			pieOuter[0] = GP.PathPoints[0];
			pieInner[0] = GP.GetLastPoint();
			// Each wall is a quadrilateral: rim point, rim point lowered by pieDepth, centre
			// lowered by pieDepth, then the centre itself, so both walls share the vertical edge
			// through the centre. Example: with Rect (0,0,200,100), depth 10 and a start of 0
			// degrees, the outer wall is (200,50), (200,60), (100,60), (100,50).
			pieOuter[1].X = pieOuter[0].X;
			pieOuter[1].Y = pieOuter[0].Y + pieProperties.pieDepth;
			pieOuter[2].X = Rect.Left + Rect.Width / 2f;
			pieOuter[2].Y = Rect.Top + Rect.Height / 2f + pieProperties.pieDepth;
			pieOuter[3].X = pieOuter[2].X;
			pieOuter[3].Y = pieOuter[2].Y - pieProperties.pieDepth;
			pieInner[1].X = pieInner[0].X;
			pieInner[1].Y = pieInner[0].Y + pieProperties.pieDepth;
			pieInner[2].X = Rect.Left + Rect.Width / 2f;
			pieInner[2].Y = Rect.Top + Rect.Height / 2f + pieProperties.pieDepth;
			pieInner[3].X = pieInner[2].X;
			pieInner[3].Y = pieInner[2].Y - pieProperties.pieDepth;

			// Each quadrilateral's four edges are emitted as separate Line elements, using pieLine
			// as width and pieLineColor. They are added to the group before the filled shapes
			// below.
			if (pieProperties.pieLine > 0.0f)
			{
				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieOuter[0].X, pieOuter[0].Y,pieOuter[1].X, pieOuter[1].Y, LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);
				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieOuter[1].X, pieOuter[1].Y,pieOuter[2].X, pieOuter[2].Y, LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);
				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieOuter[2].X, pieOuter[2].Y,pieOuter[3].X, pieOuter[3].Y,LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);
				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieOuter[3].X, pieOuter[3].Y,pieOuter[0].X, pieOuter[0].Y, LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);

				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieInner[0].X, pieInner[0].Y,pieInner[1].X, pieInner[1].Y, LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);
				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieInner[1].X, pieInner[1].Y,pieInner[2].X, pieInner[2].Y, LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);
				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieInner[2].X, pieInner[2].Y,pieInner[3].X, pieInner[3].Y,LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);
				areagroup.Add(
				new ceTe.DynamicPDF.PageElements.Line(
					pieInner[3].X, pieInner[3].Y,pieInner[0].X, pieInner[0].Y, LineWidth, BorderColor,ceTe.DynamicPDF.LineStyle.Solid)
					);
			}

			// This is a filled shape in the side colour with zero line width. The final argument
			// closes the path back to the first vertex, so three LineSubPaths complete the
			// quadrilateral.
			Path borderPath=new Path(pieOuter[0].X,pieOuter[0].Y,SideColor,FillColor,0,ceTe.DynamicPDF.LineStyle.Solid,true);
			borderPath.SubPaths.Add(new LineSubPath(pieOuter[1].X,pieOuter[1].Y));
			borderPath.SubPaths.Add(new LineSubPath(pieOuter[2].X,pieOuter[2].Y));
			borderPath.SubPaths.Add(new LineSubPath(pieOuter[3].X,pieOuter[3].Y));
			areagroup.Add(borderPath);

			borderPath=new Path(pieInner[0].X,pieInner[0].Y,SideColor,FillColor,0,ceTe.DynamicPDF.LineStyle.Solid,true);
			borderPath.SubPaths.Add(new LineSubPath(pieInner[1].X,pieInner[1].Y));
			borderPath.SubPaths.Add(new LineSubPath(pieInner[2].X,pieInner[2].Y));
			borderPath.SubPaths.Add(new LineSubPath(pieInner[3].X,pieInner[3].Y));
			areagroup.Add(borderPath);

			// The GraphicsPath serves only to find the arc end points and is disposed once they
			// have been read.
			GP.Dispose();
		}
		/// <summary>
		/// Plots slices Bndx..Endx of percent with the matching entries of color. Returns -3 when
		/// the clamped range is empty, 1 when color has too few entries, and 0 otherwise. percent
		/// is in percent of a full turn, so 25 gives a 90 degree slice.
		/// </summary>
		private long iPlotPie(int mode, Graphics g, RectangleF rect, Color[] color, float[] percent, int Bndx, int Endx)
		{

			RectangleF MyRect = new RectangleF(
				rect.Left + Margin.Left,
				rect.Top + Margin.Top,
				rect.Width - Margin.Left - Margin.Right,
				rect.Height - Margin.Top - Margin.Bottom
				);

			// Depth is taken off the height only when it exceeds 1, which leaves room below the
			// top face for the rim drawn pieDepth lower.
			if (pieProperties.pieDepth > 1.0f)
			{
				MyRect.Height = MyRect.Height - pieProperties.pieDepth;
			}
			// PieRect is the largest square at MyRect's top-left corner. pieType 0 draws a circle
			// in it, while pieType 1 draws an ellipse filling MyRect.
			RectangleF PieRect = MyRect;
			PieRect.X = MyRect.Left;
			PieRect.Y = MyRect.Top;
			PieRect.Width = Math.Min(MyRect.Width, MyRect.Height);
			PieRect.Height = PieRect.Width;

			int LB = 0;
			int UB = percent.GetUpperBound(0);
			int Itemp;
			// Reversed bounds are swapped, then clamped to the valid indices of percent. With an
			// empty percent array, UB is -1, Endx clamps to -1, and the method returns -3.
			if (Bndx > Endx)
			{
				Itemp = Bndx;
				Bndx = Endx;
				Endx = Itemp;
			}
			if (Bndx < LB)
			{ Bndx = LB; }
			if (Endx > UB)
			{ Endx = UB; }
			if (Endx < Bndx)
			{ return (-3); }
			if (color.GetUpperBound(0) < Endx)
			{ return (1); }

			// Both arrays are indexed by slice index directly, so entries below Bndx stay zero and
			// are never read.
			double[] PieStart = new double[Endx + 1];
			double[] SweepAngle = new double[Endx + 1];
			double TStart, TEnd, TX, TY;
			double StartAngle = pieProperties.StartAngle;
			double SingleAngle;
			double Radius;
			double TX1, TY1;
			double CosAngle;
			// Math.Cos(CosAngle) equals the short side divided by the long side, which is the
			// factor by which the ellipse is squashed. For pieType 0 the angle is 0 and the factor
			// is 1.
			if (MyRect.Height <= MyRect.Width)
			{
				CosAngle = Math.Acos(MyRect.Height / MyRect.Width);
				Radius = MyRect.Width / 2f;
			}
			else
			{
				CosAngle = Math.Acos(MyRect.Width / MyRect.Height);
				Radius = MyRect.Height / 2f;
			}
			if (pieProperties.pieType == 0)
			{
				CosAngle = 0;
				Radius = PieRect.Height / 2f;
			}
			// Radius can be fixed at 1 because only the ratio inside Atan2 affects the converted
			// angles.
			Radius = 1.0f;
			// Each slice's angle on an ideal circle is mapped to the angle of the matching point
			// on the squashed ellipse, which is what the arc drawing takes. Example: with MyRect
			// 200 by 100, a slice from 0 to 45 degrees (12.5%) maps to 0 to about 26.57 degrees,
			// since Atan2(0.707 * 0.5, 0.707) is 26.57.
			for (int i = Bndx; i <= Endx; i++)
			{
				SingleAngle = 360.0 * 0.01 * percent[i];
				if (MyRect.Height <= MyRect.Width)
				{
					TX = Radius * Math.Cos(StartAngle * Math.PI / 180);
					TY1 = Radius * Math.Sin(StartAngle * Math.PI / 180) * Math.Cos(CosAngle);
					TStart = Math.Atan2(TY1, TX) * 180 / Math.PI;
					TEnd = StartAngle + SingleAngle;
					TX1 = Radius * Math.Cos(TEnd * Math.PI / 180);
					TY = Radius * Math.Sin(TEnd * Math.PI / 180) * Math.Cos(CosAngle);
					TEnd = Math.Atan2(TY, TX1) * 180 / Math.PI;
				}
				else
				{
					TX = Radius * Math.Cos(StartAngle * Math.PI / 180) * Math.Cos(CosAngle);
					TY1 = Radius * Math.Sin(StartAngle * Math.PI / 180);
					TStart = Math.Atan2(TY1, TX) * 180 / Math.PI;
					TEnd = StartAngle + SingleAngle;
					TX1 = Radius * Math.Cos(TEnd * Math.PI / 180) * Math.Cos(CosAngle);
					TY = Radius * Math.Sin(TEnd * Math.PI / 180);
					TEnd = Math.Atan2(TY, TX1) * 180 / Math.PI;
				}
				PieStart[i] = TStart;
				// Atan2 returns values in -180..180, so an end below the start is wrapped by
				// adding 360. Example on a circle: a start of 170 with 20% gives a raw end of 242,
				// which converts to -118, so the sweep is 360 - 118 - 170 = 72.
				if (TStart > TEnd)
				{
					SweepAngle[i] = 360.0 + TEnd - TStart;
				}
				else
				{
					SweepAngle[i] = TEnd - TStart;
				}
				// A full slice maps its end onto its start and would give a sweep of 0, so shares
				// near 360 degrees are forced to 360. Zero or negative shares get 0 and are
				// skipped by every drawing pass.
				if (SingleAngle > 359.9999999) { SweepAngle[i] = 360; }
				if (SingleAngle < 0.00000001) { SweepAngle[i] = 0; }

				// StartAngle accumulates the unconverted circle angles, so the next slice always
				// starts from the exact circle angle.
				StartAngle = StartAngle + SingleAngle;
			}

			if (pieProperties.pieDepth > 1.0f) //3D PIE
			{
				if (pieProperties.pieSides > 0)   //draw sides
				{
					// MinDrawIndex and MaxDrawIndex are chosen among slices with a positive sweep
					// whose start lies in the left half (negative cosine). Min is the one whose
					// start has the smallest sine, Max the largest. If no slice qualifies, both
					// stay at Bndx.
					double tpMin, tpMax;
					tpMin = 1.0; tpMax = -1.0;
					int MinDrawIndex, MaxDrawIndex;
					MinDrawIndex = Bndx; MaxDrawIndex = Bndx;
					int[] DrawIndex = new int[Endx + 1];
					for (int i = Bndx; i <= Endx; i++)
					{
						if (SweepAngle[i] > 0.0)
						{
							TY = Math.Sin(PieStart[i] * Math.PI / 180.00);
							TX = Math.Cos(PieStart[i] * Math.PI / 180.00);
							if (TY < tpMin && TX < 0.0)
							{
								tpMin = TY; MinDrawIndex = i;
							}
							if (TY > tpMax && TX < 0.0)
							{
								tpMax = TY; MaxDrawIndex = i;
							}
						}
					}
					int j;
					j = 0;
					// DrawIndex lists every index from Bndx to Endx exactly once. Example: Bndx 0,
					// Endx 4, Min 3, Max 1 gives 3, 2, 1, 4, 0. In the other branch, Min 1, Max 3
					// gives 1, 0, 4, 3, 2.
					if ((MinDrawIndex - MaxDrawIndex) >= 0)
					{
						for (int i = MinDrawIndex; i >= MaxDrawIndex; i--)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = MinDrawIndex + 1; i <= Endx; i++)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = Bndx; i < MaxDrawIndex; i++)
						{ DrawIndex[j] = i; j = j + 1; }
					}
					else
					{
						for (int i = MinDrawIndex; i >= Bndx; i--)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = Endx; i >= MaxDrawIndex; i--)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = MinDrawIndex + 1; i < MaxDrawIndex; i++)
						{ DrawIndex[j] = i; j = j + 1; }
					}
					// Walls are drawn in DrawIndex order, so a wall added later lies over earlier
					// ones where they overlap. pieType 1 uses MyRect and pieType 0 uses PieRect;
					// any other pieType draws nothing.
					for (int k = 0; k <= (Endx - Bndx); k++)
					{
						int i;
						i = DrawIndex[k];
						SingleAngle = 360.0 * 0.01 * percent[i];
						if (SingleAngle > 0.00000001)
						{
							if (pieProperties.pieType == 1)
							{
								iDrawPieSides(mode,g,MyRect, color[i], (float)PieStart[i],
									(float)SweepAngle[i]);
							}
							if (pieProperties.pieType == 0)
							{
								iDrawPieSides(mode,g,PieRect, color[i], (float)PieStart[i],
									(float)SweepAngle[i]);
							}
						}
					}
				}   // END OF DRAW PIE SIDES

				// IsDrawn marks a piece ending at 0, 360 or 720 degrees. Such pieces cover the
				// upper half of the ellipse and are not drawn as front.
				int IsDrawn = 0;
				if (pieProperties.pieFront > 0)
				{
					// Each slice's span is cut at the multiples of 180 it crosses, from 0 up to
					// 720. Only pieces whose ends both have non-negative sine, meaning the lower
					// half on screen, go to iDrawPieFront. Example: a start of -30 with a sweep of
					// 120 gives -30..0, which is marked and skipped, then 0..90, which is drawn.
					for (int i = Bndx; i <= Endx; i++)
					{
						SingleAngle = 360.0 * 0.01 * percent[i];
						if (SingleAngle > 0.00000001)
						{
							TStart = PieStart[i];
							TEnd = PieStart[i] + SweepAngle[i];
							for (int j = 0; j < 5; )
							{
								int JA = 180 * j;
								// If the slice reaches past this boundary, the piece stops at the
								// boundary. Otherwise it stops at the slice end, and setting j to
								// 5 ends the loop.
								if ((PieStart[i] + SweepAngle[i] - JA) >= 0)
								{
									TEnd = JA;
									j = j + 1;
									switch (JA)
									{
										case 0:
										case 360:
										case 720:
											IsDrawn = 1;
											break;
									}
								}
								else
								{
									TEnd = PieStart[i] + SweepAngle[i];
									j = 5;
								}
								if (TEnd > TStart)
								{
									// The sine test also rejects pieces that never reach a
									// boundary, such as -170..-130, which lies wholly in the upper
									// half. The -1e-8 tolerance lets ends at exactly 0 or 180 pass
									// despite rounding.
									if (Math.Sin(TStart * Math.PI / 180.00) >= -0.00000001
										&& Math.Sin(TEnd * Math.PI / 180.00) >= -0.00000001 &&
										TEnd > TStart && IsDrawn == 0
										)
									{
										if (pieProperties.pieType == 1)
										{
											iDrawPieFront(mode,g,MyRect, color[i], (float)TStart, (float)(TEnd - TStart));
										}
										if (pieProperties.pieType == 0)
										{
											iDrawPieFront(mode,g,PieRect, color[i], (float)TStart, (float)(TEnd - TStart));
										}
									}
									TStart = TEnd;
								}
								else
								{
									TEnd = PieStart[i] + SweepAngle[i];
								}
								IsDrawn = 0;
							}
						}
					}
				}   // END OF DRAW PIE FRONT
			}

			// Top faces come last, in index order, using the same rectangles and converted angles
			// as the rim passes.
			for (int i = Bndx; i <= Endx; i++)
			{
				SingleAngle = 360.0 * 0.01 * percent[i];
				if (SingleAngle > 0.00000001)
				{
					if (pieProperties.pieType == 1)
					{
						iDrawPie(mode,g,MyRect, color[i], (float)PieStart[i], (float)SweepAngle[i]);
					}
					if (pieProperties.pieType == 0)
					{
						iDrawPie(mode,g,PieRect, color[i], (float)PieStart[i], (float)SweepAngle[i]);
					}
				}
			}

			return (0);
		}

		/////////////// For PDF ////////////////////////////////
		private long iPlotPie(ceTe.DynamicPDF.PageElements.AreaGroup areagroup, RectangleF rect, Color[] color, float[] percent, int Bndx, int Endx)
		{

			// Follows the same steps and return codes as the Graphics overload, but every part is
			// added to areagroup.
			RectangleF MyRect = new RectangleF(
				rect.Left + Margin.Left,
				rect.Top + Margin.Top,
				rect.Width - Margin.Left - Margin.Right,
				rect.Height - Margin.Top - Margin.Bottom
				);

			if (pieProperties.pieDepth > 1.0f)
			{
				MyRect.Height = MyRect.Height - pieProperties.pieDepth;
			}
			// mode is not a parameter of this overload; the value 1 is passed to every drawing
			// call below.
			int mode=1;
			RectangleF PieRect = MyRect;
			PieRect.X = MyRect.Left;
			PieRect.Y = MyRect.Top;
			PieRect.Width = Math.Min(MyRect.Width, MyRect.Height);
			PieRect.Height = PieRect.Width;

			int LB = 0;
			int UB = percent.GetUpperBound(0);
			int Itemp;
			if (Bndx > Endx)
			{
				Itemp = Bndx;
				Bndx = Endx;
				Endx = Itemp;
			}
			if (Bndx < LB)
			{ Bndx = LB; }
			if (Endx > UB)
			{ Endx = UB; }
			if (Endx < Bndx)
			{ return (-3); }
			// This check runs after clamping, so color only needs entries up to the clamped Endx.
			if (color.GetUpperBound(0) < Endx)
			{ return (1); }

			double[] PieStart = new double[Endx + 1];
			double[] SweepAngle = new double[Endx + 1];
			double TStart, TEnd, TX, TY;
			double StartAngle = pieProperties.StartAngle;
			double SingleAngle;
			double Radius;
			double TX1, TY1;
			double CosAngle;
			if (MyRect.Height <= MyRect.Width)
			{
				CosAngle = Math.Acos(MyRect.Height / MyRect.Width);
				Radius = MyRect.Width / 2f;
			}
			else
			{
				CosAngle = Math.Acos(MyRect.Width / MyRect.Height);
				Radius = MyRect.Height / 2f;
			}
			if (pieProperties.pieType == 0)
			{
				CosAngle = 0;
				Radius = PieRect.Height / 2f;
			}
			Radius = 1.0f;
			for (int i = Bndx; i <= Endx; i++)
			{
				SingleAngle = 360.0 * 0.01 * percent[i];
				if (MyRect.Height <= MyRect.Width)
				{
					TX = Radius * Math.Cos(StartAngle * Math.PI / 180);
					TY1 = Radius * Math.Sin(StartAngle * Math.PI / 180) * Math.Cos(CosAngle);
					TStart = Math.Atan2(TY1, TX) * 180 / Math.PI;
					TEnd = StartAngle + SingleAngle;
					TX1 = Radius * Math.Cos(TEnd * Math.PI / 180);
					TY = Radius * Math.Sin(TEnd * Math.PI / 180) * Math.Cos(CosAngle);
					TEnd = Math.Atan2(TY, TX1) * 180 / Math.PI;
				}
				else
				{
					TX = Radius * Math.Cos(StartAngle * Math.PI / 180) * Math.Cos(CosAngle);
					TY1 = Radius * Math.Sin(StartAngle * Math.PI / 180);
					TStart = Math.Atan2(TY1, TX) * 180 / Math.PI;
					TEnd = StartAngle + SingleAngle;
					TX1 = Radius * Math.Cos(TEnd * Math.PI / 180) * Math.Cos(CosAngle);
					TY = Radius * Math.Sin(TEnd * Math.PI / 180);
					TEnd = Math.Atan2(TY, TX1) * 180 / Math.PI;
				}
				PieStart[i] = TStart;
				if (TStart > TEnd)
				{
					SweepAngle[i] = 360.0 + TEnd - TStart;
				}
				else
				{
					SweepAngle[i] = TEnd - TStart;
				}
				if (SingleAngle > 359.9999999) { SweepAngle[i] = 360; }
				if (SingleAngle < 0.00000001) { SweepAngle[i] = 0; }

				StartAngle = StartAngle + SingleAngle;
			}

			if (pieProperties.pieDepth > 1.0f) //3D PIE
			{
				if (pieProperties.pieSides > 0)   //draw sides
				{
					double tpMin, tpMax;
					tpMin = 1.0; tpMax = -1.0;
					int MinDrawIndex, MaxDrawIndex;
					MinDrawIndex = Bndx; MaxDrawIndex = Bndx;
					int[] DrawIndex = new int[Endx + 1];
					for (int i = Bndx; i <= Endx; i++)
					{
						if (SweepAngle[i] > 0.0)
						{
							TY = Math.Sin(PieStart[i] * Math.PI / 180.00);
							TX = Math.Cos(PieStart[i] * Math.PI / 180.00);
							if (TY < tpMin && TX < 0.0)
							{
								tpMin = TY; MinDrawIndex = i;
							}
							if (TY > tpMax && TX < 0.0)
							{
								tpMax = TY; MaxDrawIndex = i;
							}
						}
					}
					int j;
					j = 0;
					if ((MinDrawIndex - MaxDrawIndex) >= 0)
					{
						for (int i = MinDrawIndex; i >= MaxDrawIndex; i--)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = MinDrawIndex + 1; i <= Endx; i++)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = Bndx; i < MaxDrawIndex; i++)
						{ DrawIndex[j] = i; j = j + 1; }
					}
					else
					{
						for (int i = MinDrawIndex; i >= Bndx; i--)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = Endx; i >= MaxDrawIndex; i--)
						{ DrawIndex[j] = i; j = j + 1; }
						for (int i = MinDrawIndex + 1; i < MaxDrawIndex; i++)
						{ DrawIndex[j] = i; j = j + 1; }
					}
					for (int k = 0; k <= (Endx - Bndx); k++)
					{
						int i;
						i = DrawIndex[k];
						SingleAngle = 360.0 * 0.01 * percent[i];
						if (SingleAngle > 0.00000001)
						{
							if (pieProperties.pieType == 1)
							{
								// Each wall gets the same rectangle as its top face, so the wall's
								// centre and rim vertices coincide with the face's tip and edge
								// points.
								iDrawPieSides(mode, areagroup, MyRect, color[i], (float)PieStart[i],
									(float)SweepAngle[i]);
							}
							if (pieProperties.pieType == 0)
							{
								iDrawPieSides(mode, areagroup, PieRect, color[i], (float)PieStart[i],
									(float)SweepAngle[i]);
							}
						}
					}
				}   // END OF DRAW PIE SIDES

				// Front pieces are cut and filtered exactly as in the Graphics overload before
				// going to iDrawPieFront with areagroup.
				int IsDrawn = 0;
				if (pieProperties.pieFront > 0)
				{
					for (int i = Bndx; i <= Endx; i++)
					{
						SingleAngle = 360.0 * 0.01 * percent[i];
						if (SingleAngle > 0.00000001)
						{
							TStart = PieStart[i];
							TEnd = PieStart[i] + SweepAngle[i];
							for (int j = 0; j < 5; )
							{
								int JA = 180 * j;
								if ((PieStart[i] + SweepAngle[i] - JA) >= 0)
								{
									TEnd = JA;
									j = j + 1;
									switch (JA)
									{
										case 0:
										case 360:
										case 720:
											IsDrawn = 1;
											break;
									}
								}
								else
								{
									TEnd = PieStart[i] + SweepAngle[i];
									j = 5;
								}
								if (TEnd > TStart)
								{
									if (Math.Sin(TStart * Math.PI / 180.00) >= -0.00000001
										&& Math.Sin(TEnd * Math.PI / 180.00) >= -0.00000001 &&
										TEnd > TStart && IsDrawn == 0
										)
									{
										if (pieProperties.pieType == 1)
										{
											iDrawPieFront(mode, areagroup, MyRect, color[i], (float)TStart, (float)(TEnd - TStart));
										}
										if (pieProperties.pieType == 0)
										{
											iDrawPieFront(mode, areagroup, PieRect, color[i], (float)TStart, (float)(TEnd - TStart));
										}
									}
									TStart = TEnd;
								}
								else
								{
									TEnd = PieStart[i] + SweepAngle[i];
								}
								IsDrawn = 0;
							}
						}
					}
				}   // END OF DRAW PIE FRONT
			}

			for (int i = Bndx; i <= Endx; i++)
			{
				SingleAngle = 360.0 * 0.01 * percent[i];
				if (SingleAngle > 0.00000001)
				{
					if (pieProperties.pieType == 1)
					{
						iDrawPie(mode, areagroup, MyRect, color[i], (float)PieStart[i], (float)SweepAngle[i]);
					}
					if (pieProperties.pieType == 0)
					{
						iDrawPie(mode, areagroup, PieRect, color[i], (float)PieStart[i], (float)SweepAngle[i]);
					}
				}
			}

			return (0);
		}

		/// <summary>
		/// Draws label[i] with GDI+ at the middle of each slice in range, outside the rim when
		/// labelInPie is 0 and inside it otherwise. Return codes match iPlotPie, but the length
		/// check is on label. Every index in range gets its label, including slices with a zero
		/// share.
		/// </summary>
		private long iPlotPieLabel(int mode, Graphics g, RectangleF rect, string[] label, float[] percent, int Bndx, int Endx)
		{
			RectangleF MyRect = new RectangleF(
				rect.Left + Margin.Left,
				rect.Top + Margin.Top,
				rect.Width - Margin.Left - Margin.Right,
				rect.Height - Margin.Top - Margin.Bottom
				);
			if (pieProperties.pieDepth > 1.0f)
			{
				MyRect.Height = MyRect.Height - pieProperties.pieDepth;
			}
			RectangleF PieRect = MyRect;
			PieRect.X = MyRect.Left;
			PieRect.Y = MyRect.Top;
			PieRect.Width = Math.Min(MyRect.Width, MyRect.Height);
			PieRect.Height = PieRect.Width;

			int LB = 0;
			int UB = percent.GetUpperBound(0);
			int Itemp;
			if (Bndx > Endx)
			{
				Itemp = Bndx;
				Bndx = Endx;
				Endx = Itemp;
			}
			if (Bndx < LB)
			{ Bndx = LB; }
			if (Endx > UB)
			{ Endx = UB; }
			if (Endx < Bndx)
			{ return (-3); }
			if (label.GetUpperBound(0) < Endx)
			{ return (1); }

			double StartAngle = pieProperties.StartAngle;
			double SingleAngle;
			double Radius;
			double CosAngle;
			// Here Radius is kept: it is half the long side of MyRect, or half of PieRect for
			// pieType 0, and sets how far labels sit from the centre along the long axis.
			if (MyRect.Height <= MyRect.Width)
			{
				CosAngle = Math.Acos(MyRect.Height / MyRect.Width);
				Radius = MyRect.Width / 2f;
			}
			else
			{
				CosAngle = Math.Acos(MyRect.Width / MyRect.Height);
				Radius = MyRect.Height / 2f;
			}
			if (pieProperties.pieType == 0)
			{
				CosAngle = 0;
				Radius = PieRect.Height / 2f;
			}
			if (pieProperties.labelInPie == 0)
			{
				Radius = Radius + pieProperties.labelOffset;
			}
			else
			{
				// The inward offset is capped at a sixth of PieRect's width. The cap is written
				// back into pieProperties, so it persists for later calls.
				if (pieProperties.labelOffset > PieRect.Width / 6.0f)
				{ pieProperties.labelOffset = PieRect.Width / 6.0f; }
				Radius = Radius - pieProperties.labelOffset;
			}
			double LabelAngle, TX, TY1;
			PointF LabelPos = new PointF(100f, 100f);
			Brush MyBrush = new SolidBrush(pieProperties.TextColor);
			Font MyFont = pieProperties.TextFont;
			StringFormat MySF = new StringFormat();
			MySF.Alignment = StringAlignment.Center;
			for (int i = Bndx; i <= Endx; i++)
			{
				// The label angle is the circle angle halfway through the slice. TX and TY1 are
				// its offsets from the centre, with the short axis scaled by the squash factor.
				// Example: MyRect 200 by 100, no offset, a 25% slice from 0 gives an angle of 45,
				// TX = 100 * 0.707 = 70.7 and TY1 = 100 * 0.707 * 0.5 = 35.4.
				SingleAngle = 360.0 * 0.01 * percent[i];
				LabelAngle = StartAngle + SingleAngle / 2;
				if (MyRect.Height <= MyRect.Width)
				{
					TX = Radius * Math.Cos(LabelAngle * Math.PI / 180);
					TY1 = Radius * Math.Sin(LabelAngle * Math.PI / 180) * Math.Cos(CosAngle);
					LabelAngle = Math.Atan2(TY1, TX) * 180 / Math.PI;
				}
				else
				{
					TX = Radius * Math.Cos(LabelAngle * Math.PI / 180) * Math.Cos(CosAngle);
					TY1 = Radius * Math.Sin(LabelAngle * Math.PI / 180);
					LabelAngle = Math.Atan2(TY1, TX) * 180 / Math.PI;
				}
				if (pieProperties.pieType == 0)
				{
					// The label position is the centre of PieRect or MyRect plus the offsets; rect
					// plus Margin is MyRect's corner.
					LabelPos.X = rect.Left + (float)(Margin.Left + (PieRect.Width / 2f + TX));
					LabelPos.Y = rect.Top + (float)(Margin.Top + (PieRect.Height / 2f + TY1));
				}
				else
				{
					LabelPos.X = rect.Left + (float)(Margin.Left + (MyRect.Width / 2f + TX));
					LabelPos.Y = rect.Top + (float)(Margin.Top + (MyRect.Height / 2f + TY1));
				}
				if (pieProperties.labelInPie == 0)
				{
					// Outside labels in the lower half, where the converted angle is between 0 and
					// 180, are pushed down by pieDepth to clear the rim.
					if (pieProperties.pieDepth > 1.0f && LabelAngle > 0.0 && LabelAngle < 180.0)
					{ LabelPos.Y = LabelPos.Y + pieProperties.pieDepth; }
					// For outside labels, those on the right start at the point and those on the
					// left end at it, so the text runs away from the pie. Labels above the centre
					// are raised one font height to sit above the point. Exactly one of the four
					// tests matches.
					if (TY1 >= 0.0 & TX >= 0.0) { MySF.Alignment = StringAlignment.Near; }
					if (TY1 >= 0.0 & TX < 0.0) { MySF.Alignment = StringAlignment.Far; }
					if (TY1 < 0.0 & TX < 0.0)
					{
						MySF.Alignment = StringAlignment.Far;
						LabelPos.Y = LabelPos.Y - MyFont.Height;
					}
					if (TY1 < 0.0 & TX >= 0.0)
					{
						MySF.Alignment = StringAlignment.Near;
						LabelPos.Y = LabelPos.Y - MyFont.Height;

					}
				}
				else
				{
					// Inside labels take the opposite alignments so their text runs toward the
					// centre. Here the labels below the centre are the ones raised.
					if (TY1 >= 0.0 & TX >= 0.0)
					{
						MySF.Alignment = StringAlignment.Far;
						LabelPos.Y = LabelPos.Y - MyFont.Height;
					}
					if (TY1 >= 0.0 & TX < 0.0)
					{
						MySF.Alignment = StringAlignment.Near;
						LabelPos.Y = LabelPos.Y - MyFont.Height;
					}
					if (TY1 < 0.0 & TX < 0.0)
					{ MySF.Alignment = StringAlignment.Near; }
					if (TY1 < 0.0 & TX >= 0.0)
					{ MySF.Alignment = StringAlignment.Far; }
				}

				// MySF is shared across iterations, and the quadrant tests above reset its
				// Alignment each time.
				g.DrawString(label[i], MyFont, MyBrush, LabelPos, MySF);
				StartAngle = StartAngle + SingleAngle;
			}
			// The font belongs to pieProperties and is left open; only the brush and format
			// created in this method are disposed.
			MySF.Dispose();
			MyBrush.Dispose();
			return (0);
		}
	}

}

///////////////////// END OF CLASS UGRAPH //////////////////////////////////
