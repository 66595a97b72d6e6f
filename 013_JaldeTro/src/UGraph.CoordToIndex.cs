/*
 * Finds the data point of one series that lies nearest a device coordinate, and also draws a text
 * overlay box and copies chart bitmaps to the screen. The public CoordToIndex overloads unpack
 * data groups and clamp the trace's index window to the array bounds. ArrXToFloat and ArrYToFloat
 * then copy that window into one PointF array, X in one pass and Y in the other. iCoordToIndex
 * maps those points into pixels inside the margin-reduced plot area and scans for the closest one.
 * The winner is shifted back to an absolute array index and stored in curNdx. PlotOverLay paints
 * either straight onto the given Graphics or into the MChart/Chart bitmaps that UnBuffered later
 * composites, with Margin and BMType deciding the geometry for both.
 */
using System;
using System.Drawing;

namespace JaldeTro
{
    /// <summary>
    /// Summary description for UGraph.
    /// </summary>
	public partial class UGraph
	{
		/*************************************************************/
		//  Public Functions for ulab code ///
		/*************************************************************/
		/// <summary>
		/// // Actual plot over lay function...
		/// mode  1=direct to graph; <=0 is bitmap 
		/// </summary>
		/// <param name="mode"></param>
		/// <param name="g"></param>
		/// <param name="rect"></param>
		/// <param name="Transparent"></param>
		/// <returns></returns>
		public long PlotOverLay(int mode, Graphics g, RectangleF rect, int Transparent)
		{
			// Mode 1 paints the box straight onto g. Any other mode paints into a cached bitmap:
			// -1 selects MChart and every other value selects Chart. Every path returns 0.
			Graphics AG;
			RectangleF OverLayRect;
			// True is the plot area inside Margin. For example, rect (0,0,400,300) with margins
			// left 40, right 10, top 20 and bottom 30 gives (40,20,350,250). Bitmaps on the BMType
			// 1 path are sized to this area.
			RectangleF True = new System.Drawing.RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

			System.Drawing.SolidBrush solidBr = new System.Drawing.SolidBrush(overlay.BackColor);
			System.Drawing.SolidBrush txtBr = new System.Drawing.SolidBrush(overlay.TextColor);
			System.Drawing.Font f = overlay.TextFont;
			StringFormat sf = new StringFormat();
			// The raw offsets are kept as the start point only on the BMType 1 bitmap path, where
			// drawing coordinates are measured from the bitmap's own top-left corner.
			PointF vStart = new System.Drawing.PointF((float)overlay.HOffset, (float)overlay.VOffset);

			/// Mode 1 redirect to the graphics provided //
			if (mode == 1)
			{
				// An out-of-range Zone is written back to overlay as 0, so the correction persists
				// into later calls.
				if ((overlay.Zone < 0) || (overlay.Zone > 3))
				{
					overlay.Zone = 0;
				}
				// Zone 0 anchors at the top-left of the plot area. Zone 1 anchors at rect's
				// top-left corner. Zone 2 anchors at the top of the right margin strip, and zone 3
				// at the left end of the bottom margin strip. HOffset and VOffset then shift the
				// box from that anchor. With the sizes above, zone 2 anchors at (390,0).
				if (overlay.Zone == 0)
				{
					vStart = new PointF(True.Left + overlay.HOffset, True.Top + overlay.VOffset);
				}
				if (overlay.Zone == 1)
				{
					vStart = new PointF(rect.Left + overlay.HOffset, rect.Top + overlay.VOffset);
				}
				if (overlay.Zone == 2)
				{
					vStart = new PointF(rect.Right - Margin.Right + overlay.HOffset, rect.Top + overlay.VOffset);
				}
				if (overlay.Zone == 3)
				{
					vStart = new PointF(rect.Left + overlay.HOffset, rect.Bottom - Margin.Bottom + overlay.VOffset);
				}
				// The box always has overlay's fixed Width and Height, and DrawString wraps the
				// text inside it using a default StringFormat.
				OverLayRect = new RectangleF(vStart.X, vStart.Y, overlay.Width, overlay.Height);
				// In direct mode nothing is buffered and UnBuffered is not called.
				AG = g;
				AG.FillRectangle(solidBr, OverLayRect);
				AG.DrawString(overlay.Text, f, txtBr, OverLayRect, sf);
			}
			else
			{
				// In BMType 1 the bitmaps cover only the plot area, so no zone anchor is applied
				// and the offsets count from the bitmap origin.
				if (BMType == 1)
				{
					OverLayRect = new RectangleF(vStart.X, vStart.Y, overlay.Width, overlay.Height);
					if (mode == -1)
					{
						// The bitmap is created lazily and then reused. Its size comes from the
						// call that created it, so a later, larger rect does not resize it, and
						// each new overlay is drawn on top of whatever the bitmap already holds.
						if (MChart == null)
						{
							MChart = new System.Drawing.Bitmap((int)(True.Width), (int)(True.Height), g);
						}
						AG = Graphics.FromImage(MChart);
						AG.FillRectangle(solidBr, OverLayRect);
						AG.DrawString(overlay.Text, f, txtBr, OverLayRect, sf);
						// The Graphics from FromImage is released at once; the drawing stays in
						// the bitmap.
						AG.Dispose();
					}
					else
					{
						if (Chart == null)
						{
							Chart = new System.Drawing.Bitmap((int)(True.Width), (int)(True.Height), g);
							// Pixels of Properties.GraphColor in this layer are made transparent,
							// so Chart can be drawn over MChart without hiding it.
							Chart.MakeTransparent(Properties.GraphColor);
						}
						AG = Graphics.FromImage(Chart);
						AG.FillRectangle(solidBr, OverLayRect);
						AG.DrawString(overlay.Text, f, txtBr, OverLayRect, sf);
						AG.Dispose();
					}
				}
				else
				{
					// When BMType is not 1, the bitmaps span the whole rect and the same zone
					// anchoring as direct mode is used.
					if ((overlay.Zone < 0) || (overlay.Zone > 3))
					{
						overlay.Zone = 0;
					}
					if (overlay.Zone == 0)
					{
						vStart = new PointF(True.Left + overlay.HOffset, True.Top + overlay.VOffset);
					}
					if (overlay.Zone == 1)
					{
						vStart = new PointF(rect.Left + overlay.HOffset, rect.Top + overlay.VOffset);
					}
					if (overlay.Zone == 2)
					{
						vStart = new PointF(rect.Right - Margin.Right + overlay.HOffset, rect.Top + overlay.VOffset);
					}
					if (overlay.Zone == 3)
					{
						vStart = new PointF(rect.Left + overlay.HOffset, rect.Bottom - Margin.Bottom + overlay.VOffset);
					}
					OverLayRect = new RectangleF(vStart.X, vStart.Y, overlay.Width, overlay.Height);
					if (mode == -1)
					{
						if (MChart == null)
						{
							// This bitmap is sized to the full rect rather than to the plot area.
							MChart = new System.Drawing.Bitmap((int)(rect.Width), (int)(rect.Height), g);
						}
						AG = Graphics.FromImage(MChart);
						AG.FillRectangle(solidBr, OverLayRect);
						AG.DrawString(overlay.Text, f, txtBr, OverLayRect, sf);
						AG.Dispose();
					}
					else
					{
						if (Chart == null)
						{
							Chart = new System.Drawing.Bitmap((int)(rect.Width), (int)(rect.Height), g);
							Chart.MakeTransparent(Properties.GraphColor);
						}
						AG = Graphics.FromImage(Chart);
						AG.FillRectangle(solidBr, OverLayRect);
						AG.DrawString(overlay.Text, f, txtBr, OverLayRect, sf);
						AG.Dispose();
					}
				}

				// With buffering off, the bitmaps are copied to g immediately. Otherwise they wait
				// until UnBuffered is called.
				if (bufferOnOff == 0)
				{
					UnBuffered(g, rect);
				}
			}
			txtBr.Dispose();
			return 0;
		}

