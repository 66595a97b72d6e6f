/*
 * Draws the Y axis of a graph (grid lines, log decade ticks, tick labels, the end labels and the
 * axis key) on either the left or the right side, onto a caller's Graphics, onto the shared Chart
 * bitmap, or as DynamicPDF labels. It also picks a "nice" value per grid division and the number
 * of decimals for the labels. For cursors, CoordToIndexX turns a click position into a data index
 * and stores it in curNdx. PlotCursorMX then reads curNdx to place a row of cursors. iPlotCursorM
 * draws cursors on a bitmap and keeps a pixel snapshot in Vcursor, so the next call can erase the
 * previous cursors before drawing new ones.
 */
using System;
using System.Drawing;
using ceTe.DynamicPDF.PageElements;
using Rectangle = System.Drawing.Rectangle;

namespace JaldeTro
{
	public partial class UGraph
	{
		/// <summary>
		/// Mode 1 draws straight onto g. Any other mode draws into the Chart bitmap, which is
		/// created on first use and then reused, so it keeps the size from that first call. lblL0R1
		/// 0 anchors the axis at the inner left edge with lines running right; 1 anchors it at the
		/// inner right edge with lines running left. Returns 3 when iScaleCheck rejects the scale
		/// and 0 otherwise.
		/// </summary>
		private long iPlotGridY(int mode, Graphics g, RectangleF rect, GraphScale gs, int KeyOn, float GridYref, int lblL0R1, GraphProperties GProperties, bool RoundingAuto, int RoundingDigit)
		{
			StringFormat stringFormat = new StringFormat();
			// The inner plot area is rect shrunk by Margin on each side. For example, rect
			// 0,0,400,300 with margins left 50, top 10, right 20, bottom 30 gives x 50, y 10,
			// width 330, height 260.
			RectangleF rectInner = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
			Graphics graphics;
			long left;
			long width;
			long pgridtl;
			float bottom;
			if (lblL0R1 == 0)
			{
				if (mode == 1)
				{
					graphics = g;
					left = (long)rectInner.Left;
					width = (long)rectInner.Width;
					bottom = rectInner.Bottom;
					// GridOnOff 1 makes grid lines span the full plot width; any other value draws
					// only short ticks GridTickL long.
					if (GProperties.GridOnOff == 1L)
					{
						pgridtl = (long)rectInner.Width;
					}
					else
					{
						pgridtl = GProperties.GridTickL;
					}
				}
				else
				{
					// With BMType 1 the bitmap covers only the plot area, so drawing starts at x 0
					// and the bitmap height is the bottom. Otherwise the bitmap covers the whole
					// rect and inner-area coordinates are used.
					if (BMType == 1)
					{
						if (Chart == null)
						{
							Chart = new Bitmap((int)rectInner.Width, (int)rectInner.Height, g);
						}
						graphics = Graphics.FromImage(Chart);
						left = 0L;
						width = Chart.Width;
						bottom = Chart.Height;
						if (GProperties.GridOnOff == 1L)
						{
							pgridtl = Chart.Width;
						}
						else
						{
							pgridtl = GProperties.GridTickL;
						}
					}
					else
					{
						if (Chart == null)
						{
							Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
						}
						graphics = Graphics.FromImage(Chart);
						left = (long)rectInner.Left;
						width = (long)rectInner.Width;
						bottom = rectInner.Bottom;
						if (GProperties.GridOnOff == 1L)
						{
							pgridtl = (long)rectInner.Width;
						}
						else
						{
							pgridtl = GProperties.GridTickL;
						}
					}
				}
			}
			else
			{
				if (mode == 1)
				{
					graphics = g;
					left = (long)rectInner.Right;
					width = (long)rectInner.Width;
					bottom = rectInner.Bottom;
					if (GProperties.GridOnOff == 1L)
					{
						pgridtl = (long)rectInner.Width;
					}
					else
					{
						pgridtl = GProperties.GridTickL;
					}
				}
				else
				{
					if (BMType == 1)
					{
						if (Chart == null)
						{
							Chart = new Bitmap((int)rectInner.Width, (int)rectInner.Height, g);
						}
						graphics = Graphics.FromImage(Chart);
						// On the right side of a plot-area-only bitmap, the bitmap's full width is
						// the right edge that the lines start from.
						left = Chart.Width;
						width = Chart.Width;
						bottom = Chart.Height;
						if (GProperties.GridOnOff == 1L)
						{
							pgridtl = Chart.Width;
						}
						else
						{
							pgridtl = GProperties.GridTickL;
						}
					}
					else
					{
						if (Chart == null)
						{
							Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
						}
						graphics = Graphics.FromImage(Chart);
						left = (long)rectInner.Right;
						width = (long)rectInner.Width;
						bottom = rectInner.Bottom;
						if (GProperties.GridOnOff == 1L)
						{
							pgridtl = (long)rectInner.Width;
						}
						else
						{
							pgridtl = GProperties.GridTickL;
						}
					}
				}
			}
			// With BMType 1 the bitmap is the plot area from 0,0, so the clip is the whole bitmap.
			RectangleF clipRect = (mode != 1 && BMType == 1) ? new RectangleF(0, 0, Chart.Width, Chart.Height) : rectInner;
			this.sc = gs;
			// The Graphics is disposed only when it was created here from the bitmap; the caller's
			// g is left open.
			if (!iScaleCheck())
			{
				if (graphics != g)
				{
					graphics.Dispose();
				}
				return 3L;
			}
			// The log branch below compares log10 values directly against sc.Ymin and Ymax, so it
			// relies on them being in log units after this call.
			iToLogScale();
			// Pixels per Y unit. With height 260 and a range of -10 to 10 this is 13, so the value
			// 5 lands 195 pixels above the bottom.
			float yScale = (float)rectInner.Height / (this.sc.Ymax - this.sc.Ymin);
			PointF location = new PointF(0f, 0f);
			Pen pen = new Pen(GProperties.TextColor, 1f);
			Font textFont = GProperties.TextFont;
			SolidBrush brush = new SolidBrush(GProperties.TextColor);
			if (lblL0R1 == 0)
			{
				if (LogYOn == 1)
				{
					Pen pen2 = new Pen(GProperties.Grid.Color, (float)GProperties.Grid.Width);
					// Walks each decade exponent from floor(Ymin) to floor(Ymax) and each multiple
					// 1 to 9 within it. For a range of log 0 to 2 the candidates are 1..9, 10..90
					// and 100..900. Only those within 1E-05 of the range are drawn, so 100 is kept
					// and 200 is skipped.
					for (double i = Math.Floor(this.sc.Ymin); i <= Math.Floor(this.sc.Ymax); i++)
					{
						for (int j = 1; j <= 9; j++)
						{
							float logValue = (float)Math.Log10((float)j * Math.Pow(10.0, i));
							if (logValue >= this.sc.Ymin - 1E-05f && logValue <= this.sc.Ymax + 1E-05f)
							{
								// labelY is measured from the inner area and is used for label
								// placement and the visibility test. y is measured from the
								// drawing surface's bottom, which is the bitmap height when BMType
								// is 1.
								float labelY = rectInner.Bottom - (logValue - this.sc.Ymin) * yScale;
								float y = bottom - (logValue - this.sc.Ymin) * yScale;
								graphics.SetClip(clipRect);
								// A decade start gets a line pgridtl long; the multiples 2 to 9
								// get only a minor tick GridTickL long.
								if (j == 1)
								{
									graphics.DrawLine(pen2, (float)left, y, (float)(left + pgridtl), y);
								}
								else
								{
									graphics.DrawLine(pen2, (float)left, y, (float)(left + GProperties.GridTickL), y);
								}
								graphics.ResetClip();
								// Only decade starts are labelled, and only when they lie within
								// one pixel of the inner area.
								if (KeyOn > 0 && j == 1 && labelY >= rectInner.Top - 1f && labelY <= rectInner.Bottom + 1f)
								{
									stringFormat.Alignment = StringAlignment.Far;
									location.X = rectInner.Left;
									// Font.Height is an int, so halving it truncates (15 gives 7).
									// The text is centred on the line and then lifted by
									// ylblUpshift.
									location.Y = labelY - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
									graphics.DrawString((j * Math.Pow(10.0, i)).ToString(), textFont, brush, location, stringFormat);
								}
							}
						}
					}
					// In log mode the key is drawn only for KeyOn 1. It sits VlblOffset left of
					// the inner edge, centred vertically.
					if (KeyOn == 1)
					{
						stringFormat.Alignment = StringAlignment.Center;
						location.X = rectInner.Left - (float)GProperties.VlblOffset;
						location.Y = (float)((rectInner.Top + rectInner.Bottom - (float)textFont.Height) / 2.0);
						graphics.DrawString(GProperties.YKey, textFont, brush, location, stringFormat);
					}
					pen2.Dispose();
				}
				if (LogYOn == 0)
				{
					graphics.SetClip(clipRect);
					Pen pen3 = new Pen(GProperties.Grid.Color, (float)GProperties.Grid.Width);
					// Grid lines start at GridYref and step up to Ymax, then step down to Ymin, so
					// the reference line is drawn twice. With a reference of 0, a step of 2.5 and
					// a range of -5 to 10, the lines fall at 0, 2.5, 5, 7.5, 10, then 0, -2.5, -5.
					for (double yUp = GridYref; yUp <= this.sc.Ymax; yUp += GProperties.GridYperDiv)
					{
						float y2 = bottom - ((float)yUp - this.sc.Ymin) * yScale;
						graphics.DrawLine(pen3, (float)left, y2, (float)(left + pgridtl), y2);
					}
					for (double yDown = GridYref; yDown >= this.sc.Ymin; yDown -= GProperties.GridYperDiv)
					{
						float y3 = bottom - ((float)yDown - this.sc.Ymin) * yScale;
						graphics.DrawLine(pen3, (float)left, y3, (float)(left + pgridtl), y3);
					}
					pen3.Dispose();
					// The zero line is drawn only when the range contains 0. bottom + Ymin*yScale
					// is the same as bottom - (0 - Ymin)*yScale. It always spans the full width,
					// whatever GridOnOff says.
					if (gs.Ymin <= 0f && gs.Ymax >= 0f)
					{
						pen3 = new Pen(GProperties.Zero.Color, (float)GProperties.Zero.Width);
						float y4 = bottom + gs.Ymin * yScale;
						graphics.DrawLine(pen3, (float)left, y4, (float)(left + width), y4);
						pen3.Dispose();
					}
					graphics.ResetClip();
					if (KeyOn > 0)
					{
						// A YLabelFormat of "f" or "F" becomes a fixed-point format with digits
						// decimals. Any other value is passed to ToString unchanged, and digits
						// then only affects the rounding.
						string format = "g";
						int digits = RoundingDigit;
						if (RoundingAuto)
						{
							digits = AutoLabelRounding(GProperties.GridYperDiv);
						}
						if (GProperties.YLabelFormat.ToLower() == "f")
						{
							format = "f" + digits.ToString();
						}
						else
						{
							format = GProperties.YLabelFormat;
						}
						stringFormat.Alignment = StringAlignment.Far;
						location.X = rectInner.Left;
						// The 1% tolerance keeps a label at Ymax or Ymin even when repeated
						// addition lands a hair past it. For example, adding 0.1 three times gives
						// 0.30000000000000004.
						double tolerance = GProperties.GridYperDiv * 0.01;
						for (double yUp = GridYref; yUp <= this.sc.Ymax + tolerance; yUp += GProperties.GridYperDiv)
						{
							double rounded = Math.Round(yUp, digits);
							float y2 = rectInner.Bottom - ((float)yUp - this.sc.Ymin) * yScale;
							if (y2 >= rectInner.Top - 1f && y2 <= rectInner.Bottom + 1f)
							{
								location.Y = y2 - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
								graphics.DrawString(rounded.ToString(format), textFont, brush, location, stringFormat);
							}
						}
						for (double yDown = GridYref; yDown >= this.sc.Ymin - tolerance; yDown -= GProperties.GridYperDiv)
						{
							double rounded = Math.Round(yDown, digits);
							float y3 = rectInner.Bottom - ((float)yDown - this.sc.Ymin) * yScale;
							if (y3 >= rectInner.Top - 1f && y3 <= rectInner.Bottom + 1f)
							{
								location.Y = y3 - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
								graphics.DrawString(rounded.ToString(format), textFont, brush, location, stringFormat);
							}
						}
						// KeyOn 2 also prints the exact Ymin and Ymax at the bottom and top edges,
						// on top of any grid label already drawn there.
						if (KeyOn == 2)
						{
							location.Y = rectInner.Bottom - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
							double rounded = Math.Round(this.sc.Ymin, digits);
							graphics.DrawString(rounded.ToString(format), textFont, brush, location, stringFormat);
							location.Y = rectInner.Top - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
							rounded = Math.Round(this.sc.Ymax, digits);
							graphics.DrawString(rounded.ToString(format), textFont, brush, location, stringFormat);
						}
						stringFormat.Alignment = StringAlignment.Center;
						location.X = rectInner.Left - (float)GProperties.VlblOffset;
						location.Y = (float)((rectInner.Top + rectInner.Bottom - (float)textFont.Height) / 2.0);
						graphics.DrawString(GProperties.YKey, textFont, brush, location, stringFormat);
					}
				}
			}
			else
			{
				// This mirrors the left-side log branch. Labels are near-aligned starting at the
				// inner right edge, and ticks run leftwards from left.
				if (LogYOn == 1)
				{
					Pen pen4 = new Pen(GProperties.Grid.Color, (float)GProperties.Grid.Width);
					for (double decade = Math.Floor(this.sc.Ymin); decade <= Math.Floor(this.sc.Ymax); decade++)
					{
						for (int k = 1; k <= 9; k++)
						{
							float logValue = (float)Math.Log10((float)k * Math.Pow(10.0, decade));
							if (logValue >= this.sc.Ymin - 1E-05f && logValue <= this.sc.Ymax + 1E-05f)
							{
								float labelY = rectInner.Bottom - (logValue - this.sc.Ymin) * yScale;
								float y = bottom - (logValue - this.sc.Ymin) * yScale;
								graphics.SetClip(clipRect);
								if (k == 1)
								{
									graphics.DrawLine(pen4, (float)left, y, (float)(left - pgridtl), y);
								}
								else
								{
									graphics.DrawLine(pen4, (float)left, y, (float)(left - GProperties.GridTickL), y);
								}
								graphics.ResetClip();
								if (KeyOn > 0 && k == 1 && labelY >= rectInner.Top - 1f && labelY <= rectInner.Bottom + 1f)
								{
									stringFormat.Alignment = StringAlignment.Near;
									location.X = rectInner.Right;
									location.Y = labelY - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
									graphics.DrawString((k * Math.Pow(10.0, decade)).ToString(), textFont, brush, location, stringFormat);
								}
							}
						}
					}
					if (KeyOn == 1)
					{
						stringFormat.Alignment = StringAlignment.Center;
						location.X = rectInner.Right + (float)GProperties.VlblOffset;
						location.Y = (float)((rectInner.Top + rectInner.Bottom - (float)textFont.Height) / 2.0);
						graphics.DrawString(GProperties.YKey, textFont, brush, location, stringFormat);
					}
					pen4.Dispose();
				}
				// This mirrors the left-side linear branch, with every horizontal extent
				// subtracted from left instead of added.
				if (LogYOn == 0)
				{
					graphics.SetClip(clipRect);
					Pen pen5 = new Pen(GProperties.Grid.Color, (float)GProperties.Grid.Width);
					for (double yUp = GridYref; yUp <= this.sc.Ymax; yUp += GProperties.GridYperDiv)
					{
						float y2 = bottom - ((float)yUp - this.sc.Ymin) * yScale;
						graphics.DrawLine(pen5, (float)left, y2, (float)(left - pgridtl), y2);
					}
					for (double yDown = GridYref; yDown >= this.sc.Ymin; yDown -= GProperties.GridYperDiv)
					{
						float y3 = bottom - ((float)yDown - this.sc.Ymin) * yScale;
						graphics.DrawLine(pen5, (float)left, y3, (float)(left - pgridtl), y3);
					}
					pen5.Dispose();
					if (gs.Ymin <= 0f && gs.Ymax >= 0f)
					{
						pen5 = new Pen(GProperties.Zero.Color, (float)GProperties.Zero.Width);
						float y4 = bottom + gs.Ymin * yScale;
						// The zero line runs leftwards across the full inner width from the right
						// edge.
						graphics.DrawLine(pen5, (float)left, y4, (float)(left - width), y4);
						pen5.Dispose();
					}
					graphics.ResetClip();
					if (KeyOn > 0)
					{
						string format2 = "g";
						int digits = RoundingDigit;
						if (RoundingAuto)
						{
							digits = AutoLabelRounding(GProperties.GridYperDiv);
						}
						if (GProperties.YLabelFormat.ToLower() == "f")
						{
							format2 = "f" + digits.ToString();
						}
						else
						{
							format2 = GProperties.YLabelFormat;
						}
						// Near alignment makes the label text start at the right axis and extend
						// outward.
						stringFormat.Alignment = StringAlignment.Near;
						location.X = rectInner.Right;
						double tolerance = GProperties.GridYperDiv * 0.01;
						for (double yUp = GridYref; yUp <= this.sc.Ymax + tolerance; yUp += GProperties.GridYperDiv)
						{
							double rounded = Math.Round(yUp, digits);
							float y2 = rectInner.Bottom - ((float)yUp - this.sc.Ymin) * yScale;
							if (y2 >= rectInner.Top - 1f && y2 <= rectInner.Bottom + 1f)
							{
								location.Y = y2 - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
								graphics.DrawString(rounded.ToString(format2), textFont, brush, location, stringFormat);
							}
						}
						for (double yDown = GridYref; yDown >= this.sc.Ymin - tolerance; yDown -= GProperties.GridYperDiv)
						{
							double rounded = Math.Round(yDown, digits);
							float y3 = rectInner.Bottom - ((float)yDown - this.sc.Ymin) * yScale;
							if (y3 >= rectInner.Top - 1f && y3 <= rectInner.Bottom + 1f)
							{
								location.Y = y3 - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
								graphics.DrawString(rounded.ToString(format2), textFont, brush, location, stringFormat);
							}
						}
						if (KeyOn == 2)
						{
							location.Y = rectInner.Bottom - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
							double rounded = Math.Round(this.sc.Ymin, digits);
							graphics.DrawString(rounded.ToString(format2), textFont, brush, location, stringFormat);
							location.Y = rectInner.Top - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
							rounded = Math.Round(this.sc.Ymax, digits);
							graphics.DrawString(rounded.ToString(format2), textFont, brush, location, stringFormat);
						}
						stringFormat.Alignment = StringAlignment.Center;
						location.X = rectInner.Right + (float)GProperties.VlblOffset;
						location.Y = (float)((rectInner.Top + rectInner.Bottom - (float)textFont.Height) / 2.0);
						graphics.DrawString(GProperties.YKey, textFont, brush, location, stringFormat);
					}
				}
			}
			// In direct-draw mode the frame of the plot area is drawn last, over the grid lines.
			if (mode == 1)
			{
				PlotRectangleF(g, rectInner);
			}
			if (graphics != g)
			{
				graphics.Dispose();
			}
			stringFormat.Dispose();
			brush.Dispose();
			pen.Dispose();
			return 0L;
		}

