/*
 * Places pie-slice labels and draws the X-axis grid with its value labels and key. Each task
 * exists in two forms: one paints with GDI+ onto a Graphics or the cached Chart bitmap, and the
 * other adds DynamicPDF Line and Label elements to an AreaGroup. Both pie methods share one
 * geometry. The pie face is the rectangle inside Margin, and an elliptical face is treated as a
 * circle tilted by an angle whose cosine is its short-to-long side ratio. Both grid methods store
 * the given scale in the shared field sc, return early if iScaleCheck fails, and call iToLogScale
 * before mapping values to positions.
 */
using System;
using System.Drawing;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using UDataClass;
namespace JaldeTro {
	///
	/// UGraph를 이용한 그래프 작성
	///
	public partial class UGraph {
		/// <summary>
		/// Draws one label per slice from Bndx to Endx with g.DrawString; mode is not read. Returns
		/// -3 when the clamped range is empty, 1 when label has fewer than Endx+1 entries, else 0.
		/// percent values are percentages of the full circle, and slices follow one another from
		/// pieProperties.StartAngle.
		/// </summary>
		private long iPlotPieLabel(int mode,Graphics g, RectangleF rect, string[] label, float[] percent, int Bndx, int Endx) {
			RectangleF pierect = new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,
				rect.Width-Margin.Left-Margin.Right,rect.Height-Margin.Top-Margin.Bottom);
			// The side wall of height pieDepth sits below the top face, so the face loses that
			// much height.
			if( pieProperties.pieDepth>1f) pierect.Height = pierect.Height-pieProperties.pieDepth;
			// pierect0 is a square of side min(width, height) sharing pierect's top-left corner; a
			// round pie (pieType 0) is positioned on it.
			RectangleF pierect0 = pierect;
			pierect0.X = pierect.Left;
			pierect0.Y = pierect.Top;
			pierect0.Width = Math.Min(pierect.Width,pierect.Height);
			pierect0.Height = pierect0.Width;

			int LBnd = 0;
			int UBnd = percent.GetUpperBound(0);
			int ndx;
			// Reversed bounds are swapped, then clamped to the percent array. For example, Bndx 5
			// and Endx 2 on a 4-item array become 2..3.
			if (Bndx > Endx) {
				ndx=Bndx;
				Bndx=Endx;
				Endx=ndx;
			}
			if (Bndx < LBnd) Bndx = LBnd;
			if (Endx > UBnd) Endx = UBnd;
			if (Endx < Bndx) return -3;
			// Labels are indexed in step with percent, so label must reach Endx.
			if (label.GetUpperBound(0) < Endx) return 1;

			double startangle = pieProperties.StartAngle;
			double sweeptangle;
			double tangle;
			double langle;
			double radi;
			double r1,r2;
			// cos(tangle) equals the face's short side over its long side. For a 200 by 100 face,
			// tangle is 60 degrees, radi is 100, and vertical offsets are halved.
			if (pierect.Height <= pierect.Width) {
				tangle = Math.Acos(pierect.Height/pierect.Width);           // in radian
				radi = pierect.Width/2f-0f ;
			} else {
				tangle = Math.Acos(pierect.Width/pierect.Height );           // in radian
				radi = pierect.Height/2f-0f ;
			}
			// A round pie ignores the tilt and uses half the square's side as its radius.
			if (pieProperties.pieType == 0) {
				tangle = 0;
				radi = pierect0.Height/2f-0f;
			}
			// Outside labels move outward by labelOffset. Inside labels move inward, with the
			// offset capped at a sixth of the square's side; the cap is written back into
			// pieProperties, so it persists after this call.
			if (pieProperties.labelInPie == 0)
				radi = radi + pieProperties.labelOffset;
			else {
				if (pieProperties.labelOffset > pierect0.Width/6) pieProperties.labelOffset = pierect0.Width/6;
				radi = radi-pieProperties.labelOffset;
			}

