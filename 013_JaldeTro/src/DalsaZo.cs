/*
 * Defines the enumerations nested in UGraph, a helper that copies one line of a numeric or
 * DateTime array of rank one to three into a float buffer, a method that rebuilds the trace's
 * series array from defaults, and the value-type records for trace, scale, margin, series, grid,
 * cursor, marker, overlay, pie and PDF page settings. ArrToFloat fills only the caller's buffer,
 * while setSeries writes to the class's trace field. Every record here is a struct, so assigning
 * one to another variable or array slot copies it, and edits to the copy never reach the source.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

namespace JaldeTro
{
    public partial class UGraph
	{
        /// <summary>
        /// CURVE, SCATTER and BAR take the implicit values 0, 1 and 2, and CURVESCATTER is set to
        /// -1 so it never collides with them.
        /// </summary>
        public enum TraceType
		{
			CURVE,		// DEFAULT
			SCATTER,	// POINTS
			BAR, 		// VERTICALBAR
			CURVESCATTER = -1
			}

        /// <summary>
        /// CursorType and MarkerType share member names and values (0, 1, 2) but are separate
        /// types, so a value of one must be cast before it can be used as the other.
        /// </summary>
        public enum CursorType
		{
			CROSS,		// DEFAULT
			HORIZ,		// HORIZONTAL
			VERTI, 		// VERTICAL			
			}

        public enum MarkerType
		{
			CROSS,		// DEFAULT
			HORIZ,		// HORIZONTAL
			VERTI, 		// VERTICAL			
			}

        /// <summary>
        /// Numbering starts at 1, so a zero value, such as an int field left at its default,
        /// matches no member.
        /// </summary>
        public enum SymbolStyle
		{
			SQUARE=1,		// CHAR(plus)
			ROUND=2,		// CIRCLE
			TRIANGLE=3,		// UPTRIANGLE
			DIAMOND=4		// DIAMOND	
			}


		/// <summary>
		/// Fills OutData with OutData.Length consecutive values read from InData along axis
		/// dimindex, starting at index Bndx, while the other axes stay fixed. For a rank-2 source,
		/// dimindex 0 reads InData[Bndx+i, idx1] and dimindex 1 reads InData[idx, Bndx+i]. Example:
		/// a double[10] with Bndx 2 and a three-element OutData yields InData[2], InData[3] and
		/// InData[4] as floats. If Bndx plus the buffer length runs past the end of the axis,
		/// GetValue throws IndexOutOfRangeException.
		/// </summary>
		void ArrToFloat(int dimindex, System.Array InData, int Bndx, int idx, int idx1, int idx2, float[] OutData)
		{
			// dimindex: (x-0 or y-1)  Bndx: transfer range(start-0)  idx : indexForMultiDimArray
			int i;
			// sn is the buffer length, so an empty OutData gives sn 0 and nothing is read.
			int sn=OutData.GetUpperBound(0)+1;
			// The exact runtime type name selects the branch because unboxing the object returned
			// by GetValue requires its exact element type: casting a boxed int straight to float
			// throws InvalidCastException. Element types not listed, such as decimal or sbyte,
			// match no branch and leave OutData unchanged.
			String s1 = InData.GetType().FullName;

			if(dimindex==0)
			{
				if (InData.Rank==1)
				{
					// DateTime entries become their OLE Automation date (days, as a double)
					// narrowed to float, while the other types are unboxed to their own type and
					// then converted to float.
					if (s1=="System.Single[]")
						for (i=0;i<sn;i++) OutData[i]=(float)InData.GetValue(i+Bndx);
					else if (s1=="System.Int32[]")
						for (i=0;i<sn;i++) OutData[i]=(int)InData.GetValue(i+Bndx);
					else if (s1=="System.Byte[]")
						for (i=0;i<sn;i++) OutData[i]=(byte)InData.GetValue(i+Bndx);
					else if (s1=="System.DateTime[]")
						for (i=0;i<sn;i++) OutData[i]=(float)((DateTime)InData.GetValue(i+Bndx)).ToOADate();
					else if (s1=="System.Double[]")
						for (i=0;i<sn;i++) OutData[i]=(float)((double)InData.GetValue(i+Bndx));
					else if (s1=="System.Int16[]")
						for (i=0;i<sn;i++) OutData[i]=(Int16)InData.GetValue(i+Bndx);
					else if (s1=="System.Int64[]")
						for (i=0;i<sn;i++) OutData[i]=(Int64)InData.GetValue(i+Bndx);
					else if (s1=="System.UInt16[]")
						for (i=0;i<sn;i++) OutData[i]=(UInt16)InData.GetValue(i+Bndx);
					else if (s1=="System.UInt32[]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt32)InData.GetValue(i+Bndx));
					else if (s1=="System.UInt64[]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt64)InData.GetValue(i+Bndx));
				}
				else if(InData.Rank==2)
				{
					// Only the first index varies here; idx1 fixes the second axis, and idx and
					// idx2 play no part.
					if (s1=="System.Single[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)InData.GetValue(i+Bndx,idx1);
					else if (s1=="System.Int32[,]")
						for (i=0;i<sn;i++) OutData[i]=(int)InData.GetValue(i+Bndx,idx1);
					else if (s1=="System.Byte[,]")
						for (i=0;i<sn;i++) OutData[i]=(byte)InData.GetValue(i+Bndx,idx1);
					else if (s1=="System.DateTime[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((DateTime)InData.GetValue(i+Bndx,idx1)).ToOADate();
					else if (s1=="System.Double[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((double)InData.GetValue(i+Bndx,idx1));
					else if (s1=="System.Int16[,]")
						for (i=0;i<sn;i++) OutData[i]=(Int16)InData.GetValue(i+Bndx,idx1);
					else if (s1=="System.Int64[,]")
						for (i=0;i<sn;i++) OutData[i]=(Int64)InData.GetValue(i+Bndx,idx1);
					else if (s1=="System.UInt16[,]")
						for (i=0;i<sn;i++) OutData[i]=(UInt16)InData.GetValue(i+Bndx,idx1);
					else if (s1=="System.UInt32[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt32)InData.GetValue(i+Bndx,idx1));
					else if (s1=="System.UInt64[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt64)InData.GetValue(i+Bndx,idx1));

				}
				else if(InData.Rank==3)
				{
					// The first axis varies while idx1 and idx2 fix the other two; idx is not used
					// on this path.
					if (s1=="System.Single[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)InData.GetValue(i+Bndx,idx1,idx2);
					else if (s1=="System.Int32[,,]")
						for (i=0;i<sn;i++) OutData[i]=(int)InData.GetValue(i+Bndx,idx1,idx2);
					else if (s1=="System.Byte[,,]")
						for (i=0;i<sn;i++) OutData[i]=(byte)InData.GetValue(i+Bndx,idx1,idx2);
					else if (s1=="System.DateTime[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((DateTime)InData.GetValue(i+Bndx,idx1,idx2)).ToOADate();
					else if (s1=="System.Double[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((double)InData.GetValue(i+Bndx,idx1,idx2));
					else if (s1=="System.Int16[,,]")
						for (i=0;i<sn;i++) OutData[i]=(Int16)InData.GetValue(i+Bndx,idx1,idx2);
					else if (s1=="System.Int64[,,]")
						for (i=0;i<sn;i++) OutData[i]=(Int64)InData.GetValue(i+Bndx,idx1,idx2);
					else if (s1=="System.UInt16[,,]")
						for (i=0;i<sn;i++) OutData[i]=(UInt16)InData.GetValue(i+Bndx,idx1,idx2);
					else if (s1=="System.UInt32[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt32)InData.GetValue(i+Bndx,idx1,idx2));
					else if (s1=="System.UInt64[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt64)InData.GetValue(i+Bndx,idx1,idx2));
				}
			}

			// A rank-1 source has no second axis, so dimindex 1 with it leaves OutData untouched.
			// The three blocks are separate ifs, so a dimindex outside 0 to 2 also writes nothing.
			if(dimindex==1 && InData.Rank!=1)
			{
				if(InData.Rank==2)
				{
					// Reads row idx across the columns from Bndx onward; idx1 and idx2 are
					// ignored.
					if (s1=="System.Single[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)InData.GetValue(idx,i+Bndx);
					else if (s1=="System.Int32[,]")
						for (i=0;i<sn;i++) OutData[i]=(int)InData.GetValue(idx,i+Bndx);
					else if (s1=="System.Byte[,]")
						for (i=0;i<sn;i++) OutData[i]=(byte)InData.GetValue(idx,i+Bndx);
					else if (s1=="System.DateTime[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((DateTime)InData.GetValue(idx,i+Bndx)).ToOADate();
					else if (s1=="System.Double[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((double)InData.GetValue(idx,i+Bndx));
					else if (s1=="System.Int16[,]")
						for (i=0;i<sn;i++) OutData[i]=(Int16)InData.GetValue(idx,i+Bndx);
					else if (s1=="System.Int64[,]")
						for (i=0;i<sn;i++) OutData[i]=(Int64)InData.GetValue(idx,i+Bndx);
					else if (s1=="System.UInt16[,]")
						for (i=0;i<sn;i++) OutData[i]=(UInt16)InData.GetValue(idx,i+Bndx);
					else if (s1=="System.UInt32[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt32)InData.GetValue(idx,i+Bndx));
					else if (s1=="System.UInt64[,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt64)InData.GetValue(idx,i+Bndx));
				}
				else if(InData.Rank==3)
				{
					// The middle axis varies with idx and idx2 fixed. Unlike the dimindex 0 path,
					// where idx1 fixes the second axis, idx1 is unused here.
					if (s1=="System.Single[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)InData.GetValue(idx,i+Bndx,idx2);
					else if (s1=="System.Int32[,,]")
						for (i=0;i<sn;i++) OutData[i]=(int)InData.GetValue(idx,i+Bndx,idx2);
					else if (s1=="System.Byte[,,]")
						for (i=0;i<sn;i++) OutData[i]=(byte)InData.GetValue(idx,i+Bndx,idx2);
					else if (s1=="System.DateTime[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((DateTime)InData.GetValue(idx,i+Bndx,idx2)).ToOADate();
					else if (s1=="System.Double[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((double)InData.GetValue(idx,i+Bndx,idx2));
					else if (s1=="System.Int16[,,]")
						for (i=0;i<sn;i++) OutData[i]=(Int16)InData.GetValue(idx,i+Bndx,idx2);
					else if (s1=="System.Int64[,,]")
						for (i=0;i<sn;i++) OutData[i]=(Int64)InData.GetValue(idx,i+Bndx,idx2);
					else if (s1=="System.UInt16[,,]")
						for (i=0;i<sn;i++) OutData[i]=(UInt16)InData.GetValue(idx,i+Bndx,idx2);
					else if (s1=="System.UInt32[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt32)InData.GetValue(idx,i+Bndx,idx2));
					else if (s1=="System.UInt64[,,]")
						for (i=0;i<sn;i++) OutData[i]=(float)((UInt64)InData.GetValue(idx,i+Bndx,idx2));
				}
			}

			// Only rank-3 sources have a third axis; idx and idx1 fix the first two, and a
			// lower-rank source with dimindex 2 writes nothing.
			if(dimindex==2 && InData.Rank==3)
			{
				if (s1=="System.Single[,,]")
					for (i=0;i<sn;i++) OutData[i]=(float)InData.GetValue(idx,idx1,i+Bndx);
				else if (s1=="System.Int32[,,]")
					for (i=0;i<sn;i++) OutData[i]=(int)InData.GetValue(idx,idx1,i+Bndx);
				else if (s1=="System.Byte[,,]")
					for (i=0;i<sn;i++) OutData[i]=(byte)InData.GetValue(idx,idx1,i+Bndx);
				else if (s1=="System.DateTime[,,]")
					for (i=0;i<sn;i++) OutData[i]=(float)((DateTime)InData.GetValue(idx,idx1,i+Bndx)).ToOADate();
				else if (s1=="System.Double[,,]")
					for (i=0;i<sn;i++) OutData[i]=(float)((double)InData.GetValue(idx,idx1,i+Bndx));
				else if (s1=="System.Int16[,,]")
					for (i=0;i<sn;i++) OutData[i]=(Int16)InData.GetValue(idx,idx1,i+Bndx);
				else if (s1=="System.Int64[,,]")
					for (i=0;i<sn;i++) OutData[i]=(Int64)InData.GetValue(idx,idx1,i+Bndx);
				else if (s1=="System.UInt16[,,]")
					for (i=0;i<sn;i++) OutData[i]=(UInt16)InData.GetValue(idx,idx1,i+Bndx);
				else if (s1=="System.UInt32[,,]")
					for (i=0;i<sn;i++) OutData[i]=(float)((UInt32)InData.GetValue(idx,idx1,i+Bndx));
				else if (s1=="System.UInt64[,,]")
					for (i=0;i<sn;i++) OutData[i]=(float)((UInt64)InData.GetValue(idx,idx1,i+Bndx));

			}
		} // end of ArrToFloat

		/// <summary>
		/// Replaces the series array with traceSeriesCnt fresh entries and resets SeriesBase to 0,
		/// discarding any earlier per-series settings. A count of 0 leaves an empty array and skips
		/// the loop. A negative count throws at the allocation, after SeriesCnt and SeriesBase have
		/// already been overwritten.
		/// </summary>
		public void setSeries(int traceSeriesCnt)
		{
			trace.SeriesCnt=traceSeriesCnt;
			trace.SeriesBase=0;
			trace.Series=new SeriesProperties[traceSeriesCnt];
			// Runs before the loop, so each slot receives defaultSeriesProperties as it stands
			// after this call. Because the record is a struct, each slot gets its own copy, and
			// later edits to one series leave the others alone.
			SeriesPropInitial();	
			for(int i=0;i<trace.SeriesCnt;i++) { trace.Series[i] = defaultSeriesProperties; }
		} // end of setSeries
	} // end of Class UGraph

	/// <summary>
	/// setSeries keeps SeriesCnt equal to Series.Length. SeriesBase is internal, so only code in
	/// the same assembly can change it.
	/// </summary>
	public struct Trace
		{
		public SeriesProperties [] Series;
		public float SymbolWidth;
		public int Type;
		public float Tension;
		public int Bndx;
		public int Endx;
		public int SeriesCnt;
		internal int SeriesBase;
		}

	/// <summary>
	/// These are plain min/max pairs for both axes; nothing here keeps a minimum below its maximum.
	/// </summary>
	public struct GraphScale
		{
		public float Xmax;
		public float Xmin;
		public float Ymax;
		public float Ymin;
		}

	public struct GraphMargin
		{
		// ImagePoint + Left - Right
		public int Bottom;
		public int Left;
		public int Right;
		public int Top;
		}

	/// <summary>
	/// Pairs a color with a width; GraphProperties uses it for both its Grid and Zero members.
	/// </summary>
	public struct ViewProperties
		{
		public Color Color;
		public long Width;
		}

	public struct SeriesProperties
		{
		public Color Color;
		public float LineWidth;
		public System.Drawing.Drawing2D.DashStyle LineStyle;
		/// <summary>
		/// This is a plain int rather than the SymbolStyle enum, so an enum value needs a cast to
		/// be stored here, and 0 names no style.
		/// </summary>
		public int SymbolStyle;
		public int OnOff;
		public float XConst;		// MultiX = x*xConst
		public float YConst;		// MultiY= y*yConst
		public float XOffset;		// sp.xOffset should in xMax,xMin range
		public float YOffset;       // +Pos is shift up
		}

	public struct GraphProperties
		{
		public string XKey;
		public string YKey;

		public long HlblOffset;
		public long VlblOffset;

		public long GridYDiv;
		public float GridYStart;
		public float GridYperDiv;
		public string YLabelFormat;

		public float GridXStart;
		public float GridXperDiv;
		public string XLabelFormat;

		public long GridPDiv;
		public long GridOnOff;
		public long GridTickL;

		public Color TextColor;
		public Font TextFont;

		public Color GraphColor;
		public ViewProperties Grid;
		public ViewProperties Zero;

		public long ylblUpshift;
		public long xlblRightshift;

		}



	/// <summary>
	/// Cursor and Marker have identical fields but are distinct types. Type is a plain int, so a
	/// CursorType or MarkerType value must be cast to it.
	/// </summary>
	public struct Cursor
		{
		public Color Color;
		public float Width;
		public System.Drawing.Drawing2D.DashStyle LineStyle;
		public int Type;
		public int HLength;
		public int VLength;
		}

	public struct Marker
		{
		public Color Color;
		public float Width;
		public System.Drawing.Drawing2D.DashStyle LineStyle;
		public int Type;
		public int HLength;
		public int VLength;
		}

	public struct Overlay
		{
		public Color TextColor;
		public Color BackColor;
		public Font TextFont;

		public string Text;
		public long Zone;
		public long HOffset;
		public long VOffset;
		public long Width;
		public long Height;
		}

	public struct PieProperties
		{
		public int pieType;
		public float pieDepth;
		public float pieLine;
		public Color pieLineColor;

		public double StartAngle;
		public double labelOffset;
		public int labelInPie;

		public Color TextColor;
		public Font TextFont;

		public double colorRatioFS;
		public int  pieSides;
		public int pieFront;
		}

	/// <summary>
	/// Color and Font are fully qualified DynamicPDF types because the System.Drawing import would
	/// otherwise make the bare names resolve to System.Drawing.Color and System.Drawing.Font.
	/// </summary>
	public struct PdfPageProperties
		{
		public ceTe.DynamicPDF.Color TextColor;
		public ceTe.DynamicPDF.Font TextFont;
		public float TextFontSize;

		// Others
		public ceTe.DynamicPDF.Color GridColor;
		public float GridLineWidth;
		public ceTe.DynamicPDF.Color ZeroColor;
		public float ZeroLineWidth;
		}


} // end of namespace