		/// <summary>
		/// Adds three DynamicPDF labels to areagroup: strU at the inner top edge, strL at the inner
		/// bottom edge, and the Y key midway between them. Font and colour come from pdfProperties,
		/// while positions come from Margin and GProperties.
		/// </summary>
		private long iPlotYLabel(AreaGroup areagroup, RectangleF rect, string strL, string strU, int lblL0R1, GraphProperties GProperties)
		{
			string text = "label";
			text = strU;
			Label label = new Label(text, 0f, 0f, 10f, 10f, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
			// Width and height are measured from the font metrics so the label box fits the text
			// exactly; alignment and the X offset rely on this.
			label.Width = label.Font.GetTextWidth(text, pdfProperties.TextFontSize);
			label.Height = label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize);
			if (lblL0R1 == 0)
			{
				// For a left axis the box is right-aligned and placed so its right edge sits 1
				// unit left of the inner area.
				label.Align = ceTe.DynamicPDF.TextAlign.Right;
				label.X = rect.Left + Margin.Left - label.Width - 1f;
			}
			else
			{
				label.Align = ceTe.DynamicPDF.TextAlign.Left;
				label.X = rect.Right - Margin.Right + 1f;
			}
			// Centres the label on the inner top edge, then lifts it by ylblUpshift.
			label.Y = (float)((double)(rect.Top + Margin.Top) - (double)label.Height / 2.0 - (double)GProperties.ylblUpshift);
			areagroup.Add(label);
			text = strL;
			label = new Label(text, 0f, 0f, 10f, 10f, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
			label.Width = label.Font.GetTextWidth(text, pdfProperties.TextFontSize);
			label.Height = label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize);
			if (lblL0R1 == 0)
			{
				label.Align = ceTe.DynamicPDF.TextAlign.Right;
				label.X = rect.Left + Margin.Left - label.Width - 1f;
			}
			else
			{
				label.Align = ceTe.DynamicPDF.TextAlign.Left;
				label.X = rect.Right - Margin.Right + 1f;
			}
			label.Y = (float)((double)(rect.Bottom - Margin.Bottom) - (double)label.Height / 2.0 - (double)GProperties.ylblUpshift);
			areagroup.Add(label);
			text = GProperties.YKey;
			label = new Label(text, 0f, 0f, 10f, 10f, pdfProperties.TextFont, pdfProperties.TextFontSize, pdfProperties.TextColor);
			label.Width = label.Font.GetTextWidth(text, pdfProperties.TextFontSize);
			// The key box is four text lines tall and centred both ways. Its Y is the midpoint of
			// the inner top and bottom minus half that height.
			label.Height = (label.Font.GetAscender(pdfProperties.TextFontSize) + label.Font.GetDescender(pdfProperties.TextFontSize)) * 4f;
			label.Align = ceTe.DynamicPDF.TextAlign.Center;
			label.VAlign = ceTe.DynamicPDF.VAlign.Center;
			if (lblL0R1 == 0)
			{
				label.X = (float)(rect.Left + Margin.Left - GProperties.VlblOffset);
			}
			else
			{
				label.X = (float)(rect.Right - Margin.Right + GProperties.VlblOffset);
			}
			label.Y = (float)((double)(rect.Top + Margin.Top + rect.Bottom - Margin.Bottom) - (double)label.Height) / 2f;
			areagroup.Add(label);
			return 0L;
		}