			PointF pos = new PointF(100f,100f);
			SolidBrush sBrush = new SolidBrush(pieProperties.TextColor);
			System.Drawing.Font txtFont = pieProperties.TextFont;
			StringFormat stringFormat = new StringFormat();
			stringFormat.Alignment = StringAlignment.Center;
			for (int i=Bndx;i<=Endx;i++) {
				// A percent of 100 sweeps 360 degrees. The label goes at the slice's mid-angle, so
				// a start of 0 with 25 percent gives 45 degrees.
				sweeptangle = 3.60d*percent[i];
				langle = startangle+sweeptangle/2;
				// The point is found on the untilted circle, then its short-axis offset is scaled
				// by cos(tangle). langle is recomputed from the scaled offsets so the half-plane
				// test below follows the screen position. With radius 100 and a 60 degree tilt, 45
				// degrees gives r1 70.7 and r2 35.4.
				if (pierect.Height <= pierect.Width) {
					r1 = radi*Math.Cos(langle*Math.PI/180.0d);
					r2 = radi*Math.Sin(langle*Math.PI/180.0d)*Math.Cos(tangle);
					langle = Math.Atan2(r2,r1)*180.0d/Math.PI;
				} else {
					r1 = radi*Math.Cos(langle*Math.PI/180.0d)*Math.Cos(tangle);
					r2 = radi*Math.Sin(langle*Math.PI/180.0d);
					langle = Math.Atan2(r2,r1)*180.0d/Math.PI;
				}
				// Offsets are added to the centre of the square for a round pie, and to the centre
				// of the face otherwise.
				if (pieProperties.pieType == 0) {
					pos.X = rect.Left + (float)(Margin.Left + (pierect0.Width /2f+r1));
					pos.Y = rect.Top  + (float)(Margin.Top  + (pierect0.Height/2f+r2));
				} else {
					pos.X = rect.Left + (float)(Margin.Left + (pierect.Width  /2f+r1));
					pos.Y = rect.Top  + (float)(Margin.Top  + (pierect.Height /2f+r2));
				}
				if (pieProperties.labelInPie == 0) {
					// Screen y grows downward, so angles between 0 and 180 lie in the lower half;
					// labels there are pushed below the side wall.
					if (pieProperties.pieDepth > 1f && langle>0 && langle <180)
						pos.Y = pos.Y + pieProperties.pieDepth;
					// The four sign tests cover every combination of r1 and r2, so the alignment
					// is set anew for each slice. Outside labels extend away from the pie: the
					// right half uses Near, the left half Far, and upper-half labels are lifted
					// one text height so they end at the point.
					if (r2>=0.0 & r1>=0.0) stringFormat.Alignment = StringAlignment.Near;
					if (r2>=0.0 & r1<0.0) stringFormat.Alignment = StringAlignment.Far;
					if (r2<0.0 & r1<0.0) {
						stringFormat.Alignment = StringAlignment.Far;
						pos.Y = pos.Y-txtFont.Height;
					}
					if (r2<0.0 & r1>=0.0) {
						stringFormat.Alignment = StringAlignment.Near;
						pos.Y = pos.Y-txtFont.Height;
					}
				} else {
					// Inside labels mirror this so the text extends toward the centre: the right
					// half uses Far, the left half Near, and the lower half is lifted one text
					// height.
					if (r2>=0.0 & r1>=0.0) {
						stringFormat.Alignment = StringAlignment.Far;
						pos.Y = pos.Y-txtFont.Height;
					}
					if (r2>=0.0 & r1<0.0) {
						stringFormat.Alignment = StringAlignment.Near;
						pos.Y = pos.Y-txtFont.Height;
					}
					if (r2<0.0 & r1<0.0) stringFormat.Alignment = StringAlignment.Near;
					if (r2<0.0 & r1>=0.0) stringFormat.Alignment = StringAlignment.Far;
				}
				g.DrawString(label[i],txtFont,sBrush,pos,stringFormat);
				// The next slice starts where this one ended.
				startangle = startangle+sweeptangle;
			}
			stringFormat.Dispose();
			sBrush.Dispose();
			return 0;
		}
		/// <summary>
		/// PDF form of the pie labels, with the same range checks, return codes and geometry, but
		/// each label becomes a DynamicPDF Label added to areagroup. A Label's X and Y give its
		/// top-left corner, so alignment is done by shifting the box by its measured width and
		/// height.
		/// </summary>
		private long iPlotPieLabel(AreaGroup areagroup, RectangleF rect, string[] label, float[] percent, int Bndx, int Endx) {
			RectangleF pierect = new RectangleF(rect.Left+Margin.Left,rect.Top+Margin.Top,
				rect.Width-Margin.Left-Margin.Right,rect.Height-Margin.Top-Margin.Bottom);
			if( pieProperties.pieDepth>1f) pierect.Height = pierect.Height-pieProperties.pieDepth;
			RectangleF pierect0 = pierect;
			pierect0.X = pierect.Left;
			pierect0.Y = pierect.Top;
			pierect0.Width = Math.Min(pierect.Width,pierect.Height);
			pierect0.Height = pierect0.Width;

			int LBnd = 0;
			int UBnd = percent.GetUpperBound(0);
			int ndx;
			if (Bndx > Endx) {
				ndx=Bndx;
				Bndx=Endx;
				Endx=ndx;
			}
			if (Bndx < LBnd) Bndx = LBnd;
			if (Endx > UBnd) Endx = UBnd;
			if (Endx < Bndx) return -3;
			if (label.GetUpperBound(0) < Endx) return 1;

			double startangle = pieProperties.StartAngle;
			double sweeptangle;
			double tangle;
			double langle;
			double radi;
			double r1,r2;
			if (pierect.Height <= pierect.Width) {
				tangle = Math.Acos(pierect.Height/pierect.Width);           // in radian
				radi = pierect.Width/2f-0f ;
			} else {
				tangle = Math.Acos(pierect.Width/pierect.Height );           // in radian
				radi = pierect.Height/2f-0f ;
			}
			if (pieProperties.pieType == 0) {
				tangle = 0;
				radi = pierect0.Height/2f-0f;
			}
			if (pieProperties.labelInPie == 0)
				radi = radi + pieProperties.labelOffset;
			else {
				if (pieProperties.labelOffset > pierect0.Width/6) pieProperties.labelOffset = pierect0.Width/6;
				radi = radi-pieProperties.labelOffset;
			}

			PointF pos = new PointF(100f,100f);
			for (int i=Bndx;i<=Endx;i++) {
                // The box is sized to the text: its width is the font's text width, and its height
                // is ascender plus descender at pdfProperties.TextFontSize.
                Label lbl = new Label(label[i], 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
				lbl.Width = lbl.Font.GetTextWidth(label[i], pdfProperties.TextFontSize);
				lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) + lbl.Font.GetDescender(pdfProperties.TextFontSize);
				sweeptangle = 3.6d * percent[i];
				langle = startangle + sweeptangle /2;
				if (pierect.Height <= pierect.Width) {
					r1 = radi*Math.Cos(langle*Math.PI/180d);
					r2 = radi*Math.Sin(langle*Math.PI/180d)*Math.Cos(tangle);
					langle = Math.Atan2(r2,r1)*180d/Math.PI;
				} else {
					r1 = radi*Math.Cos(langle*Math.PI/180.0d)*Math.Cos(tangle);
					r2 = radi*Math.Sin(langle*Math.PI/180.0d);
					langle = Math.Atan2(r2,r1)*180d/Math.PI;
				}
				if (pieProperties.pieType == 0) {
					pos.X = rect.Left + (float)(Margin.Left + (pierect0.Width /2f + r1));
					pos.Y = rect.Top  + (float)(Margin.Top  + (pierect0.Height/2f + r2));
				} else {
					pos.X = rect.Left + (float)(Margin.Left + (pierect.Width  /2f + r1));
					pos.Y = rect.Top  + (float)(Margin.Top  + (pierect.Height /2f + r2));
				}
				//Format
				if (pieProperties.labelInPie == 0) {
					if (pieProperties.pieDepth > 1f && langle > 0 && langle < 180)
						pos.Y = pos.Y + pieProperties.pieDepth;
					// Left-side boxes end at pos by starting at pos.X minus their width;
					// upper-half boxes end at pos by starting one box height above it.
					if (r2 >= 0.0 & r1 >= 0.0) { lbl.Align = TextAlign.Left; lbl.X = pos.X; lbl.Y = pos.Y; }
					if (r2 >= 0.0 & r1 < 0.0) { lbl.Align = TextAlign.Right; lbl.X = pos.X-lbl.Width; lbl.Y = pos.Y; }
					if (r2 < 0.0 & r1 < 0.0) { lbl.Align = TextAlign.Right; lbl.X = pos.X-lbl.Width; lbl.Y = pos.Y-lbl.Height; }
					if (r2 < 0.0 & r1 >= 0.0) { lbl.Align = TextAlign.Left; lbl.X = pos.X; lbl.Y = pos.Y-lbl.Height; }
				} else {
					// Inside labels are shifted toward the centre instead, mirroring the outside
					// cases.
					if (r2 >= 0.0 & r1 >= 0.0) { lbl.Align = TextAlign.Right; lbl.X = pos.X-lbl.Width; lbl.Y = pos.Y-lbl.Height; }
					if (r2 >= 0.0 & r1 < 0.0) { lbl.Align = TextAlign.Left; lbl.X = pos.X; lbl.Y = pos.Y-lbl.Height; }
					if (r2 < 0.0 & r1 < 0.0) { lbl.Align = TextAlign.Left; lbl.X = pos.X; lbl.Y = pos.Y; }
					if (r2 < 0.0 & r1 >= 0.0) { lbl.Align = TextAlign.Right; lbl.X = pos.X-lbl.Width; lbl.Y = pos.Y; }
				}
				lbl.Text = label[i];
				areagroup.Add(lbl);
				startangle += sweeptangle;
			}
			return 0;
		}
		/// <summary>
		/// Draws vertical X grid lines and, when KeyOn is above 0, their value labels and the XKey
		/// title. Mode 1 paints straight onto g in plot coordinates; otherwise drawing goes to
		/// Chart, which is created from g only when it is null. Returns 3 if iScaleCheck fails,
		/// else 0.
		/// </summary>
		private long iPlotGridX(int mode,Graphics g, RectangleF rect, GraphScale gs,int KeyOn) {
			float fy, scrnx, scrny, xline, xorg;
			long h,lower;
			Graphics gr;
			StringFormat stringFormat = new StringFormat();
			RectangleF rplot=new RectangleF( rect.Left + Margin.Left,rect.Top+Margin.Top,
				rect.Width-Margin.Left-Margin.Right,
				rect.Height-Margin.Top-Margin.Bottom);
			Pen gridPen = new Pen(Properties.Grid.Color,(float)Properties.Grid.Width);
			if (mode == 1) {
				gr = g;
				lower = (long)rplot.Bottom ;
				xorg = rplot.Left ;
				// Lines run up from lower across the full plot height when GridOnOff is 1, or only
				// GridTickL long otherwise.
				if (Properties.GridOnOff == 1)
					h = (long)(rplot.Height) ;
				else
					h = Properties.GridTickL ;
			} else if (BMType == 1) {
				// With BMType 1 the bitmap covers only the plot area, so lines start at x 0 and
				// end at the bitmap's bottom.
				if (Chart == null)
					Chart = new Bitmap((int)rplot.Width,(int)rplot.Height,g);
				gr = Graphics.FromImage(Chart) ;
				xorg = 0;
				lower = Chart.Height ;
				if (Properties.GridOnOff == 1)
					h = Chart.Height ;
				else
					h = Properties.GridTickL ;
			} else {
				// Otherwise the bitmap is the size of the whole rect and uses the plot rectangle's
				// own coordinates.
				if (Chart == null)
					Chart = new Bitmap((int)rect.Width,(int)rect.Height,g);
				gr = Graphics.FromImage(Chart) ;
				xorg = rplot.Left ;
				lower = (long)rplot.Bottom ;
				if (Properties.GridOnOff == 1)
					h = (long)rplot.Height ;
				else
					h = Properties.GridTickL ;
			}
			// With BMType 1 the bitmap is the plot area from 0,0, so the clip is the whole bitmap.
			RectangleF rclip = (mode != 1 && BMType == 1) ? new RectangleF(0, 0, Chart.Width, Chart.Height) : rplot;
			// On failure, gr is disposed only when this method created it, since g belongs to the
			// caller.
			sc = gs ;
			if (!iScaleCheck()) {
				if (mode != 1) gr.Dispose();
				return 3 ;
			}
			iToLogScale();
			// scrnx is pixels per X unit, so a value v maps to origin + (v - Xmin) * scrnx.
			scrnx = (float)rplot.Width/(sc.Xmax-sc.Xmin);
			PointF pt = new PointF(0f,0f);
			Pen txtPen = new Pen(Properties.TextColor,1.0f);
			System.Drawing.Font txtFont = Properties.TextFont;
			SolidBrush sBrush = new SolidBrush(Properties.TextColor);
			// In log mode, sc.Xmin and Xmax are compared with base-10 logarithms, so they act as
			// decade exponents. Lines go at 1 to 9 times each power of ten in range; Xmin 0 and
			// Xmax 2 give lines at 1 to 9, 10 to 90, and 100.
			if(LogXOn==1) {
				int kk=0;
				for (double ndx= Math.Floor(sc.Xmin);ndx<=Math.Floor(sc.Xmax);ndx++) {
					for (int i= 1;i<=9;i++) {
						fy= (float)Math.Log10(i*Math.Pow(10.0d,ndx));
						if(fy>=sc.Xmin && fy<=sc.Xmax) {
							scrny = (fy-sc.Xmin)*scrnx+rplot.Left;
							xline = (fy-sc.Xmin)*scrnx+xorg;
							gr.SetClip(rclip);
							gr.DrawLine(gridPen,xline,(float)(lower-h),xline,(float)lower);
							gr.ResetClip();
							if(KeyOn>0) {
								// Only the 1 and 2 multiples get text. The first one reached is
								// Near-aligned, starting at its line instead of centred on it, and
								// kk is set even when that label fails the range test below.
								if(i==1 || i==2) {
									stringFormat.Alignment= StringAlignment.Center;
									if (kk==0) {
										stringFormat.Alignment= StringAlignment.Near;
										kk =1;
									}
									// A one-pixel tolerance on each side keeps labels that land on
									// the plot edges.
									if(scrny>=rplot.Left-1 && scrny<=rplot.Right+1) {
										pt.X=scrny+Properties.xlblRightshift;
										pt.Y=rplot.Bottom;
										gr.DrawString((i*Math.Pow(10.0d,ndx)).ToString(),txtFont,sBrush,pt,stringFormat);
									}
								}
							}
						}
					}
				}
				// In log mode the XKey title is drawn only when KeyOn is 1.
				if(KeyOn==1) {
					stringFormat.Alignment = StringAlignment.Center;
					pt.X = (rplot.Left+rplot.Right )/2f;
					pt.Y = rplot.Bottom +Properties.HlblOffset;;
					gr.DrawString(Properties.XKey,txtFont,sBrush,pt,stringFormat);
				}
			}
			if(LogXOn==0)
			{
				gr.SetClip(rclip);
				// Lines step up from GridXStart to Xmax and down to Xmin, so the grid is anchored
				// at GridXStart, not at Xmin. Both loops draw GridXStart itself.
				for (double xv=Properties.GridXStart;xv<=sc.Xmax;xv+=Properties.GridXperDiv) {
					scrny = xorg+((float)xv-sc.Xmin)*scrnx;
					gr.DrawLine(gridPen,scrny,(float)(lower-h),scrny,(float)lower);
				}
				for (double xv=Properties.GridXStart;xv>=sc.Xmin;xv-=Properties.GridXperDiv) {
					scrny = xorg + ((float)xv-sc.Xmin)*scrnx;
					gr.DrawLine(gridPen,scrny,(float)(lower-h),scrny,(float)lower);
				}
				gr.ResetClip();
				if(KeyOn>0) {
					string ks="g";
					int k=0;
					// Decimal places follow the step: 1 or more gives 0, 0.1 up to 1 gives 1, 0.01
					// up to 0.1 gives 2, and so on down to 6 below 0.00001. The last test must
					// come after the 0.1 test so it can override it.
					float ff =Properties.GridXperDiv;
					if(ff<0.1) k=2;
					if(ff<0.01) k=3;
					if(ff<0.001) k=4;
					if(ff<0.0001) k=5;
					if(ff<0.00001) k=6;
					if(ff>=0.1) k=1;
					if(ff>=1.0) k=0;
					// With XLabelFormat "f" in any case, labels use fixed notation with k
					// decimals, so a step of 0.5 gives 1.0 and 1.5; otherwise general format gives
					// 1 and 1.5.
					if(Properties.XLabelFormat.ToLower()=="f")
						ks="f"+k.ToString();
					stringFormat.Alignment = StringAlignment.Center;
					pt.Y=rplot.Bottom;
					// delx, one percent of a step, still labels a value whose accumulated sum
					// slightly overshoots Xmax or Xmin.
					double delx=Properties.GridXperDiv*0.01D;
					for (double xv=Properties.GridXStart;xv<=sc.Xmax+delx;xv+=Properties.GridXperDiv) {
						double lb=Math.Round(xv,k);
						scrny = rplot.Left+((float)xv-sc.Xmin)*scrnx;
						if(scrny>=rplot.Left-1 && scrny<=rplot.Right+1) {
							pt.X = scrny+Properties.xlblRightshift;
							gr.DrawString(lb.ToString(ks),txtFont,sBrush,pt,stringFormat);
						}
					}
					for (double xv=Properties.GridXStart;xv>=sc.Xmin-delx;xv-=Properties.GridXperDiv) {
						double lb=Math.Round(xv,k);
						scrny = rplot.Left+((float)xv-sc.Xmin)*scrnx;
						if(scrny>=rplot.Left-1 && scrny<=rplot.Right+1) {
							pt.X = scrny+Properties.xlblRightshift;
							gr.DrawString(lb.ToString(ks),txtFont,sBrush,pt,stringFormat);
						}
					}
					// KeyOn 2 also labels the exact scale ends, even when they are not on the grid
					// step.
					if(KeyOn==2)
					{
						pt.X= rplot.Left+Properties.xlblRightshift;
						double lb=Math.Round(sc.Xmin,k);
						gr.DrawString(lb.ToString(ks),txtFont,sBrush,pt,stringFormat);
						pt.X= rplot.Right+Properties.xlblRightshift;
						lb=Math.Round(sc.Xmax,k);
						gr.DrawString(lb.ToString(ks),txtFont,sBrush,pt,stringFormat);
					}
					stringFormat.Alignment= StringAlignment.Center;
					pt.X = (rplot.Left+rplot.Right )/2f;
					pt.Y = rplot.Bottom + Properties.HlblOffset;
					gr.DrawString(Properties.XKey,txtFont,sBrush,pt,stringFormat);
				}
			}
			stringFormat.Dispose();
			gridPen.Dispose();
			sBrush.Dispose();
			txtPen.Dispose();
			// gr is disposed only when it was made from Chart.
			if (mode != 1) gr.Dispose();
			return 0;
		}
		/// <summary>
		/// PDF form of the X grid, with the same scale checks, line spacing and label rules, but
		/// lines and labels become DynamicPDF elements added to areagroup in plot coordinates.
		/// Nothing is clipped here, so each line is tested against the plot's left and right edges
		/// before it is added.
		/// </summary>
		private long iPlotGridX(AreaGroup areagroup, RectangleF rect, GraphScale gs,int KeyOn) {
			Label lbl;
			String str = "label";
			float fy, scrnx, scrny, xline, xorg;
			long h,lower;
			RectangleF rplot=new RectangleF( rect.Left + Margin.Left,
				rect.Top + Margin.Top,
				rect.Width-Margin.Left-Margin.Right,
				rect.Height-Margin.Top-Margin.Bottom);
			xorg = rplot.Left;
			lower = (long)rplot.Bottom ;
			if (Properties.GridOnOff == 1)
				h = (long)(rplot.Height) ;
			else
				h = Properties.GridTickL ;
			sc = gs ;
			if (!iScaleCheck())
				return 3 ;
			iToLogScale();
			scrnx = (float)rplot.Width/(sc.Xmax-sc.Xmin);
			// Grid line width and colour come from pdfProperties, not from Properties.Grid.
			float f1 = pdfProperties.GridLineWidth;
			ceTe.DynamicPDF.Color cgrid = pdfProperties.GridColor;
			if(LogXOn==1) {
				int kk=0;
				for (double ndx= Math.Floor(sc.Xmin);ndx<=Math.Floor(sc.Xmax);ndx++) {
					for (int i= 1;i<=9;i++) {
						fy= (float)Math.Log10(i*Math.Pow(10.0d,ndx));
						if(fy>=sc.Xmin && fy<=sc.Xmax) {
							scrny = (fy-sc.Xmin)*scrnx+rplot.Left;
							xline = (fy-sc.Xmin)*scrnx+xorg;
							if(xline>=rplot.Left && xline<=rplot.Right) {
								areagroup.Add(new Line(xline,(float)(lower-h),xline,(float)lower,f1,cgrid));
							}
							if(KeyOn>0) {
								if(i==1 || i==2) {
									str = (i*Math.Pow(10.0d,ndx)).ToString();
                                    lbl = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
									lbl.Width = lbl.Font.GetTextWidth(str,pdfProperties.TextFontSize);
									lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) + lbl.Font.GetDescender(pdfProperties.TextFontSize);
									// Labels are centred by starting the box half its width left
									// of the line. The first log label is set Left-aligned, yet
									// its box is still shifted the same way.
									lbl.Align = TextAlign.Center;
									if (kk==0) {
										lbl.Align = TextAlign.Left;
										kk =1;
									}
									if(scrny>=rplot.Left-1 && scrny<=rplot.Right+1) {
										lbl.X = scrny+Properties.xlblRightshift-lbl.Width/2;
										lbl.Y = rplot.Bottom;
										areagroup.Add(lbl);
									}
								}
							}
						}
					}
				}
			}
			if(LogXOn==0)
			{
				for (double xv=Properties.GridXStart;xv<=sc.Xmax;xv+=Properties.GridXperDiv) {
					scrny = xorg + ((float)xv-sc.Xmin)*scrnx;
					if(scrny>=rplot.Left && scrny<=rplot.Right)
						areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(scrny,(float)(lower-h),scrny,(float)lower,f1,cgrid));
				}
				for (double xv=Properties.GridXStart;xv>=sc.Xmin;xv-=Properties.GridXperDiv) {
					scrny = xorg + ((float)xv-sc.Xmin)*scrnx;
					if(scrny>=rplot.Left && scrny<=rplot.Right)
						areagroup.Add(new ceTe.DynamicPDF.PageElements.Line(scrny,(float)(lower-h),scrny,(float)lower,f1,cgrid));
				}
				if(KeyOn>0) {
					string ks="g";
					int k=0;
					float ff =Properties.GridXperDiv;
					if(ff<0.1) k=2;
					if(ff<0.01) k=3;
					if(ff<0.001) k=4;
					if(ff<0.0001) k=5;
					if(ff<0.00001) k=6;
					if(ff>=0.1) k=1;
					if(ff>=1.0) k=0;
					if(Properties.XLabelFormat.ToLower()=="f")
						ks="f"+k.ToString();
					double delx=Properties.GridXperDiv*0.01D;
					for (double xv=Properties.GridXStart;xv<=sc.Xmax+delx;xv+=Properties.GridXperDiv) {
						double lb=Math.Round(xv,k);
						scrny = rplot.Left+((float)xv-sc.Xmin)*scrnx;
						if(scrny>=rplot.Left-1 && scrny<=rplot.Right+1) {
							str=lb.ToString(ks);
                            lbl = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
							lbl.Width = lbl.Font.GetTextWidth(str,pdfProperties.TextFontSize);
							lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) + lbl.Font.GetDescender(pdfProperties.TextFontSize);
							lbl.Align = TextAlign.Center;
							lbl.X=scrny+Properties.xlblRightshift - lbl.Width/2f;
							lbl.Y = rplot.Bottom;
							areagroup.Add(lbl);
						}
					}
					for (double xv=Properties.GridXStart;xv>=sc.Xmin-delx;xv-=Properties.GridXperDiv) {
						double lb=Math.Round(xv,k);
						scrny = rplot.Left+((float)xv-sc.Xmin)*scrnx;
						if(scrny>=rplot.Left-1 && scrny<=rplot.Right+1) {
							str=lb.ToString(ks);
                            lbl = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
							lbl.Width = lbl.Font.GetTextWidth(str,pdfProperties.TextFontSize);
							lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) + lbl.Font.GetDescender(pdfProperties.TextFontSize);
							lbl.Align = TextAlign.Center;
							lbl.X=scrny + Properties.xlblRightshift - lbl.Width /2f;
							lbl.Y = rplot.Bottom;
							areagroup.Add(lbl);
						}
					}
					// KeyOn 2 adds labels at Xmin and Xmax, centred on the plot's left and right
					// edges.
					if(KeyOn==2)
					{
						double lb=Math.Round(sc.Xmin,k);
						str=lb.ToString(ks);
                        lbl = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
						lbl.Width = lbl.Font.GetTextWidth(str,pdfProperties.TextFontSize);
						lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) + lbl.Font.GetDescender(pdfProperties.TextFontSize);
						lbl.X= rplot.Left+Properties.xlblRightshift - lbl.Width/2;
						lbl.Y = rplot.Bottom;
						areagroup.Add(lbl);
						lb=Math.Round(sc.Xmax,k);
						str=lb.ToString(ks);
                        lbl = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
						lbl.Width = lbl.Font.GetTextWidth(str,pdfProperties.TextFontSize);
						lbl.Height = lbl.Font.GetAscender(pdfProperties.TextFontSize) + lbl.Font.GetDescender(pdfProperties.TextFontSize);
						lbl.X= rplot.Right+Properties.xlblRightshift - lbl.Width/2f;
						lbl.Y = rplot.Bottom;
						areagroup.Add(lbl);
					}
				}
			}
			// The XKey title is added for any KeyOn above 0, in both log and linear mode. Its box
			// is four text lines tall with top alignment, centred under the plot at HlblOffset
			// below the bottom.
			if(KeyOn>0) {
				str = Properties.XKey;
                lbl = new Label(str, 0, 0, 10, 10, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
				lbl.Width = lbl.Font.GetTextWidth(str,pdfProperties.TextFontSize);
				lbl.Height = (lbl.Font.GetAscender(pdfProperties.TextFontSize) + lbl.Font.GetDescender(pdfProperties.TextFontSize)) * 4;
				lbl.Align = TextAlign.Center;
				lbl.VAlign = VAlign.Top;
				lbl.X = (rplot.Left+rplot.Right)/2f  - lbl.Width/2f;
				lbl.Y = rplot.Bottom + Properties.HlblOffset;
				areagroup.Add(lbl);
			}
			return 0;
		}
	}
}
