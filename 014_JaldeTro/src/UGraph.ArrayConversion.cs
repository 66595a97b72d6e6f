/*
 * Turns chart data held in arrays of rank 1, 2 or 3 with Single, Int32, Byte, DateTime, Double,
 * Int16, Int64, UInt16, UInt32 or UInt64 elements into float or double buffers, and prepares axis
 * scales and point counts for plotting. Each converter reads a run of values along the first
 * dimension starting at index Bndx, holds the second and third dimensions fixed at block and dim2,
 * and fills as many slots as OutData holds. The X and Y converters write separate fields of one
 * PointF array, so one of each is needed to build complete points. The scale helpers change the
 * shared scale object sc in place. iDataLength clips the index range kept in trace to given bounds
 * and returns the point count.
 */
using System;
using System.Linq;

namespace JaldeTro
    {
    public partial class UGraph
        {
        #region Convert X and Y values.  Convert linear or log scales 
        /// <summary> Converts the x values of the two-dimensional array InDataX into floating point and writes them into the one-dimensional array.
        ///           The y values are in array InDataY.
        /// </summary>
        /// <param name="InDataX">Input x array.</param>
        /// <param name="Bndx">This value is added to the index of the input array.</param>
        /// <param name="block">Index in the second dimension of the two-dimensional array.</param>
        /// <param name="dim2">Index in the third dimension of the three-dimensional array.</param>
        /// <param name="OutData">Output array.  Must be dimensioned at least the number of points from the point at index Bndx in the input array.</param>
        private void ArrXToFloat(Array InDataX, int Bndx, int block, int dim2, System.Drawing.PointF[] OutData)
            {
            // The branch is chosen by rank and by the exact runtime type name. GetValue returns a
            // boxed object, and unboxing succeeds only to the exact stored type, so a boxed Int16
            // cast straight to float would throw InvalidCastException. A type or rank outside the
            // listed cases matches no branch, so the method returns with OutData untouched and
            // raises no error. Only the X field of each point is written, and Y keeps whatever it
            // already held.
            int n;
            // The output length, not the input length, sets how many values are read. With 5
            // points in OutData and Bndx 3, indices 3 to 7 are read, and the input must reach
            // index 7 or GetValue throws IndexOutOfRangeException. An empty OutData reads nothing.
            int ndata = OutData.GetUpperBound(0) + 1;
            // FullName has the form "System.Int32[,]", with one comma per extra dimension, and
            // that is the form every comparison below uses.
            string typnam = InDataX.GetType().FullName;
            // A rank-1 input uses n + Bndx as its only subscript, and block and dim2 are ignored.
            if (InDataX.Rank == 1)
                {
                // The Single branch unboxes to float and then applies an identity cast. The other
                // branches unbox to their own type first and only then convert.
                if (typnam == "System.Single[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Single)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int32[]")
                    {
                    // Int32 values above 2^24 in magnitude can't all be held exactly in a float.
                    // For example, 16777217 becomes 16777216.
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Int32)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Byte[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(byte)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.DateTime[]")
                    {
                    // ToOADate returns the OLE Automation date as a double: a day count with the
                    // time of day as the fraction. Narrowing to float keeps about seven
                    // significant digits, so a day count near 45000 is held to steps of 2^-8 day,
                    // about 5.6 minutes.
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)((DateTime)InDataX.GetValue(n + Bndx)).ToOADate();
                    }
                else if (typnam == "System.Double[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Double)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Int16)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int64[]")
                    {
                    // Int64 values always fit within the float range but round to a 24-bit
                    // mantissa, so large counts or ticks lose their low digits.
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(long)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt16)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt32[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt32)InDataX.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt64[]")
                    {
                    // UInt64 values up to about 1.8e19 also fit the float range, with the same
                    // rounding as Int64.
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt64)InDataX.GetValue(n + Bndx);
                    }
                }
            else if (InDataX.Rank == 2)
                {
                if (typnam == "System.Single[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Single)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Int32)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Byte[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(byte)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.DateTime[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)((DateTime)InDataX.GetValue(n + Bndx, block)).ToOADate();
                    }
                else if (typnam == "System.Double[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Double)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Int16)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(long)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt16)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt32)InDataX.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt64)InDataX.GetValue(n + Bndx, block);
                    }
                }
            else if (InDataX.Rank == 3)
                {
                if (typnam == "System.Single[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Single)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Int32)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Byte[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(byte)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.DateTime[,,]")
                    {
                    // DateTime data here also becomes an OLE Automation day count narrowed to
                    // float, with the same loss of time resolution as the rank-1 case.
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)((DateTime)InDataX.GetValue(n + Bndx, block, dim2)).ToOADate();
                    }
                else if (typnam == "System.Double[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Double)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(Int16)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(long)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt16)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt32)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].X = (float)(UInt64)InDataX.GetValue(n + Bndx, block, dim2);
                    }
                }
			}
        /// <summary> This function generates x values from the spacing and Xbegin and writes them into the one-dimensional 
        ///           array.
        ///           The y values are in array InDataY.
        /// </summary>
        /// <param name="XSpacing">Spacing between points. If the value XspacingLogLin is 1, this value gives the
        ///           common exponent for the logarithm.</param>
        /// <param name="Bndx">This value is added to the index of the input array.</param>
        /// <param name="block">Not used.</param>
        /// <param name="dim2">Not used.</param>
        /// <param name="OutData">Output array.  Must be dimensioned at least the number of points from the point at index Bndx in the input array.</param>
        private void ArrXToFloat(float XSpacing, int Bndx, int block, int dim2, System.Drawing.PointF[] OutData)
			{
			// X values are built from the fields XspacingLogLin and Xbegin instead of from data,
			// so an evenly spaced axis needs no X array. block and dim2 are accepted only so that
			// both overloads share one parameter list. Output slot n stands for sample n + Bndx,
			// so a run that starts partway through the data still gets that sample's X position.
			int n;
			// As in the Array overload, the length of OutData alone sets how many X values are
			// produced. No input array limits it here.
			int ndata = OutData.GetUpperBound (0) + 1;
			// When XspacingLogLin is exactly 1, the spacing acts as a ratio between neighbouring
			// points. Any other value, including 0 and 2, selects the linear branch.
			if (XspacingLogLin == 1)
				{
				// X = Xbegin · XSpacing^(n+Bndx). With XSpacing 10, Xbegin 2 and Bndx 0, the
				// values are 2, 20, 200. Math.Pow works in double, and its result is cast to float
				// before the multiply, so a power beyond the float range such as 10^39 becomes
				// infinity. A negative XSpacing gives alternating signs.
				for (n = 0; n < ndata; n++) OutData[n].X = (float)Math.Pow (XSpacing, n + Bndx) * Xbegin;
				}
			else
				{
				// X = XSpacing·(n+Bndx) + Xbegin. With XSpacing 0.5, Xbegin 1 and Bndx 2, three
				// points get X = 2, 2.5 and 3.
				for (n = 0; n < ndata; n++) OutData[n].X = XSpacing * (n + Bndx) + Xbegin;
				}
			}
        /// <summary>Converts the y values of the two-dimensional array InDataY into floating point and writes them into the 
        /// one-dimensional array.
        /// The x values are in array InDataX or are generated by the function ArrXToFloat(Float
        /// XSpacing, ...).
        /// </summary>
        /// <param name="InDataY">Input y array</param>
        /// <param name="Bndx">This value is added to the index of the input array.</param>
        /// <param name="block">Index in the second dimension of the two-dimensional array.</param>
        /// <param name="dim2">Index in the third dimension of the three-dimensional array.</param>
        /// <param name="OutData">Output array.  Must be dimensioned at least the number of points from the point at index Bndx in the input array.</param>
		private void ArrYToFloat(Array InDataY, int Bndx, int block, int dim2, System.Drawing.PointF[] OutData)
            {
            // Works like ArrXToFloat(Array) but writes only the Y field, leaving X as set by
            // either X overload. The two methods touch different fields, so they can run in either
            // order on the same PointF array. Both take their count from that array, so the X and
            // Y inputs must each reach index Bndx + length - 1.
            int n;
            // The count comes from OutData here as well. A Y array shorter than the X array can't
            // be covered by a shorter OutData unless both calls share that shorter length.
            int ndata = OutData.GetUpperBound(0) + 1;
            // Dispatch follows the same exact type name match, and an unmatched type or rank
            // leaves every Y untouched without an error.
            string typnam = InDataY.GetType().FullName;
            if (InDataY.Rank == 1)
                {
                if (typnam == "System.Single[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Single)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int32[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int32)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Byte[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(byte)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.DateTime[]")
                    {
                    // A DateTime Y value becomes the same float day count as a DateTime X value,
                    // so dates on either axis share one numeric unit.
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)((DateTime)InDataY.GetValue(n + Bndx)).ToOADate();
                    }
                else if (typnam == "System.Double[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Double)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int16)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int64[]")
                    {
                    // Int64 and the long keyword name the same type, so this branch converts
                    // exactly as the X version does.
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int64)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt16)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt32[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt32)InDataY.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt64[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt64)InDataY.GetValue(n + Bndx);
                    }
                }
            else if (InDataY.Rank == 2)
                {
                // A rank-2 Y input reads the run at second index block, so successive calls with
                // block 0, 1, 2 take successive series from one [points, series] array.
                if (typnam == "System.Single[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Single)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int32)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Byte[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(byte)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.DateTime[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)((DateTime)InDataY.GetValue(n + Bndx, block)).ToOADate();
                    }
                else if (typnam == "System.Double[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Double)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int16)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int64)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt16)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt32)InDataY.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt64)InDataY.GetValue(n + Bndx, block);
                    }
                }
            else if (InDataY.Rank == 3)
                {
                // A rank-3 Y input holds both block and dim2 fixed. An index outside either
                // dimension throws on the first read.
                if (typnam == "System.Single[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Single)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int32)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Byte[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(byte)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.DateTime[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)((DateTime)InDataY.GetValue(n + Bndx, block, dim2)).ToOADate();
                    }
                else if (typnam == "System.Double[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Double)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int16)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(Int64)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt16)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt32)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n].Y = (float)(UInt64)InDataY.GetValue(n + Bndx, block, dim2);
                    }
                }
            }
        /// <summary>Converts the input array of unknown type into floating point and writes them into the 
        /// one-dimensional array.
        /// </summary>
        /// <param name="InData">Input array. Works only for supported array types.</param>
        /// <param name="Bndx">This value is added to the index of the input array.</param>
        /// <param name="block">Index in the second dimension of the two-dimensional array.</param>
        /// <param name="dim2">Index in the third dimension of the three-dimensional array.</param>
        /// <param name="OutData">Output array.  Must be dimensioned at least the number of points from the point at index Bndx in the input array.</param>
        /// <<p>If the input array contains types DateTime and Double, this function converts the DateTime value to the 
        ///           Excel time.  This is the number of days since December 30, 1899.</p>
        private void ArrToFloat(Array InData, int Bndx, int block, int dim2, float[] OutData)
			{
			// Fills a plain float array, one value per slot, instead of a PointF field. Integer
			// elements convert to float implicitly after unboxing, and Double needs an explicit
			// narrowing cast because that conversion is not implicit. As in the converters above,
			// an unmatched type or rank leaves OutData unchanged.
			int n;
			// An OutData of length 0 reads nothing. A longer one needs the input to reach index
			// Bndx + length - 1 in the first dimension.
			int ndata = OutData.GetUpperBound (0) + 1;
			string typnam = InData.GetType().FullName;
            if (InData.Rank == 1)
                {
                if (typnam == "System.Single[]")
                    {
                    // A Single element needs only the unbox, since the target already has that
                    // type.
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int32[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int32)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Byte[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (byte)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.DateTime[]")
                    {
                    // The DateTime case narrows the OLE Automation day count to float, so near a
                    // day count of 45000 the time of day moves in steps of about 5.6 minutes.
                    for (n = 0; n < ndata; n++) OutData[n] = (float)((DateTime)InData.GetValue(n + Bndx)).ToOADate();
                    }
                else if (typnam == "System.Double[]")
                    {
                    // The value is unboxed as double and then rounded to the nearest float. For
                    // example, 1e39 becomes infinity, and 0.1 becomes 0.100000001 when read back.
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)(Double)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int16)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int64[]")
                    {
                    // Int64 converts to float implicitly but rounds to 24 bits of mantissa, so
                    // 16777217 is stored as 16777216.
                    for (n = 0; n < ndata; n++) OutData[n] = (Int64)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt16)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt32[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt32)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt64[]")
                    {
                    // UInt64 also converts implicitly, with the same rounding for values above
                    // 2^24.
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt64)InData.GetValue(n + Bndx);
                    }
                }
            else if (InData.Rank == 2)
                {
                // Rank-2 input reads along the first dimension at second index block.
                if (typnam == "System.Single[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int32)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Byte[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (byte)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.DateTime[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (float)((DateTime)InData.GetValue(n + Bndx, block)).ToOADate();
                    }
                else if (typnam == "System.Double[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)(Double)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int16)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int64)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt16)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt32)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt64)InData.GetValue(n + Bndx, block);
                    }
                }
            else if (InData.Rank == 3)
                {
                // Rank-3 input reads along the first dimension with block and dim2 fixed.
                if (typnam == "System.Single[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int32)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Byte[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (byte)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.DateTime[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (float)((DateTime)InData.GetValue(n + Bndx, block, dim2)).ToOADate();
                    }
                else if (typnam == "System.Double[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)(Double)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int16)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int64)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt16)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt32)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt64)InData.GetValue(n + Bndx, block, dim2);
                    }
                }
            }
        /// <summary>Converts the input array of unknown type into double and writes them into the 
        /// one-dimensional array.
        /// </summary>
        /// <param name="InData">Input array. Works only for supported array types.</param>
        /// <param name="Bndx">This value is added to the index of the input array.</param>
        /// <param name="block">Index in the second dimension of the two-dimensional array.</param>
        /// <param name="dim2">Index in the third dimension of the three-dimensional array.</param>
        /// <param name="OutData">Output array.  Must be dimensioned at least the number of points from the point at index Bndx in the input array.</param>
        private void ArrToDouble(Array InData, int Bndx, int block, int dim2, double[] OutData)
            {
            // Uses the same type and rank dispatch as ArrToFloat, but the target is double. Single
            // and every integer type up to 32 bits convert exactly, and DateTime keeps the full
            // OLE Automation precision. Int64 and UInt64 values above 2^53 still round. An
            // unmatched type or rank leaves OutData unchanged.
            int n;
            // The length of OutData again sets the number of values read from index Bndx onward.
            int ndata = OutData.GetUpperBound(0) + 1;
            string typnam = InData.GetType().FullName;
            if (InData.Rank == 1)
                {
                if (typnam == "System.Single[]")
                    {
                    // Single widens to double without change, but a float's own rounding is kept,
                    // so 0.1f shows as 0.100000001490116 in the double array.
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int32[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int32)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Byte[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (byte)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.DateTime[]")
                    {
                    // Kept as double, a day count near 45000 resolves to about 2^-37 day, under a
                    // microsecond, compared with minutes in the float converters.
                    for (n = 0; n < ndata; n++) OutData[n] = (Double)((DateTime)InData.GetValue(n + Bndx)).ToOADate();
                    }
                else if (typnam == "System.Double[]")
                    {
                    // A Double element is copied exactly after unboxing.
                    for (n = 0; n < ndata; n++) OutData[n] = (Double)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int16)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.Int64[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int64)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt16[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt16)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt32[]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt32)InData.GetValue(n + Bndx);
                    }
                else if (typnam == "System.UInt64[]")
                    {
                    // UInt64 values fit the double range but round to a 53-bit mantissa, so 2^53 +
                    // 1 becomes 2^53.
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt64)InData.GetValue(n + Bndx);
                    }
                }
            else if (InData.Rank == 2)
                {
                // Rank-2 input reads along the first dimension at second index block.
                if (typnam == "System.Single[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int32)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Byte[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (byte)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.DateTime[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Double)((DateTime)InData.GetValue(n + Bndx, block)).ToOADate();
                    }
                else if (typnam == "System.Double[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Double)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int16)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.Int64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int64)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt16[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt16)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt32[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt32)InData.GetValue(n + Bndx, block);
                    }
                else if (typnam == "System.UInt64[,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt64)InData.GetValue(n + Bndx, block);
                    }
                }
            else if (InData.Rank == 3)
                {
                // Rank-3 input reads along the first dimension with block and dim2 fixed.
                if (typnam == "System.Single[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Single)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int32)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Byte[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (byte)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.DateTime[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Double)((DateTime)InData.GetValue(n + Bndx, block, dim2)).ToOADate();
                    }
                else if (typnam == "System.Double[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Double)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int16)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.Int64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (Int64)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt16[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt16)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt32[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt32)InData.GetValue(n + Bndx, block, dim2);
                    }
                else if (typnam == "System.UInt64[,,]")
                    {
                    for (n = 0; n < ndata; n++) OutData[n] = (UInt64)InData.GetValue(n + Bndx, block, dim2);
                    }
                }
            }
        #endregion
        #region Misc. support functions
        /// <summary>Checks that the scale is in order and defined, otherwise return 
        /// false.</summary>
        /// <returns>True if scale is OK.</returns>
        private bool iScaleCheck()
            {
            // Make sure the scale is defined and the min < max
            if (sc.Xmax == sc.Xmin) return false;
            // Both equality tests run before any swap. A zero-width X or Y range therefore returns
            // false and leaves sc as it was, even if the other axis is reversed. Otherwise
            // reversed limits are swapped in place and true is returned, so a caller gets both the
            // result and an ordered sc.
            if (sc.Ymax == sc.Ymin) return false;
            float tmp;
            // The swap writes back into sc. For example, Xmin 5 and Xmax 1 become Xmin 1 and Xmax
            // 5, and every later reader of sc sees the ordered pair.
            if (sc.Xmax < sc.Xmin)
                {
                tmp = sc.Xmax;
                sc.Xmax = sc.Xmin;
                sc.Xmin = tmp;
               }
            if (sc.Ymax < sc.Ymin)
                {
                tmp = sc.Ymax;
                sc.Ymax = sc.Ymin;
                sc.Ymin = tmp;
                }
            return true;
            }
        /// <summary>Converts the scale from the value in its native units to their logarithms.</summary>
        private void iToLogScale()
            {
            // Each axis whose flag equals exactly 1 is converted, and any other flag value leaves
            // that axis in native units. The logs replace the stored limits, so calling this again
            // on the same sc would take logs of values that are already logarithms.
            if (LogXOn == 1)
                {
                // Convert graph scale to logs
                sc.Xmin = Math.Abs(sc.Xmin);
                // Taking the absolute value and then flooring at 1e-13 keeps Log10 finite. Xmin 0
                // gives -13, Xmin -0.001 gives -3, and Xmax 1000 gives 3.
                if (sc.Xmin < 1e-13) sc.Xmin = 1e-13f;
                sc.Xmin = (float)Math.Log10(sc.Xmin);
                // Min and max are converted separately, so negative limits can reverse their
                // order. Xmin -100 and Xmax 10 become 2 and 1.
                sc.Xmax = Math.Abs(sc.Xmax);
                if (sc.Xmax < 1e-13) sc.Xmax = 1e-13f;
                sc.Xmax = (float)Math.Log10(sc.Xmax);
                }
            if (LogYOn == 1)
                {
                // Convert graph scale to logs
                sc.Ymin = Math.Abs(sc.Ymin);
                // The Y axis follows the same rule as X. A Ymin of 1e-20 is raised to 1e-13 and
                // becomes -13.
                if (sc.Ymin < 1e-13) sc.Ymin = 1e-13f;
                sc.Ymin = (float)Math.Log10(sc.Ymin);
                sc.Ymax = Math.Abs(sc.Ymax);
                if (sc.Ymax < 1e-13) sc.Ymax = 1e-13f;
                sc.Ymax = (float)Math.Log10(sc.Ymax);
                }
            }
        /// <summary> Given the external limits of expected trace index, the Endx and Bndx in the Trace object
        ///           and the trace length, calculate the number of points to plot.
        /// <param name="UBound">Upper value of the plot index (data length)</param>
        /// <param name="LBound">Usually 1.  Rarely something else. This is not checked.</param>
        /// <param name="Bndx">The start or minimum trace index.</param>
        /// <param name="Endx">The end or maximum trace index.</param>
        /// </summary>
        /// <returns>The number of points to plot.</returns>
        private int iDataLength(int UBound, int LBound, out int Bndx, out int Endx)
            {
            // Only copies of the trace limits are adjusted through the out parameters, and trace
            // itself is left unchanged. Reversed limits are swapped first, then the lower end is
            // raised to LBound and the upper end lowered to UBound, both inclusive. With trace
            // Bndx 10, Endx 3, LBound 1 and UBound 8, the swap gives 3..10, Endx is clipped to 8,
            // and 6 is returned.
            Bndx = trace.Bndx;
            Endx = trace.Endx;

            int tmp;
            if (Bndx > Endx)
                {
                // If limits are backwards, swap them
                tmp = Bndx;
                Bndx = Endx;
                Endx = tmp;
                }
            // Each end is clamped on its own side only. A trace range lying wholly outside the
            // bounds gives a count of zero or less: Bndx 20, Endx 30 and UBound 8 leave Endx 8 and
            // return -11. Such a count can't be used as an array length, because new float[-11]
            // throws OverflowException.
            if (Bndx<LBound)  Bndx = LBound;
            if (Endx>UBound)  Endx = UBound;          
            // The +1 counts both ends, since the limits are inclusive: Bndx 3 and Endx 8 cover
            // indices 3 to 8, which is 6 points.
            int ndat = Endx - Bndx+1;

            return ndat;
            }
        #endregion
        }
    }