		/// <summary>
		/// This is the GDI+ counterpart of the PDF overload. It uses the same surface choice as
		/// iPlotGridY: g for mode 1, otherwise the lazily created Chart bitmap.
		/// </summary>
		private long iPlotYLabel(int mode, Graphics g, RectangleF rect, string strL, string strU, int lblL0R1, GraphProperties GProperties)
		{
			PointF location = new PointF(0f, 0f);
			Pen pen = new Pen(GProperties.TextColor, 1f);
			Font textFont = GProperties.TextFont;
			SolidBrush brush = new SolidBrush(GProperties.TextColor);
			RectangleF rectInner = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
			Graphics graphics;
			if (mode == 1)
			{
				graphics = g;
			}
			else
			{
				if (BMType == 1)
				{
					if (Chart == null)
					{
						Chart = new Bitmap((int)rectInner.Width, (int)rectInner.Height, g);
					}
				}
				else if (Chart == null)
				{
					Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
				}
				graphics = Graphics.FromImage(Chart);
			}
			StringFormat stringFormat = new StringFormat();
			if (lblL0R1 == 0)
			{
				stringFormat.Alignment = StringAlignment.Far;
				location.X = rect.Left + Margin.Left;
			}
			else
			{
				stringFormat.Alignment = StringAlignment.Near;
				location.X = rect.Right - Margin.Right;
			}
			// Vertically centres strU on the inner top edge and strL on the inner bottom edge,
			// then lifts each by ylblUpshift.
			location.Y = rect.Top + Margin.Top - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
			graphics.DrawString(strU, textFont, brush, location, stringFormat);
			location.Y = rect.Bottom - Margin.Bottom - (float)(textFont.Height / 2) - (float)GProperties.ylblUpshift;
			graphics.DrawString(strL, textFont, brush, location, stringFormat);
			stringFormat.Alignment = StringAlignment.Center;
			if (lblL0R1 == 0)
			{
				location.X = rect.Left + Margin.Left - (float)GProperties.VlblOffset;
			}
			else
			{
				location.X = rect.Right - Margin.Right + (float)GProperties.VlblOffset;
			}
			// Here the key's location is the plain midpoint, not the midpoint minus half the font
			// height as in iPlotGridY, so the text starts at the centre line rather than
			// straddling it.
			location.Y = (rect.Top + Margin.Top + rect.Bottom - Margin.Bottom) / 2f;
			graphics.DrawString(GProperties.YKey, textFont, brush, location, stringFormat);
			if (graphics != g)
			{
				graphics.Dispose();
			}
			stringFormat.Dispose();
			brush.Dispose();
			pen.Dispose();
			return 0L;
		}