		// *************************************************************/
		// ***************** iPlotRectangleF ********************************/
		// *************************************************************/

		private long iPlotRectangleF(Graphics g, RectangleF rect)
		{

			// Outlines rect with the grid pen's colour and width, and returns 0.
			Pen p = new Pen(Properties.Grid.Color, (float)Properties.Grid.Width);

			g.DrawRectangle(p, rect.Left, rect.Top, rect.Width, rect.Height);
			return 0;
		}

		/// <summary>
		/// // Copy bitmaps to Graphic form
		/// </summary>
		/// <param name="g"></param>
		/// <param name="rect"></param>
		public void UnBuffered(Graphics g, RectangleF rect)
		{
			/// draw any saved plots first
			/// graphic rectangle
			RectangleF Source;
			// The destination area matches how the bitmaps were sized: the plot area for BMType 1,
			// and the whole rect otherwise.
			if (BMType == 1)
			{
				Source = new System.Drawing.RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
			}
			else
			{
				Source = rect;
			}
			Graphics AG;
			if (MChart != null)
			{
				// Chart is drawn into MChart itself, at the origin and scaled to Source's size.
				// After this call MChart holds the merged picture, and Chart's content stays in it
				// even if Chart is later changed. MChart is then drawn to g, scaled into Source.
				AG = Graphics.FromImage(MChart);
				if (Chart != null)
				{
					AG.DrawImage(Chart, 0, 0, Source.Width, Source.Height);
				}
				g.DrawImage(MChart, Source);
			}
			else
			{
				// Without MChart, only Chart is drawn.
				if (Chart != null)
				{
					AG = Graphics.FromImage(Chart);
					g.DrawImage(Chart, Source);
				}
			}
		}