		/// <summary>
		/// Returns the decimals needed to show label steps exactly. Steps of 10 or more (positive
		/// exponent) get 0. Otherwise the digit count comes from the mantissa: 0.5 gives 1, 0.25
		/// gives 2, 0.125 gives 3, 1 gives 0 and 2.5 gives 1.
		/// </summary>
		public int AutoLabelRounding(double GperDiv)
		{
			int digits = 0;
			int exponent = (int)Math.Floor(Math.Log10(GperDiv));
			double mantissa = GperDiv / Math.Pow(10.0, exponent);
			if (exponent <= 0)
			{
				if (mantissa <= 1.0)
				{
					digits = Math.Abs(exponent);
				}
				if (mantissa > 1.0 && mantissa <= 1.25)
				{
					digits = Math.Abs(exponent) + 2;
				}
				if (mantissa > 1.25 && mantissa <= 2.5)
				{
					digits = Math.Abs(exponent) + 1;
				}
				if (mantissa > 2.5)
				{
					digits = Math.Abs(exponent);
				}
			}
			return digits;
		}

		/// <summary>
		/// Both public overloads share one implementation. This one writes back into the
		/// GProperties passed by ref; the other writes back into the instance's Properties.
		/// </summary>
		public float AutoScaleGridY_Ydiv(float INmax, float INmin, out float OUTmax, out float OUTmin, ref GraphProperties GProperties)
		{
			return iAutoScaleGridY_Ydiv(INmax, INmin, out OUTmax, out OUTmin, ref GProperties);
		}

		public float AutoScaleGridY_Ydiv(float INmax, float INmin, out float OUTmax, out float OUTmin)
		{
			return iAutoScaleGridY_Ydiv(INmax, INmin, out OUTmax, out OUTmin, ref Properties);
		}

		/// <summary>
		/// Finds a step so that GridPDiv divisions above zero cover max and GridYDiv - GridPDiv
		/// divisions below zero cover min. The step is rounded up to a nice value and sets
		/// GridYperDiv. Example: max 37, min -12, YDiv 10, PDiv 8 gives 4.625 and 6; 6 rounds up to
		/// 10, so OUTmax is 80 and OUTmin is -20.
		/// </summary>
		private float iAutoScaleGridY_Ydiv(float INmax, float INmin, out float OUTmax, out float OUTmin, ref GraphProperties GProperties)
		{
			float max;
			float min;
			// Swapping makes the argument order irrelevant.
			if (INmax < INmin)
			{
				max = INmin;
				min = INmax;
			}
			else
			{
				max = INmax;
				min = INmin;
			}
			double negPerDiv;
			double posPerDiv;
			// A non-positive GridPDiv is stored back as 0, meaning no divisions above zero.
			if (GProperties.GridPDiv <= 0L)
			{
				posPerDiv = 0.0;
				GProperties.GridPDiv = 0L;
			}
			else if (max > 0f)
			{
				posPerDiv = max / GProperties.GridPDiv;
			}
			else
			{
				posPerDiv = 0.0;
			}
			// When every division is positive, GridPDiv is clamped to GridYDiv and the negative
			// side contributes nothing. posPerDiv was computed before this clamp, but OUTmax uses
			// the clamped count.
			if (GProperties.GridYDiv <= GProperties.GridPDiv)
			{
				negPerDiv = 0.0;
				GProperties.GridPDiv = GProperties.GridYDiv;
			}
			else if (min < 0f)
			{
				negPerDiv = min / (GProperties.GridYDiv - GProperties.GridPDiv);
			}
			else
			{
				negPerDiv = 0.0;
			}
			double perDiv;
			if (Math.Abs(posPerDiv) >= Math.Abs(negPerDiv))
			{
				perDiv = Math.Abs(posPerDiv);
			}
			else
			{
				perDiv = Math.Abs(negPerDiv);
			}
			// Raises perDiv to at least ScaleLimit. This applies, for example, when max and min
			// are both 0 and both per-division values are 0.
			if (perDiv < ScaleLimit)
			{
				perDiv = ScaleLimit;
			}
			// The mantissa lies in [1,10) and is rounded up to the next of 1, 2, 2.5, 3, 4, 5 or
			// 10 times the power. For example, 0.037 becomes 0.04, and 6 becomes 10.
			int exponent = (int)Math.Floor(Math.Log10(perDiv));
			double mantissa = perDiv / Math.Pow(10.0, exponent);
			if (mantissa <= 1.0)
			{
				perDiv = 1.0 * Math.Pow(10.0, exponent);
			}
			if (mantissa > 1.0 && mantissa <= 2.0)
			{
				perDiv = 2.0 * Math.Pow(10.0, exponent);
			}
			if (mantissa > 2.0 && mantissa <= 2.5)
			{
				perDiv = 2.5 * Math.Pow(10.0, exponent);
			}
			if (mantissa > 2.5 && mantissa <= 3.0)
			{
				perDiv = 3.0 * Math.Pow(10.0, exponent);
			}
			if (mantissa > 3.0 && mantissa <= 4.0)
			{
				perDiv = 4.0 * Math.Pow(10.0, exponent);
			}
			if (mantissa > 4.0 && mantissa <= 5.0)
			{
				perDiv = 5.0 * Math.Pow(10.0, exponent);
			}
			if (mantissa > 5.0 && mantissa <= 10.0)
			{
				perDiv = 10.0 * Math.Pow(10.0, exponent);
			}
			OUTmax = (float)(perDiv * GProperties.GridPDiv);
			// The lower bound is the negative step times the number of negative divisions, so zero
			// always falls exactly on a grid line.
			OUTmin = (float)(0.0 - perDiv * (GProperties.GridYDiv - GProperties.GridPDiv));
			GProperties.GridYperDiv = (float)perDiv;
			return GProperties.GridYperDiv;
		}