		/// <summary>
		/// / Convert single data item to a float value
		/// </summary>
		/// <param name="InData"></param>
		/// <param name="index0"></param>
		/// <param name="block"></param>
		/// <param name="dim2"></param>
		/// <returns></returns>
		private float Vcasting(System.Array InData, int index0, int block, int dim2)
		{
			// Reads one element and converts it to float, choosing the cast by the runtime type
			// name, which includes the rank (for example "System.Double[,]"). Rank 1 uses index0
			// alone, rank 2 adds block, and rank 3 adds dim2. An unlisted element type, or a rank
			// above 3, returns 0. Float keeps about 7 significant digits, so large Int64, UInt64
			// or UInt32 values are rounded.
			float Vcast=0;
			string bb = InData.GetType().FullName;
			if (InData.Rank == 1)
			{
				if (bb == "System.Single[]")
				{
					Vcast = (float)InData.GetValue(index0);
				}
				else
					if (bb == "System.Int32[]")
				{
					Vcast = (int)InData.GetValue(index0);
				}
				else
					if (bb == "System.Byte[]")
				{
					Vcast = (byte)InData.GetValue(index0);
				}
				else
					if (bb == "System.DateTime[]")
				{
					// A DateTime becomes an OLE Automation date: whole days plus the time of day
					// as a fraction. Near 45000 days, float values are spaced 1/256 day apart,
					// about 5.6 minutes.
					System.DateTime x = (System.DateTime)InData.GetValue(index0);
					Vcast = (float)x.ToOADate();
				}
				else
					if (bb == "System.Double[]")
				{
					Vcast = (float)((double)InData.GetValue(index0));
				}
				else
					if (bb == "System.Int16[]")
				{
					Vcast = (short)InData.GetValue(index0);
				}
				else
					if (bb == "System.Int64[]")
				{
					Vcast = (long)InData.GetValue(index0);
				}
				else
					if (bb == "System.UInt16[]")
				{
					Vcast = (ushort)InData.GetValue(index0);
				}
				else
					if (bb == "System.UInt32[]")
				{
					Vcast = (float)((uint)InData.GetValue(index0));
				}
				else
					if (bb == "System.UInt64[]")
				{
					Vcast = (float)((ulong)InData.GetValue(index0));
				}
			}
			else
				if (InData.Rank == 2)
				{
					if (bb == "System.Single[,]")
					{
						Vcast = (float)InData.GetValue(index0, block);
					}
					else
						if (bb == "System.Int32[,]")
						{
							Vcast = (int)InData.GetValue(index0, block);
						}
						else
							if (bb == "System.Byte[,]")
							{
								Vcast = (byte)InData.GetValue(index0, block);
							}
							else
								if (bb == "System.DateTime[,]")
								{
									System.DateTime x = (System.DateTime)InData.GetValue(index0, block);
									Vcast = (float)(x.ToOADate());
								}
								else
									if (bb == "System.Double[,]")
									{
										Vcast = (float)((double)InData.GetValue(index0, block));
									}
									else
										if (bb == "System.Int16[,]")
										{
											Vcast = (short)InData.GetValue(index0, block);
										}
										else
											if (bb == "System.Int64[,]")
											{
												Vcast = (long)InData.GetValue(index0, block);
											}
											else
												if (bb == "System.UInt16[,]")
												{
													Vcast = (ushort)InData.GetValue(index0, block);
												}
												else
													if (bb == "System.UInt32[,]")
													{
														Vcast = (uint)InData.GetValue(index0, block);
													}
													else
														if (bb == "System.UInt64[,]")
														{
															Vcast = (float)((ulong)InData.GetValue(index0, block));
														}
				}
				else
					if (InData.Rank == 3)
					{
						if (bb == "System.Byte[,,]")
						{
							Vcast = (byte)InData.GetValue(index0, block, dim2);
						}
						else
							if (bb == "System.DateTime[,,]")
							{
								System.DateTime x = (System.DateTime)InData.GetValue(index0, block, dim2);
								Vcast = (float)(x.ToOADate());
							}
							else
								if (bb == "System.Double[,,]")
								{
									Vcast = (float)((double)InData.GetValue(index0, block, dim2));
								}
								else
									if (bb == "System.Int16[,,]")
									{
										Vcast = (short)InData.GetValue(index0, block, dim2);
									}
									else
										if (bb == "System.Int32[,,]")
										{
											Vcast = (int)InData.GetValue(index0, block, dim2);
										}
										else
											if (bb == "System.Int64[,,]")
											{
												Vcast = (long)InData.GetValue(index0, block, dim2);
											}
											else
												if (bb == "System.Single[,,]")
												{
													Vcast = (float)InData.GetValue(index0, block, dim2);
												}
												else
													if (bb == "System.UInt16[,,]")
													{
														Vcast = (ushort)InData.GetValue(index0, block, dim2);
													}
													else
														if (bb == "System.UInt32[,,]")
														{
															Vcast = (float)((uint)InData.GetValue(index0, block, dim2));
														}
														else
															if (bb == "System.UInt64[,,]")
															{
																Vcast = (float)((ulong)InData.GetValue(index0, block, dim2));
															}
					}
			return Vcast;
		}
		/// <summary>
		/// // Convert X Data Array to PointF[] array
		/// </summary>
		/// <param name="InDataX"></param>
		/// <param name="Bndx"></param>
		/// <param name="block"></param>
		/// <param name="dim2"></param>
		/// <param name="OutData"></param>
		private void ArrXToFloat(System.Array InDataX, int Bndx, int block, int dim2, PointF[] OutData)
		{
			int i;
			string bb;
			// j is the output count. Output i reads source index i+Bndx in the first dimension,
			// with block and dim2 held fixed for higher ranks. The caller must keep Bndx..Bndx+j-1
			// within bounds, or GetValue throws. Only X is written and Y is left as it was, which
			// lets ArrYToFloat fill the same array. For example, Bndx 20, j 80 on a rank-2 array
			// with block 1 reads [20,1] through [99,1].
			int j = OutData.GetUpperBound(0) + 1;
			bb = InDataX.GetType().FullName;
			if (InDataX.Rank == 1)
			{
				// An unlisted type, or a rank above 3, leaves every X unchanged (0 in a newly
				// created array).
				if (bb == "System.Single[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (float)InDataX.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.Int32[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (int)InDataX.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.Byte[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (byte)InDataX.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.DateTime[]")
				{
					for (i = 0; i < j; i++)
					{
						System.DateTime x = (System.DateTime)InDataX.GetValue(i + Bndx);
						// Dates are converted with the same OA-date mapping as Vcasting.
						OutData[i].X = (float)x.ToOADate();
					}
				}
				else
					if (bb == "System.Double[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X=(float)((double)InDataX.GetValue(i + Bndx));
					}
				}
				else
					if (bb == "System.Int16[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (short)InDataX.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.Int64[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (long)InDataX.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.UInt16[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (ushort)InDataX.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.UInt32[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (uint)InDataX.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.UInt64[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].X = (float)((ulong)InDataX.GetValue(i + Bndx));
					}
				}
			}
			else
				if (InDataX.Rank == 2)
				{
					if (bb == "System.Single[,]")
					{
						for (i = 0; i < j; i++)
						{
							OutData[i].X = (float)InDataX.GetValue(i + Bndx, block);
						}
					}
					else
						if (bb == "System.Int32[,]")
						{
							for (i = 0; i < j; i++)
							{
								OutData[i].X = (int)InDataX.GetValue(i + Bndx, block);
							}
						}
						else
							if (bb == "System.Byte[,]")
							{
								for (i = 0; i < j; i++)
								{
									OutData[i].X = (byte)InDataX.GetValue(i + Bndx, block);
								}
							}
							else
								if (bb == "System.DateTime[,]")
								{
									for (i = 0; i < j; i++)
									{
										System.DateTime x = (System.DateTime)InDataX.GetValue(i + Bndx, block);
										OutData[i].X = (float)(x.ToOADate());
									}
								}
								else
									if (bb == "System.Double[,]")
									{
										for (i = 0; i < j; i++)
										{
											OutData[i].X = (float)((double)InDataX.GetValue(i + Bndx, block));
										}
									}
									else
										if (bb == "System.Int16[,]")
										{
											for (i = 0; i < j; i++)
											{
												OutData[i].X = (short)InDataX.GetValue(i + Bndx, block);
											}
										}
										else
											if (bb == "System.Int64[,]")
											{
												for (i = 0; i < j; i++)
												{
													OutData[i].X = (long)InDataX.GetValue(i + Bndx, block);
												}
											}
											else
												if (bb == "System.UInt16[,]")
												{
													for (i = 0; i < j; i++)
													{
														OutData[i].X = (ushort)InDataX.GetValue(i + Bndx, block);
													}
												}
												else
													if (bb == "System.UInt32[,]")
													{
														for (i = 0; i < j; i++)
														{
															OutData[i].X = (uint)InDataX.GetValue(i + Bndx, block);
														}
													}
													else
														if (bb == "System.UInt64[,]")
														{
															for (i = 0; i < j; i++)
															{
																OutData[i].X = (float)((ulong)InDataX.GetValue(i + Bndx, block));
															}
														}
				}
				else
					if (InDataX.Rank == 3)
					{
						if (bb == "System.Single[,,]")
						{
							for (i = 0; i < j; i++)
							{
								OutData[i].X = (float)InDataX.GetValue(i + Bndx, block, dim2);
							}
						}
						else
							if (bb == "System.Int32[,,]")
							{
								for (i = 0; i < j; i++)
								{
									OutData[i].X = (int)InDataX.GetValue(i + Bndx, block, dim2);
								}
							}
							else
								if (bb == "System.Byte[,,]")
								{
									for (i = 0; i < j; i++)
									{
										OutData[i].X = (byte)InDataX.GetValue(i + Bndx, block, dim2);
									}
								}
								else
									if (bb == "System.DateTime[,,]")
									{
										for (i = 0; i < j; i++)
										{
											System.DateTime x = (System.DateTime)InDataX.GetValue(i + Bndx, block, dim2);
											OutData[i].X = (float)(x.ToOADate());
										}
									}
									else
										if (bb == "System.Double[,,]")
										{
											for (i = 0; i < j; i++)
											{
												OutData[i].X = (float)((double)InDataX.GetValue(i + Bndx, block, dim2));
											}
										}
										else
											if (bb == "System.Int16[,,]")
											{
												for (i = 0; i < j; i++)
												{
													OutData[i].X = (short)InDataX.GetValue(i + Bndx, block, dim2);
												}
											}
											else
												if (bb == "System.Int64[,,]")
												{
													for (i = 0; i < j; i++)
													{
														OutData[i].X = (long)InDataX.GetValue(i + Bndx, block, dim2);
													}
												}
												else
													if (bb == "System.UInt16[,,]")
													{
														for (i = 0; i < j; i++)
														{
															OutData[i].X = (ushort)InDataX.GetValue(i + Bndx, block, dim2);
														}
													}
													else
														if (bb == "System.UInt32[,,]")
														{
															for (i = 0; i < j; i++)
															{
																OutData[i].X = (uint)InDataX.GetValue(i + Bndx, block, dim2);
															}
														}
														else
															if (bb == "System.UInt64[,,]")
															{
																for (i = 0; i < j; i++)
																{
																	OutData[i].X = (float)((ulong)InDataX.GetValue(i + Bndx, block, dim2));
																}
															}
					}
		}
		/// <summary>
		/// /// Convert XSpacing data to a PointF[] array
		/// </summary>
		/// <param name="XSpacing"></param>
		/// <param name="Bndx"></param>
		/// <param name="block"></param>
		/// <param name="dim2"></param>
		/// <param name="OutData"></param>

		private void ArrXToFloat(float XSpacing, int Bndx, int block, int dim2, PointF[] OutData)
		{
			// X positions are generated from the absolute index i+Bndx, so a window that starts
			// mid-array still gets the x values those indices would have from index 0.
			int j = OutData.GetUpperBound(0) + 1;
			if (XspacingLogLin == 1)
			{   // Exponential spacing
				// Exponential mode computes X = XSpacing^(i+Bndx) * Xbegin. For example, XSpacing
				// 2, Xbegin 1 and Bndx 3 give 8, 16, 32 and so on.
				for (int i = 0; i < j; i++) OutData[i].X = (float)Math.Pow((double)(XSpacing), (double)(i + Bndx)) * Xbegin;
				return;
			}
			for (int i = 0; i < j; i++)
			{
				// Linear mode computes X = XSpacing*(i+Bndx) + Xbegin. For example, XSpacing 0.5,
				// Xbegin 10 and Bndx 4 give 12, 12.5, 13 and so on.
				OutData[i].X = XSpacing * (i + Bndx) + Xbegin;
			}
		}
		/// <summary>
		/// // convert Y data to PointF[] array 
		/// </summary>
		/// <param name="InDataY"></param>
		/// <param name="Bndx"></param>
		/// <param name="block"></param>
		/// <param name="dim2"></param>
		/// <param name="OutData"></param>
		private void ArrYToFloat(System.Array InDataY, int Bndx, int block, int dim2, PointF[] OutData)
		{
			int i;
			string bb;
			// Mirrors the array ArrXToFloat but writes only Y, so calling both on one array gives
			// each point both coordinates. An unlisted type leaves every Y unchanged.
			int j = OutData.GetUpperBound(0) + 1;
			bb = InDataY.GetType().FullName;
			if (InDataY.Rank == 1)
			{
				if (bb == "System.Single[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (float)InDataY.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.Int32[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (int)InDataY.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.Byte[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (byte)InDataY.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.DateTime[]")
				{
					for (i = 0; i < j; i++)
					{
						System.DateTime x = (System.DateTime)InDataY.GetValue(i + Bndx);
						OutData[i].Y = (float)x.ToOADate();
					}
				}
				else
					if (bb == "System.Double[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (float)((double)InDataY.GetValue(i + Bndx));
					}
				}
				else
					if (bb == "System.Int16[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (short)InDataY.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.Int64[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (long)InDataY.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.UInt16[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (ushort)InDataY.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.UInt32[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (uint)InDataY.GetValue(i + Bndx);
					}
				}
				else
					if (bb == "System.UInt64[]")
				{
					for (i = 0; i < j; i++)
					{
						OutData[i].Y = (float)((ulong)InDataY.GetValue(i + Bndx));
					}
				}
			}
			else
				if (InDataY.Rank == 2)
				{
					if (bb == "System.Single[,]")
					{
						for (i = 0; i < j; i++)
						{
							OutData[i].Y = (float)InDataY.GetValue(i + Bndx, block);
						}
					}
					else
						if (bb == "System.Int32[,]")
						{
							for (i = 0; i < j; i++)
							{
								OutData[i].Y = (int)InDataY.GetValue(i + Bndx, block);
							}
						}
						else
							if (bb == "System.Byte[,]")
							{
								for (i = 0; i < j; i++)
								{
									OutData[i].Y = (byte)InDataY.GetValue(i + Bndx, block);
								}
							}
							else
								if (bb == "System.DateTime[,]")
								{
									for (i = 0; i < j; i++)
									{
										System.DateTime x = (System.DateTime)InDataY.GetValue(i + Bndx, block);
										OutData[i].Y = (float)(x.ToOADate());
									}
								}
								else
									if (bb == "System.Double[,]")
									{
										for (i = 0; i < j; i++)
										{
											OutData[i].Y = (float)((double)InDataY.GetValue(i + Bndx, block));
										}
									}
									else
										if (bb == "System.Int16[,]")
										{
											for (i = 0; i < j; i++)
											{
												OutData[i].Y = (short)InDataY.GetValue(i + Bndx, block);
											}
										}
										else
											if (bb == "System.Int64[,]")
											{
												for (i = 0; i < j; i++)
												{
													OutData[i].Y = (long)InDataY.GetValue(i + Bndx, block);
												}
											}
											else
												if (bb == "System.UInt16[,]")
												{
													for (i = 0; i < j; i++)
													{
														OutData[i].Y = (ushort)InDataY.GetValue(i + Bndx, block);
													}
												}
												else
													if (bb == "System.UInt32[,]")
													{
														for (i = 0; i < j; i++)
														{
															OutData[i].Y = (uint)InDataY.GetValue(i + Bndx, block);
														}
													}
													else
														if (bb == "System.UInt64[,]")
														{
															for (i = 0; i < j; i++)
															{
																OutData[i].Y = (float)((ulong)InDataY.GetValue(i + Bndx, block));
															}
														}
				}
				else
					if (InDataY.Rank == 3)
					{
						if (bb == "System.Single[,,]")
						{
							for (i = 0; i < j; i++)
							{
								OutData[i].Y = (float)InDataY.GetValue(i + Bndx, block, dim2);
							}
						}
						else
							if (bb == "System.Int32[,,]")
							{
								for (i = 0; i < j; i++)
								{
									OutData[i].Y = (int)InDataY.GetValue(i + Bndx, block, dim2);
								}
							}
							else
								if (bb == "System.Byte[,,]")
								{
									for (i = 0; i < j; i++)
									{
										OutData[i].Y = (byte)InDataY.GetValue(i + Bndx, block, dim2);
									}
								}
								else
									if (bb == "System.DateTime[,,]")
									{
										for (i = 0; i < j; i++)
										{
											System.DateTime x = (System.DateTime)InDataY.GetValue(i + Bndx, block, dim2);
											OutData[i].Y = (float)(x.ToOADate());
										}
									}
									else
										if (bb == "System.Double[,,]")
										{
											for (i = 0; i < j; i++)
											{
												OutData[i].Y = (float)((double)InDataY.GetValue(i + Bndx, block, dim2));
											}
										}
										else
											if (bb == "System.Int16[,,]")
											{
												for (i = 0; i < j; i++)
												{
													OutData[i].Y = (short)InDataY.GetValue(i + Bndx, block, dim2);
												}
											}
											else
												if (bb == "System.Int64[,,]")
												{
													for (i = 0; i < j; i++)
													{
														OutData[i].Y = (long)InDataY.GetValue(i + Bndx, block, dim2);
													}
												}
												else
													if (bb == "System.UInt16[,,]")
													{
														for (i = 0; i < j; i++)
														{
															OutData[i].Y = (ushort)InDataY.GetValue(i + Bndx, block, dim2);
														}
													}
													else
														if (bb == "System.UInt32[,,]")
														{
															for (i = 0; i < j; i++)
															{
																OutData[i].Y = (uint)InDataY.GetValue(i + Bndx, block, dim2);
															}
														}
														else
															if (bb == "System.UInt64[,,]")
															{
																for (i = 0; i < j; i++)
																{
																	OutData[i].Y = (float)((ulong)InDataY.GetValue(i + Bndx, block, dim2));
																}
															}
					}
		}

		/// <summary>
		/// /// Convert to Graph coordinates and found the closest point
		/// </summary>
		/// <param name="rect"></param>
		/// <param name="xy"></param>
		/// <param name="gs"></param>
		/// <param name="xc"></param>
		/// <param name="yc"></param>
		/// <param name="FocusXY"></param>
		/// <param name="seriesN"></param>
		/// <returns></returns>
		private int iCoordToIndex(RectangleF rect, PointF[] xy, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
		{
			int UBound_X;
			int LBound_X;
			// Overwrites xy with pixel positions, then returns the xy index of the point nearest
			// (xc,yc), or -999 when there is no result.
			UBound_X = xy.GetUpperBound(0);
			LBound_X = xy.GetLowerBound(0);
			// Only zero-based arrays are accepted; any other lower bound returns -1.
			if (LBound_X != 0)
				return(-1);

			int Cnt_X = UBound_X + 1;
			float xx, yy;
			double diff = 0;
			int dx, dy;
			// The starting minimum acts as a ceiling: a squared distance must be below about 1e8
			// (roughly 10000 pixels) to be chosen, otherwise -999 stays the result.
			double Min = 9.9999999E+7;
			int minimum = -999;
			// sc is a shared field and is set before iScaleCheck and iToLogScale run. A false
			// result from iScaleCheck aborts with -999 before any point is touched.
			sc = gs;

			if (iScaleCheck() == false) return minimum;
			iToLogScale();

			RectangleF True = new System.Drawing.RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

			// A point outside the plot area, with bounds inclusive after truncating the edges to
			// int, returns -999 without scanning.
			if (xc < (int)True.Left || xc > (int)True.Right) return minimum;
			if (yc < (int)True.Top || yc > (int)True.Bottom) return minimum;
			// XScale and YScale are pixels per data unit. For example, width 350 with Xmin 0 and
			// Xmax 70 gives 5.
			float XScale = (float)(True.Width) / (sc.Xmax - sc.Xmin);
			float YScale = (float)(True.Height) / (sc.Ymax - sc.Ymin);

			for (int i = 0; i < Cnt_X; i++)
			{
				xx = xy[i].X;
				yy = xy[i].Y;
				// Each raw value first gets the series calibration, value*Const+Offset, and then
				// an optional log10. Values at or below 1e-13 are clamped first, so zero or
				// negative input maps to -13 instead of NaN or negative infinity.
				xx = xx * trace.Series[seriesN].XConst + trace.Series[seriesN].XOffset;
				if (LogXOn == 1)
				{
					if (xx <= 1.0E-13f) xx = 1.0E-13f;
					xx = (float)Math.Log10((double)xx);
				}
				yy = yy * trace.Series[seriesN].YConst + trace.Series[seriesN].YOffset;
				if (LogYOn == 1)
				{
					if (yy <= 1.0E-13f) yy = 1.0E-13f;
					yy = (float)Math.Log10((double)yy);
				}

				// The screen Y is taken from Bottom because screen y grows downward. For example,
				// Left 40, Bottom 270, Xmin 0, Ymin 0, XScale 5 and YScale 2.5 map data point
				// (10,20) to pixel (90,220).
				xy[i].X = True.Left + (xx - sc.Xmin) * XScale;
				xy[i].Y = True.Bottom - (yy - sc.Ymin) * YScale;
			}
			//find minimum Index to data...
			for (int i = 0; i < Cnt_X; i++)
			{
				// Pixel positions are truncated to int before subtracting. For example, point
				// (90.8,220.3) and click (95,218) give dx -5 and dy 2.
				dx = (int)xy[i].X - xc;
				dy = (int)xy[i].Y - yc;
				// Continuing that example: FocusXY 0 compares squared distance (29), 1 compares
				// horizontal only (25), and 2 compares vertical only (4). Any other value leaves
				// diff at 0, so the first point is chosen.
				if (FocusXY == 0)
				{
					diff = (double)((double)dx * (double)dx + (double)dy * (double)dy);
				}
				else
					if (FocusXY == 1)
				{
					diff = (double)((double)dx * (double)dx);
				}
				else
						if (FocusXY == 2)
				{
					diff = (double)((double)dy * (double)dy);
				}
				// The test is a strict comparison, so on a tie the lowest index wins.
				if (Min > diff)
				{
					Min = diff;
					minimum = i;
				}
			}
			// The result is relative to xy[0], not to the source arrays.
			return minimum;
		}

		/*************************************************************/
		///// CoordToIndex - Convert decvice corrdinate to an array index
		/// step 1: select correct data chunk and plot it //
		/// </summary>
		/// <param name="rect"></param>
		/// <param name="X"></param>
		/// <param name="Y"></param>
		/// <param name="gs"></param>
		/// <param name="xc"></param>
		/// <param name="yc"></param>
		/// <param name="FocusXY"></param>
		/// <param name="seriesN"></param>
		/// <returns></returns>
		public long CoordToIndex(RectangleF rect, System.Array X, System.Array Y, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
		{
			// Returns -2 for a series number out of range and -1 for a series that is switched
			// off. This happens before the arrays are read.
			if (seriesN >= trace.SeriesCnt || seriesN < 0) return -2;
			if (trace.Series[seriesN].OnOff == 0) return -1;
			int Y_UBound = Y.GetUpperBound(0);
			int Y_LBound = Y.GetLowerBound(0);
			int X_UBound = X.GetUpperBound(0);
			int X_LBound = X.GetLowerBound(0);
			// The trace's window is swapped when reversed, so Bndx and Endx may be stored in
			// either order.
			int B_ndx = trace.Bndx;
			int E_ndx = trace.Endx;
			int Tb;
			if (B_ndx > E_ndx)
			{
				Tb = B_ndx;
				B_ndx = E_ndx;
				E_ndx = Tb;
			}
			// The window is clamped to the first-dimension range that X and Y share. For example,
			// window 120..20 with X 0..99 and Y 0..149 becomes 20..99, which is 80 points.
			if (Y_LBound < X_LBound) Y_LBound = X_LBound;
			if (B_ndx < Y_LBound) B_ndx = Y_LBound;
			if (Y_UBound > X_UBound) Y_UBound = X_UBound;
			if (E_ndx > Y_UBound) E_ndx = Y_UBound;
			int Cnt_Y = E_ndx - B_ndx + 1;
			// An empty window returns -999. This check comes before the allocation, so a negative
			// Cnt_Y never reaches the array constructor.
			if (E_ndx < B_ndx) return -999;
			PointF[] xy = new System.Drawing.PointF[Cnt_Y];
			// X uses arrXDim1 and arrXDim2 for its higher dimensions, while Y uses arrDim1 and
			// arrDim2, so the two may come from different columns.
			ArrXToFloat(X, B_ndx, arrXDim1, arrXDim2, xy);
			ArrYToFloat(Y, B_ndx, arrDim1, arrDim2, xy);

			int minimum = iCoordToIndex(rect, xy, gs, xc, yc, FocusXY, seriesN);
			// A relative hit is shifted back to an absolute index; with the window above, hit 5
			// becomes 25. curNdx is updated only on success, so a failed lookup keeps the previous
			// value.
			if (minimum >= 0)
			{
				minimum = minimum + B_ndx;
				curNdx = minimum;
			}
			return minimum;
		}
		/// <summary>
		/// Function to Convert X,Y device coordinates to index WHEN Spacing is defined
		/// /// step 1: select correct data chunk and plot it //
			/// </summary>
		/// <param name="rect"></param>
		/// <param name="XSpacing"></param>
		/// <param name="Y"></param>
		/// <param name="gs"></param>
		/// <param name="xc"></param>
		/// <param name="yc"></param>
		/// <param name="FocusXY"></param>
		/// <param name="seriesN"></param>
		/// <returns></returns>
		public long CoordToIndex(RectangleF rect, float XSpacing, System.Array Y, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
		{
			// Same flow as the array overload, but only Y's bounds limit the window, and X comes
			// from XSpacing using the same B_ndx.
			if (seriesN >= trace.SeriesCnt || seriesN < 0) return -2;
			if (trace.Series[seriesN].OnOff == 0) return -1;
			int Y_UBound = Y.GetUpperBound(0);
			int Y_LBound = Y.GetLowerBound(0);
			int B_ndx = trace.Bndx;
			int E_ndx = trace.Endx;
			int Tb;

			if (B_ndx > E_ndx)
			{
				Tb = B_ndx;
				B_ndx = E_ndx;
				E_ndx = Tb;
			}
			if (B_ndx < Y_LBound) B_ndx = Y_LBound;
			if (E_ndx > Y_UBound) E_ndx = Y_UBound;
			int Cnt_Y = E_ndx - B_ndx + 1;
			if (E_ndx < B_ndx) return -999;
			PointF[] xy = new System.Drawing.PointF[Cnt_Y];
			ArrXToFloat(XSpacing, B_ndx, arrXDim1, arrXDim2, xy);
			ArrYToFloat(Y, B_ndx, arrDim1, arrDim2, xy);
			int minimum = iCoordToIndex(rect, xy, gs, xc, yc, FocusXY, seriesN);
			if (minimum >= 0)
			{
				minimum = minimum + B_ndx;
				curNdx = minimum;
			}
			return minimum;
		}
		/// <summary>
		/// // convert to single X Value!
		/// </summary>
		/// <param name="rect"></param>
		/// <param name="XSpacing"></param>
		/// <param name="DataPoints"></param>
		/// <param name="gs"></param>
		/// <param name="xc"></param>
		/// <param name="yc"></param>
		/// <returns></returns>
		public long CoordToIndexX(RectangleF rect, float XSpacing, int DataPoints, GraphScale gs, int xc, int yc)
		{
			// The index range is 0..DataPoints-1. No series is checked and no Y data is read, so
			// every point keeps Y = 0 from the newly created array.
			int Y_UBound = DataPoints - 1;
			int Y_LBound = 0;
			int B_ndx = trace.Bndx;
			int E_ndx = trace.Endx;
			int Tb;
			if (B_ndx > E_ndx)
			{
				Tb = B_ndx;
				B_ndx = E_ndx;
				E_ndx = Tb;
			}
			if (B_ndx < Y_LBound) B_ndx = Y_LBound;
			if (E_ndx > Y_UBound) E_ndx = Y_UBound;
			int Cnt_Y = E_ndx - B_ndx + 1;
			if (E_ndx < B_ndx) return -999;
			PointF[] xy = new System.Drawing.PointF[Cnt_Y];
			ArrXToFloat(XSpacing, B_ndx, arrXDim1, arrXDim2, xy);

			// iCoordToIndexX is called with 1 and 1 as its last two arguments. Its result is
			// shifted and stored in curNdx in the same way as the other overloads.
			int minimum = iCoordToIndexX(rect, xy, gs, xc, yc, 1, 1);
			if (minimum >= 0)
			{
				minimum = minimum + B_ndx;
				curNdx = minimum;
			}
			return minimum;
		}
		/// <summary>
		/// /// One DataGroup Version
		/// </summary>
		/// <param name="rect"></param>
		/// <param name="UDataGroup"></param>
		/// <param name="gs"></param>
		/// <param name="xc"></param>
		/// <param name="yc"></param>
		/// <param name="FocusXY"></param>
		/// <param name="seriesN"></param>
		/// <returns></returns>
		public long CoordToIndex(RectangleF rect, UDataClass.DataGroup UDataGroup, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
		{
			long minimum;
			// Returns -3 for a missing group and -4 when bit seriesN of DataCHMap is clear. For
			// example, map 5 (binary 101) rejects series 1 and accepts series 0 and 2.
			if (UDataGroup == null) return -3; //empty
			if (((UDataGroup.DataCHMap >> seriesN) & 1) == 0) return -4; //channel not in this 
			// DataType 0 means the group stores an X spacing instead of X arrays, so the spacing
			// overload is used. Any other value uses the channel's own X and Y arrays.
			if (UDataGroup.DataType == 0)
			{
				minimum = CoordToIndex(rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, gs, xc, yc, FocusXY, seriesN);
			}
			else
			{
				minimum = CoordToIndex(rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, gs, xc, yc, FocusXY, seriesN);
			}
			return minimum;
		}
		/// <summary>
		///// For XY Data info different group
		/// Call overload with point...
		/// </summary>
		/// <param name="rect"></param>
		/// <param name="XUDataGroup"></param>
		/// <param name="YUDataGroup"></param>
		/// <param name="gs"></param>
		/// <param name="xc"></param>
		/// <param name="yc"></param>
		/// <param name="FocusXY"></param>
		/// <param name="seriesN"></param>
		/// <returns></returns>
		public long CoordToIndex(RectangleF rect, UDataClass.DataGroup XUDataGroup, UDataClass.DataGroup YUDataGroup, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
		{
			long minimum;
			// Both groups must exist and both must contain the channel.
			if (XUDataGroup == null) return -3; //empty
			if (YUDataGroup == null) return -3; //empty
			if (((XUDataGroup.DataCHMap >> seriesN) & 1) == 0) return -4; //channel not in this 
			if (((YUDataGroup.DataCHMap >> seriesN) & 1) == 0) return -4; //channel not in this 
			// X values come from XUDataGroup's channel Y array and Y values from YUDataGroup's
			// channel Y array, plotting one group's readings against the other's.
			minimum = CoordToIndex(rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, gs, xc, yc, FocusXY, seriesN);
			return minimum;
		}

		/// <summary>
		/// Common Uses entire Uobject 
		/// </summary>
		/// <param name="rect"></param>
		/// <param name="udata"></param>
		/// <param name="groupIndex"></param>
		/// <param name="gs"></param>
		/// <param name="xc"></param>
		/// <param name="yc"></param>
		/// <param name="FocusXY"></param>
		/// <param name="seriesN"></param>
		/// <returns></returns>
		public long CoordToIndex(RectangleF rect, UDataClass.UData udata, int groupIndex, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
		{
			// Returns -3 when udata is null. groupIndex is not range-checked here, and a null
			// entry at that index also yields -3 from the group overload.
			if (udata == null) return -3; //empty
			return CoordToIndex(rect, udata.Group[groupIndex], gs, xc, yc, FocusXY, seriesN);
		}
		/*************************************************************/

	}
}