		/// <summary>
		/// Clamps the trace range Bndx..Endx to valid indices 0..dataPoints-1, swapping it if
		/// reversed. It then builds X positions for that slice and lets iCoordToIndexX find the
		/// point hit by xc, yc.
		/// </summary>
		public long CoordToIndexX(RectangleF rect, float XSpacing, int dataPoints, GraphScale gs, int xc, int yc, int seriesN = -1)
		{
			int offset = 1;
			int lastIndex = dataPoints - 1;
			int firstIndex = 0;
			int begin = trace.Bndx;
			int end = trace.Endx;
			if (begin > end)
			{
				int swap = begin;
				begin = end;
				end = swap;
			}
			if (begin < firstIndex)
			{
				begin = firstIndex;
			}
			if (end > lastIndex)
			{
				end = lastIndex;
			}
			int count = end - begin + 1;
			// An empty slice returns -999, for example when dataPoints is 0: end clamps to -1
			// while begin stays 0.
			if (end < begin)
			{
				return -999L;
			}
			PointF[] arrX = new PointF[count];
			ArrXToFloat(XSpacing, begin, arrXDim1, arrXDim2, arrX);
			int index = iCoordToIndexX(rect, arrX, gs, xc, yc, offset, seriesN);
			// iCoordToIndexX works on the slice, so a hit is shifted by begin into an absolute
			// index. That index is stored in curNdx for PlotCursorMX; a negative result leaves
			// curNdx unchanged.
			if (index >= 0)
			{
				index += begin;
				curNdx = index;
			}
			return index;
		}

		/// <summary>
		/// Returns 0 without drawing when cursors are off or none are requested. Otherwise the
		/// first cursor sits at data index curNdx, falling back to 0 when curNdx is out of range.
		/// </summary>
		public long PlotCursorMX(object drawsurface, RectangleF rect, float XSpacing, int dataPoints, GraphScale gs, int cursorCount, float cursorSpacing, bool isOctave, int seriesN = -1)
		{
			if (cursorOnOff != 1)
			{
				return 0L;
			}
			if (cursorCount == 0)
			{
				return 0L;
			}
			float[] cursorX = new float[cursorCount];
			int max = dataPoints - 1;
			int min = 0;
			int index = curNdx;
			if (curNdx < min || curNdx > max)
			{
				index = min;
			}
			// For log spacing, index n maps to Xbegin*XSpacing^n; otherwise it maps to Xbegin +
			// XSpacing*n. With Xbegin 20, XSpacing 1.5 and index 2 that is 45 versus 23.
			if (XspacingLogLin == 1)
			{
				cursorX[0] = (float)Math.Pow(XSpacing, index) * Xbegin;
			}
			else
			{
				cursorX[0] = XSpacing * (float)index + Xbegin;
			}
			for (int i = 1; i < cursorCount; i++)
			{
				// With octave spacing each cursor multiplies the previous one by 2^cursorSpacing,
				// so 100 with spacing 1 gives 200, then 400. Otherwise cursorSpacing is added each
				// time.
				if (isOctave)
				{
					cursorX[i] = cursorX[i - 1] * (float)Math.Pow(2.0, cursorSpacing);
				}
				else
				{
					cursorX[i] = cursorX[i - 1] + cursorSpacing;
				}
			}
			long result = 0L;
			// Dispatches on the runtime type name. A Graphics surface is first passed through
			// UnBuffered; any other surface type draws nothing and returns 0.
			if (drawsurface.GetType().Name == "Bitmap")
			{
				Bitmap oChart = (Bitmap)drawsurface;
				return iPlotCursorM(oChart, rect, cursorX, gs, seriesN);
			}
			if (drawsurface.GetType().Name == "Graphics")
			{
				Graphics graphics = (Graphics)drawsurface;
				UnBuffered(graphics, rect);
				return iPlotCursorM(graphics, rect, cursorX, gs, seriesN);
			}
			return result;
		}

		/// <summary>
		/// Draws one vertical cursor line at pixel x xx across the full inner height, using the
		/// cursor's colour, width and dash style, clipped to the inner area.
		/// </summary>
		private long iDrawCursorV(Graphics g, RectangleF rect, float xx)
		{
			RectangleF rect2 = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
			float bottom = rect2.Bottom;
			float top = rect2.Top;
			Pen pen = new Pen(cursor.Color, cursor.Width);
			pen.DashStyle = cursor.LineStyle;
			g.SetClip(rect2);
			g.DrawLine(pen, xx, bottom, xx, top);
			pen.Dispose();
			g.ResetClip();
			return 0L;
		}

		/// <summary>
		/// Returns 0 without drawing when the inner area does not fit inside OChart, and 3 when the
		/// scale is rejected. Otherwise it maps each X1/Y1 pair to pixels and draws one cursor per
		/// pair, returning the last iDrawCursor result.
		/// </summary>
		private long iPlotCursorM(Bitmap OChart, RectangleF rect, float[] X1, float[] Y1, GraphScale gs, int seriesN)
		{
			RectangleF rect2 = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
			if (rect2.Width > OChart.Width || rect2.Height > OChart.Height)
			{
				return 0L;
			}
			int count = X1.Length;
			float[] xs = new float[count];
			float[] ys = new float[count];
			this.sc = gs;
			if (!iScaleCheck())
			{
				return 3L;
			}
			iToLogScale();
			// A seriesN outside 0..SeriesCnt-1 uses the raw values; a valid one applies that
			// series' scale constants and offsets.
			if (seriesN >= trace.SeriesCnt || seriesN < 0)
			{
				xs = (float[])X1.Clone();
				ys = (float[])Y1.Clone();
			}
			else
			{
				for (int i = 0; i < count; i++)
				{
					xs[i] = X1[i] * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
					ys[i] = Y1[i] * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
				}
			}
			if (LogXOn == 1)
			{
				for (int j = 0; j < count; j++)
				{
					// Values at or below 1E-13 are raised to 1E-13 before log10, so zero or
					// negative values map to -13 instead of an invalid result.
					if (xs[j] <= 1E-13f)
					{
						xs[j] = 1E-13f;
					}
					xs[j] = (float)Math.Log10(xs[j]);
				}
			}
			if (LogYOn == 1)
			{
				for (int k = 0; k < count; k++)
				{
					if (ys[k] <= 1E-13f)
					{
						ys[k] = 1E-13f;
					}
					ys[k] = (float)Math.Log10(ys[k]);
				}
			}
			// Converts data units to pixels, with Y inverted so larger values sit higher.
			float xScale = rect2.Width / (sc.Xmax - sc.Xmin);
			float yScale = rect2.Height / (sc.Ymax - sc.Ymin);
			for (int l = 0; l < count; l++)
			{
				xs[l] = rect2.Left + (xs[l] - sc.Xmin) * xScale;
				ys[l] = rect2.Bottom - (ys[l] - sc.Ymin) * yScale;
			}
			Graphics graphics = Graphics.FromImage(OChart);
			// Vcursor holds the plot-area pixels saved before the previous cursors were drawn.
			// Drawing it back erases those cursors, but only when its height still matches the
			// current area; a stale snapshot is dropped either way.
			if (Vcursor != null)
			{
				if (Vrect.Height == (int)rect2.Height)
				{
					graphics.DrawImage(Vcursor, Vrect);
				}
				Vcursor.Dispose();
				Vcursor = null;
			}
			System.Drawing.Imaging.PixelFormat pixelFormat = OChart.PixelFormat;
			Vrect = new Rectangle((int)rect2.Left, (int)rect2.Top, (int)rect2.Width, (int)rect2.Height);
			// The fresh snapshot is taken after restoring and before drawing, so it holds the
			// cursor-free image the next call will restore. With cursors off this call only
			// erases.
			Vcursor = OChart.Clone(Vrect, pixelFormat);
			if (cursorOnOff != 1)
			{
				graphics.Dispose();
				return 0L;
			}
			long result = 0L;
			for (int m = 0; m < count; m++)
			{
				result = iDrawCursor(0, graphics, rect, xs[m], ys[m]);
			}
			graphics.Dispose();
			return result;
		}
	}
}
