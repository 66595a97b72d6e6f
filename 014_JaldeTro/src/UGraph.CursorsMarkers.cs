/*
 * Converts chart data arrays to float buffers, maps pixel positions back to data values and to the
 * nearest sample index, and draws cursors, markers and a text overlay onto a bitmap or Graphics
 * surface. Most public entry points are overload ladders: a UData or DataGroup is unwrapped to a
 * channel's arrays, or to a constant X spacing, and then handed to the array-level method or to
 * internal helpers. Shared state ties the calls together. setSeries sizes trace.Series, which
 * later calls check against. CoordToIndex stores the hit index in curNdx, which PlotCursor reads
 * to place the cursor. The MChart and Chart bitmaps persist across PlotOverLay calls until
 * ClearMarker or other code releases them.
 */
using System;
using System.Text.RegularExpressions;
using System.Drawing;
using System.Drawing.Text;
using System.IO.IsolatedStorage;

namespace JaldeTro
{
    public partial class UGraph
    {
        /// <summary>
        /// Copies one line of values out of a 1-, 2- or 3-dimensional array into OutData as floats.
        /// dimindex chooses the dimension that advances, starting at absolute index Bndx. idx, idx1
        /// and idx2 pin the other dimensions, depending on rank and dimindex. Unrecognised element
        /// types, and rank/dimindex pairs with no branch (rank 1 with dimindex 1 or 2, rank 2 with
        /// dimindex 2), leave OutData untouched. Reading past InData's bounds throws from GetValue.
        /// </summary>
        private void ArrToFloat(int dimindex, Array InData, int Bndx, int idx, int idx1, int idx2, float[] OutData)
        {
            int i;
            int upper;
            string arraytype;

            // The copy length comes from OutData, not InData. With OutData of length 4 and Bndx
            // 10, elements 10 to 13 are read, so the caller must make sure they exist.
            upper = OutData.GetUpperBound(0) + 1;
            // FullName gives strings like "System.Single[,]". This lets one comparison check both
            // element type and rank.
            arraytype = InData.GetType().FullName;

            // dimindex 0 walks the first dimension. For higher ranks the remaining indices are
            // fixed at idx1, and at idx2 for rank 3.
            if (dimindex == 0)
            {
                if (InData.Rank == 1)
                {
                    // Each element type needs its own branch because GetValue returns a boxed
                    // object. Unboxing must name the exact stored type, or it throws
                    // InvalidCastException.
                    if (arraytype == "System.Single[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int32[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            // The int is unboxed exactly and then converted implicitly to float on
                            // assignment. The other integer branches work the same way.
                            OutData[i] = (int)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Byte[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (byte)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.DateTime[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            // DateTime values become OLE Automation dates, which count days as a
                            // double, and are then narrowed to float so time axes can be plotted
                            // as numbers.
                            OutData[i] = (float)((DateTime)InData.GetValue(i + Bndx)).ToOADate();
                            i++;
                        }
                    }
                    else if (arraytype == "System.Double[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            // The boxed double must be unboxed as double first. A direct (float)
                            // cast on the object would throw.
                            OutData[i] = (float)(double)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int16[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int16)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int64[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int64)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt16[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt16)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt32[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt32)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt64[]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt64)InData.GetValue(i + Bndx);
                            i++;
                        }
                    }
                }
                else if (InData.Rank == 2)
                {
                    // For a 2-D array, the first index runs from Bndx and the column stays at
                    // idx1.
                    if (arraytype == "System.Single[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int32[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (int)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Byte[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (byte)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.DateTime[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)((DateTime)InData.GetValue(i + Bndx, idx1)).ToOADate();
                            i++;
                        }
                    }
                    else if (arraytype == "System.Double[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)(double)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int16[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int16)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int64[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int64)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt16[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt16)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt32[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt32)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt64[,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt64)InData.GetValue(i + Bndx, idx1);
                            i++;
                        }
                    }
                }
                else if (InData.Rank == 3)
                {
                    // For a 3-D array, the first index runs and the second and third stay at idx1
                    // and idx2.
                    if (arraytype == "System.Single[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int32[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (int)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Byte[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (byte)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.DateTime[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)((DateTime)InData.GetValue(i + Bndx, idx1, idx2)).ToOADate();
                            i++;
                        }
                    }
                    else if (arraytype == "System.Double[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)(double)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int16[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int16)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int64[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int64)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt16[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt16)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt32[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt32)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt64[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt64)InData.GetValue(i + Bndx, idx1, idx2);
                            i++;
                        }
                    }
                }
            }

            // dimindex 1 walks the second dimension, with the first index held at idx. A 1-D array
            // has no second dimension, so it is skipped.
            if ((dimindex == 1))
            {
                if (InData.Rank != 1)
                {
                    if (InData.Rank == 2)
                    {
                        if (arraytype == "System.Single[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (float)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Int32[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (int)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Byte[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (byte)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.DateTime[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (float)((DateTime)InData.GetValue(idx, i + Bndx)).ToOADate();
                                i++;
                            }
                        }
                        else if (arraytype == "System.Double[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (float)(double)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Int16[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (Int16)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Int64[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (Int64)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.UInt16[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (UInt16)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.UInt32[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (UInt32)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                        else if (arraytype == "System.UInt64[,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (UInt64)InData.GetValue(idx, i + Bndx);
                                i++;
                            }
                        }
                    }
                    else if (InData.Rank == 3)
                    {
                        // In the 3-D case the third index is held at idx2. The middle index is the
                        // one that advances.
                        if (arraytype == "System.Single[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (float)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Int32[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (int)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Byte[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (byte)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.DateTime[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (float)((DateTime)InData.GetValue(idx, i + Bndx, idx2)).ToOADate();
                                i++;
                            }
                        }
                        else if (arraytype == "System.Double[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (float)(double)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Int16[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (Int16)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.Int64[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (Int64)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.UInt16[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (UInt16)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.UInt32[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (UInt32)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                        else if (arraytype == "System.UInt64[,,]")
                        {
                            i = 0;
                            while (i < upper)
                            {
                                OutData[i] = (UInt64)InData.GetValue(idx, i + Bndx, idx2);
                                i++;
                            }
                        }
                    }
                }
            }

            // dimindex 2 walks the third dimension, so only rank-3 arrays are handled, with idx
            // and idx1 fixed.
            if ((dimindex == 2))
            {
                if (InData.Rank == 3)
                {
                    if (arraytype == "System.Single[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int32[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (int)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Byte[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (byte)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.DateTime[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)((DateTime)InData.GetValue(idx, idx1, i + Bndx)).ToOADate();
                            i++;
                        }
                    }
                    else if (arraytype == "System.Double[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (float)(double)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int16[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int16)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.Int64[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (Int64)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt16[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt16)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt32[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt32)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                    else if (arraytype == "System.UInt64[,,]")
                    {
                        i = 0;
                        while (i < upper)
                        {
                            OutData[i] = (UInt64)InData.GetValue(idx, idx1, i + Bndx);
                            i++;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Resets the trace to traceSeriesCnt series, numbered from 0, and fills every slot with
        /// defaultSeriesProperties. Later index checks in CoordToIndex and PlotCursor compare
        /// seriesN against this count.
        /// </summary>
        public void setSeries(int traceSeriesCnt)
        {
            int i;

            trace.SeriesCnt = traceSeriesCnt;
            trace.SeriesBase = 0;
            // A count of 0 produces an empty array and the fill loop does nothing.
            trace.Series = new SeriesProperties[traceSeriesCnt];
           
            // Runs before the fill loop, so anything it prepares is in place before each slot is
            // assigned defaultSeriesProperties.
            SeriesPropInitial();
            for (i = 0; i < trace.SeriesCnt; i++)
            {
                trace.Series[i] = defaultSeriesProperties;
            }
        }

        /// <summary>
        /// Converts a pixel position (xc, yc) into data values X and Y under scale gs. It returns 0
        /// on success, 3 when the scale check fails, and -999 when the pixel lies outside the
        /// plotting grid. X and Y are written only on the success path.
        /// </summary>
        public long CoordToXY(RectangleF rect, ref float X, ref float Y, GraphScale gs, int xc, int yc)
        {
            int NOT_IN_THIS_SPACE;
            float xsca;
            float ysca;
            RectangleF gridrect;

            NOT_IN_THIS_SPACE = -999;
            // The scale is kept in the shared field sc, which the helpers called next and the
            // formulas below read.
            sc = gs;

            if (iScaleCheck() == false) return 3;

            // Runs after the scale check and before the scale factors are taken from sc. In log
            // mode, the sc values used below are exponents, which is why results are raised to 10
            // at the end.
            iToLogScale();
            // The grid is the chart rectangle shrunk by the four margins, which is the area where
            // data is drawn.
            gridrect = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);

            // Edges are truncated to int before comparing, and the edge pixels themselves count as
            // inside.
            if ((xc < (int)gridrect.Left) || (xc > (int)gridrect.Right))
            {
                return NOT_IN_THIS_SPACE;
            }
            if ((yc < (int)gridrect.Top) || (yc > (int)gridrect.Bottom))
            {
                return NOT_IN_THIS_SPACE;
            }

            // Pixels per data unit. Example: grid width 400 with Xmin 0 and Xmax 100 gives 4, so
            // xc 250 on a grid starting at 50 yields X = 200 / 4 + 0 = 50.
            xsca = gridrect.Width / (sc.Xmax - sc.Xmin);
            ysca = gridrect.Height / (sc.Ymax - sc.Ymin);

            X = ((xc - gridrect.Left) / xsca) + sc.Xmin;
            if (LogXOn == 1) X = (float)Math.Pow(10, X);
            // Screen Y grows downward, so the offset from the grid bottom is negated. Example:
            // bottom 300, height 200, Ymin -1, Ymax 1 gives ysca 100, and yc 250 yields (-50 /
            // 100) * -1 + -1 = -0.5.
            Y = ((yc - gridrect.Bottom) / ysca) * -1 + sc.Ymin;
            if (LogYOn == 1) Y = (float)Math.Pow(10, Y);
            return 0;
        }

        /// <summary>
        /// Finds which sample of series seriesN lies nearest to the pixel, using separate X and Y
        /// arrays. The returned position is an absolute array index, which is also stored in curNdx
        /// for PlotCursor. Return codes are -2 for a bad series number, -1 for a series switched
        /// off, and -999 for an empty index window. Any negative value from iCoordToIndex is passed
        /// back unchanged.
        /// </summary>
        public long CoordToIndex(RectangleF rect, Array X, Array Y, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
        {
            int n2;
            int XU, XL, YU, YL, BNDX, ENDX;
            PointF[] data;
            int swap;
            int size;

            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                return -2;
            }

            if (trace.Series[seriesN].OnOff == 0)
            {
                return -1;
            }

            // Only the first dimension's bounds are used. Multi-dimensional arrays are sliced
            // later through arrXDim1/arrXDim2 and arrDim1/arrDim2.
            YU = Y.GetUpperBound(0);
            YL = Y.GetLowerBound(0);
            XU = X.GetUpperBound(0);
            XL = X.GetLowerBound(0);
            BNDX = trace.Bndx;
            ENDX = trace.Endx;
            // The trace window may be stored reversed, so it is ordered low to high before
            // clipping.
            if (BNDX > ENDX)
            {
                swap = BNDX;
                BNDX = ENDX;
                ENDX = swap;
            }
            // The window is clipped to indices valid in both arrays. Example: X 0..99, Y 0..49 and
            // window 120..10 become 10..120, then 10..49, giving size 40.
            if (YL < XL) YL = XL;
            if (BNDX < YL) BNDX = YL;
            if (YU > XU) YU = XU;
            if (ENDX > YU) ENDX = YU;
            size = (ENDX - BNDX + 1);

            // Checked after size is computed but before allocation, so a negative size never
            // reaches the array constructor.
            if (ENDX < BNDX)
            {
                return -999;
            }
            data = new PointF[size];
            // X must be filled before Y from the same BNDX, so that point i of data corresponds to
            // array index BNDX + i for both coordinates.
            ArrXToFloat(X, BNDX, arrXDim1, arrXDim2, data);
            ArrYToFloat(Y, BNDX, arrDim1, arrDim2, data);

            if ((n2 = iCoordToIndex(rect, data, gs, xc, yc, FocusXY, seriesN)) >= 0)
            {
                // iCoordToIndex answers relative to the data buffer. Adding BNDX turns this into
                // an index in the caller's arrays before it is saved as the cursor position.
                n2 = n2 + BNDX;
                curNdx = n2;
            }
            return n2;
        }

        /// <summary>
        /// Same search for evenly spaced data. X values are generated from XSpacing by the
        /// ArrXToFloat overload, so only Y's bounds limit the window.
        /// </summary>
        public long CoordToIndex(RectangleF rect, float XSpacing, Array Y, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
        {
            int n2;
            int YU, YL, BNDX, ENDX;
            PointF[] data;
            int swap;
            int size;

            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                return -2;
            }

            if (trace.Series[seriesN].OnOff == 0)
            {
                return -1;
            }

            YU = Y.GetUpperBound(0);
            YL = Y.GetLowerBound(0);
            BNDX = trace.Bndx;
            ENDX = trace.Endx;
            if (BNDX > ENDX)
            {
                swap = BNDX;
                BNDX = ENDX;
                ENDX = swap;
            }
            if (BNDX < YL) BNDX = YL;
            if (ENDX > YU) ENDX = YU;
            size = (ENDX - BNDX + 1);

            if (ENDX < BNDX)
            {
                return -999;
            }
            data = new PointF[size];
            ArrXToFloat(XSpacing, BNDX, arrXDim1, arrXDim2, data);
            ArrYToFloat(Y, BNDX, arrDim1, arrDim2, data);

            if ((n2 = iCoordToIndex(rect, data, gs, xc, yc, FocusXY, seriesN)) >= 0)
            {
                n2 = n2 + BNDX;
                curNdx = n2;
            }
            return n2;
        }

        /// <summary>
        /// Unwraps a data group. It returns -3 for a null group and -4 when channel seriesN is off.
        /// Otherwise it forwards to the spacing or array overload, which sets curNdx.
        /// </summary>
        public long CoordToIndex(RectangleF rect, UDataClass.DataGroup UDataGroup, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
        {
            long i;

            if (UDataGroup == null) return -3;
            if (UDataGroup.isChOn(seriesN) == false) return -4;

            // DataType 0 marks a group whose X axis is the constant XSpacing. Any other value uses
            // the channel's own X array.
            if (UDataGroup.DataType == 0)
            {
                i = CoordToIndex(rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, gs, xc, yc, FocusXY, seriesN);
                return i;
            }
            else
            {
                i = CoordToIndex(rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, gs, xc, yc, FocusXY, seriesN);
                return i;
            }
        }

        /// <summary>
        /// Plots one group against another: the Y values of the X group's channel become the X
        /// coordinates. Both groups must be non-null and have channel seriesN on.
        /// </summary>
        public long CoordToIndex(RectangleF rect, UDataClass.DataGroup XUDataGroup, UDataClass.DataGroup YUDataGroup, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
        {
            long i;

            if (XUDataGroup == null) return -3;
            if (YUDataGroup == null) return -3;
            if (XUDataGroup.isChOn(seriesN) == false) return -4;
            if (YUDataGroup.isChOn(seriesN) == false) return -4;

            i = CoordToIndex(rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, gs, xc, yc, FocusXY, seriesN);
            return i;
        }

        /// <summary>
        /// Picks group groupIndex from udata and forwards. The index is only checked by the Group
        /// indexer itself.
        /// </summary>
        public long CoordToIndex(RectangleF rect, UDataClass.UData udata, int groupIndex, GraphScale gs, int xc, int yc, int FocusXY, int seriesN)
        {
            long i;

            if (udata == null) return -3;

            i = CoordToIndex(rect, udata.Group[groupIndex], gs, xc, yc, FocusXY, seriesN);
            return i;
        }

        /// <summary>
        /// Releases the horizontal and vertical cursor objects. Fields are nulled so a repeated
        /// call skips them instead of disposing twice.
        /// </summary>
        public void cursorReset()
        {
            if (Hcursor != null) { Hcursor.Dispose(); Hcursor = null; }
            if (Vcursor != null) { Vcursor.Dispose(); Vcursor = null; }
        }

        /// <summary>
        /// Draws the cursor at data values X1, Y1 on a bitmap. Unlike the other overloads, it does
        /// not check cursorOnOff or the series number first.
        /// </summary>
        public long PlotCursor(Bitmap OChart, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
        {
            long x;
            x = iPlotCursor(OChart, rect, X1, Y1, gs, seriesN);
            return x;
        }

        /// <summary>
        /// Draws the cursor at sample curNdx of series seriesN, usually the index found by the last
        /// CoordToIndex call. It returns 0 when cursors are off or the surface is neither Bitmap
        /// nor Graphics, and -2 or -1 for a bad or disabled series. Otherwise it returns
        /// iPlotCursor's result.
        /// </summary>
        public long PlotCursor(object drawsurface, RectangleF rect, Array X, Array Y, GraphScale gs, int seriesN)
        {
            float Vc;
            float Vv;
            int tmpCrsr;
            int YU, YL, XU, XL;
            long q = 0;

            // With cursors disabled this returns 0, which is also the value of a normal draw, so
            // callers cannot tell the two apart from the code.
            if (cursorOnOff != 1) return 0;

            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                return -2;
            }

            if (trace.Series[seriesN].OnOff == 0)
            {
                return -1;
            }

            YU = Y.GetUpperBound(0);
            YL = Y.GetLowerBound(0);
            XU = X.GetUpperBound(0);
            XL = X.GetLowerBound(0);

            // As in CoordToIndex, the valid range is the overlap of X's and Y's first-dimension
            // bounds.
            if (YL < XL) YL = XL;
            if (YU > XU) YU = XU;

            tmpCrsr = curNdx;
            // A stale or unset cursor index falls back to the lowest shared index rather than
            // reading out of range. Example: curNdx 500 with bounds 0..99 draws at index 0.
            if ((curNdx < YL) || (curNdx > YU)) tmpCrsr = YL;
            // Vcasting reads one element as float, using the same dimension slices as ArrXToFloat
            // and ArrYToFloat.
            Vc = Vcasting(X, tmpCrsr, arrXDim1, arrXDim2);
            Vv = Vcasting(Y, tmpCrsr, arrDim1, arrDim2);

            // The surface is chosen by the runtime type's short name. Bitmap targets are handed
            // straight to the bitmap drawer.
            if (drawsurface.GetType().Name == "Bitmap")
            {
                Bitmap g = (Bitmap)drawsurface;
                return iPlotCursor(g, rect, Vc, Vv, gs, seriesN);
            }
            if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                // On a live Graphics, UnBuffered runs first with the same rectangle, then the
                // cursor is drawn on top.
                UnBuffered(g, rect);
                return iPlotCursor(g, rect, Vc, Vv, gs, seriesN);
            }
            return q;
        }

        /// <summary>
        /// Cursor drawing for evenly spaced data. The X value is computed from the sample index
        /// instead of being read from an array.
        /// </summary>
        public long PlotCursor(object drawsurface, RectangleF rect, float XSpacing, Array Y, GraphScale gs, int seriesN)
        {
            float Vc;
            float Vv;
            int tmpCrsr;
            int YU, YL;
            long q = 0;

            if (cursorOnOff != 1) return 0;

            if (seriesN >= trace.SeriesCnt || seriesN < 0)
            {
                return -2;
            }

            if (trace.Series[seriesN].OnOff == 0)
            {
                return -1;
            }

            YU = Y.GetUpperBound(0);
            YL = Y.GetLowerBound(0);
            tmpCrsr = curNdx;
            if ((curNdx < YL) || (curNdx > YU)) tmpCrsr = YL;
            // With XspacingLogLin 1, X grows geometrically: spacing 2, Xbegin 10 and index 3 give
            // 2^3 * 10 = 80. Otherwise it grows linearly: spacing 0.5, Xbegin 10 and index 4 give
            // 12. The index is absolute, not relative to YL.
            if (XspacingLogLin == 1)
            {
                Vc = (float)Math.Pow(XSpacing, tmpCrsr) * Xbegin;
            }
            else
            {
                Vc = XSpacing * tmpCrsr + Xbegin;
            }
            Vv = Vcasting(Y, tmpCrsr, arrDim1, arrDim2);

            if (drawsurface.GetType().Name == "Bitmap")
            {
                Bitmap g = (Bitmap)drawsurface;
                return iPlotCursor(g, rect, Vc, Vv, gs, seriesN);
            }
            if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                UnBuffered(g, rect);
                return iPlotCursor(g, rect, Vc, Vv, gs, seriesN);
            }
            return q;
        }

        public long PlotCursor(object drawsurface, RectangleF rect, UDataClass.DataGroup UDataGroup, GraphScale gs, int seriesN)
        {
            long i;

            // The cursor switch is checked before the group, so with cursors off even a null group
            // returns 0.
            if (cursorOnOff != 1) return 0;
            if (UDataGroup == null) return -3;
            if (UDataGroup.isChOn(seriesN) == false) return -4;

            // Same DataType rule as CoordToIndex: 0 uses XSpacing, anything else uses the
            // channel's X array.
            if (UDataGroup.DataType == 0)
            {
                i = PlotCursor(drawsurface, rect, UDataGroup.XSpacing, UDataGroup.CH[seriesN].Y, gs, seriesN);
                return i;
            }
            else
            {
                i = PlotCursor(drawsurface, rect, UDataGroup.CH[seriesN].X, UDataGroup.CH[seriesN].Y, gs, seriesN);
                return i;
            }
        }

        public long PlotCursor(object drawsurface, RectangleF rect, UDataClass.DataGroup XUDataGroup, UDataClass.DataGroup YUDataGroup, GraphScale gs, int seriesN)
        {
            long i;

            if (cursorOnOff != 1) return 0;
            if (XUDataGroup == null) return -3;
            if (YUDataGroup == null) return -3;
            if (XUDataGroup.isChOn(seriesN) == false) return -4;
            if (YUDataGroup.isChOn(seriesN) == false) return -4;

            // The X group's channel Y values serve as X coordinates, matching the two-group
            // CoordToIndex.
            i = PlotCursor(drawsurface, rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, gs, seriesN);
            return i;
        }

        /// <summary>
        /// Selects udata.Group[groupIndex] and delegates. The cursor switch is tested first.
        /// </summary>
        public long PlotCursor(object drawsurface, RectangleF rect, UDataClass.UData udata, int groupIndex, GraphScale gs, int seriesN)
        {
            long i;

            if (cursorOnOff != 1) return 0;
            if (udata == null) return -3;

            i = PlotCursor(drawsurface, rect, udata.Group[groupIndex], gs, seriesN);
            return i;
        }

        /// <summary>
        /// Draws the cursor directly at pixel (xc, yc) with no series, index or cursorOnOff checks.
        /// Unsupported surface types return 0.
        /// </summary>
        public long PlotCursorAtC(object drawsurface, RectangleF rect, int xc, int yc)
        {
            long q = 0;

            if (drawsurface.GetType().Name == "Bitmap")
            {
                Bitmap g = (Bitmap)drawsurface;
                return iPlotCursor(g, rect, xc, yc);
            }
            if (drawsurface.GetType().Name == "Graphics")
            {
                Graphics g = (Graphics)drawsurface;
                UnBuffered(g, rect);
                return iPlotCursor(g, rect, xc, yc);
            }
            return q;
        }

        /// <summary>
        /// Disposes the marker bitmap MChart and nulls it. The next PlotOverLay call in mode -1
        /// then allocates a fresh one.
        /// </summary>
        public void ClearMarker()
        {
            if (MChart != null) { MChart.Dispose(); MChart = null; }
        }

        /// <summary>
        /// Forwards marker drawing for sample mindex of X/Y arrays to oPlotMarker. mode and all
        /// checks are handled there.
        /// </summary>
        public long PlotMarker(int mode, object drawsurface, RectangleF rect, Array X, Array Y, long mindex, GraphScale gs, int seriesN)
        {
            long i;
            i = oPlotMarker(mode, drawsurface, rect, X, Y, mindex, gs, seriesN);
            return i;
        }

        public long PlotMarker(int mode, object drawsurface, RectangleF rect, UDataClass.DataGroup UDataGroup, long mindex, GraphScale gs, int seriesN)
        {
            long i;

            i = oPlotMarker(mode, drawsurface, rect, UDataGroup, mindex, gs, seriesN);
            return i;
        }

        /// <summary>
        /// Validates both groups and channel seriesN (-3 for null, -4 for off), then uses each
        /// group's Y array, as the cursor overload does.
        /// </summary>
        public long PlotMarker(int mode, object drawsurface, RectangleF rect, UDataClass.DataGroup XUDataGroup, UDataClass.DataGroup YUDataGroup, long mindex, GraphScale gs, int seriesN)
        {
            long i;

            if (XUDataGroup == null) return -3;
            if (YUDataGroup == null) return -3;
            if (XUDataGroup.isChOn(seriesN) == false) return -4;
            if (YUDataGroup.isChOn(seriesN) == false) return -4;

            i = PlotMarker(mode, drawsurface, rect, XUDataGroup.CH[seriesN].Y, YUDataGroup.CH[seriesN].Y, mindex, gs, seriesN);
            return i;
        }

        /// <summary>
        /// Selects udata.Group[groupIndex] and forwards to the single-group overload. It returns -3
        /// when udata is null.
        /// </summary>
        public long PlotMarker(int mode, object drawsurface, RectangleF rect, UDataClass.UData udata, int groupIndex, long mindex, GraphScale gs, int seriesN)
        {
            long i;

            if (udata == null) return -3;

            i = PlotMarker(mode, drawsurface, rect, udata.Group[groupIndex], mindex, gs, seriesN);
            return i;
        }

        public long PlotMarker(int mode, object drawsurface, RectangleF rect, float XSpacing, Array Y, long mindex, GraphScale gs, int seriesN)
        {
            long i;

            i = oPlotMarker(mode, drawsurface, rect, XSpacing, Y, mindex, gs, seriesN);
            return i;
        }

        /// <summary>
        /// Draws a marker at explicit data values X1, Y1 instead of at a sample index.
        /// </summary>
        public long PlotMarker(int mode, object drawsurface, RectangleF rect, float X1, float Y1, GraphScale gs, int seriesN)
        {
            long i;
            i = iPlotMarker(mode, drawsurface, rect, X1, Y1, gs, seriesN);
            return i;
        }

        /// <summary>
        /// Draws a filled box with overlay.Text. Mode 1 draws it straight onto g. Mode -1 draws
        /// into the marker bitmap MChart, and any other mode draws into Chart. Bitmaps are created
        /// only when null, so later calls paint over what is already there. It always returns 0.
        /// </summary>
        public long PlotOverLay(int mode, Graphics g, RectangleF rect, int Transparent)
        {
            Graphics gr;
            SolidBrush bk;
            SolidBrush tx;
            Font fo;
            RectangleF recB;
            PointF po;
            StringFormat sf;
            RectangleF grid;

            // The grid rectangle is the chart area minus margins. It places zone 0 and sizes the
            // bitmaps when BMType is 1.
            grid = new RectangleF(rect.Left + Margin.Left, rect.Top + Margin.Top, rect.Width - Margin.Left - Margin.Right, rect.Height - Margin.Top - Margin.Bottom);
            bk = new SolidBrush(overlay.BackColor);
            tx = new SolidBrush(overlay.TextColor);
            fo = overlay.TextFont;
            sf = new StringFormat();
            // Default position is the raw offsets. Only the BMType 1 bitmap path keeps it, since
            // that bitmap's origin is the grid corner.
            po = new PointF(overlay.HOffset, overlay.VOffset);

            if (mode == 1)
            {
                // An out-of-range zone is written back to overlay.Zone as 0, so the correction
                // persists for later calls.
                if ((overlay.Zone < 0) || (overlay.Zone > 3))
                {
                    overlay.Zone = 0;
                }

                // Zones: 0 is the grid's top-left, 1 the chart's top-left, 2 the top of the right
                // margin, 3 the left end of the bottom margin. Each is shifted by HOffset and
                // VOffset.
                if (overlay.Zone == 0)
                {
                    po = new PointF(grid.Left + overlay.HOffset, grid.Top + overlay.VOffset);
                }
                if (overlay.Zone == 1)
                {
                    po = new PointF(rect.Left + overlay.HOffset, rect.Top + overlay.VOffset);
                }
                if (overlay.Zone == 2)
                {
                    po = new PointF(rect.Right - Margin.Right + overlay.HOffset, rect.Top + overlay.VOffset);
                }
                if (overlay.Zone == 3)
                {
                    po = new PointF(rect.Left + overlay.HOffset, rect.Bottom - Margin.Bottom + overlay.VOffset);
                }

                recB = new RectangleF(po.X, po.Y, overlay.Width, overlay.Height);

                gr = g;

                gr.FillRectangle(bk, recB);
                gr.DrawString(overlay.Text, fo, tx, recB, sf);
            }
            else
            {
                // With BMType 1 the bitmaps match the grid size. Otherwise they match the whole
                // chart rectangle and use zone placement.
                if (BMType == 1)
                {
                    recB = new RectangleF(po.X, po.Y, overlay.Width, overlay.Height);

                    if (mode == -1)
                    {
                        if (MChart == null)
                        {
                            // The bitmap is created compatible with g, so it takes g's resolution.
                            MChart = new Bitmap((int)grid.Width, (int)grid.Height, g);
                        }
                        gr = Graphics.FromImage(MChart);
                        gr.FillRectangle(bk, recB);
                        gr.DrawString(overlay.Text, fo, tx, recB, sf);
                        // Each temporary Graphics is disposed right after drawing, which releases
                        // the bitmap for other code that draws it.
                        gr.Dispose();
                    }
                    else
                    {
                        if (Chart == null)
                        {
                            Chart = new Bitmap((int)grid.Width, (int)grid.Height, g);
                            // Pixels of the graph colour in Chart are made transparent when it is
                            // created, so a newly allocated Chart does not hide what lies beneath
                            // when composited.
                            Chart.MakeTransparent(Properties.GraphColor);
                        }
                        gr = Graphics.FromImage(Chart);
                        gr.FillRectangle(bk, recB);
                        gr.DrawString(overlay.Text, fo, tx, recB, sf);
                        gr.Dispose();
                    }
                }
                else
                {
                    if ((overlay.Zone < 0) || (overlay.Zone > 3))
                    {
                        overlay.Zone = 0;
                    }

                    if (overlay.Zone == 0)
                    {
                        po = new PointF(grid.Left + overlay.HOffset, grid.Top + overlay.VOffset);
                    }
                    if (overlay.Zone == 1)
                    {
                        po = new PointF(rect.Left + overlay.HOffset, rect.Top + overlay.VOffset);
                    }
                    if (overlay.Zone == 2)
                    {
                        po = new PointF(rect.Right - Margin.Right + overlay.HOffset, rect.Top + overlay.VOffset);
                    }
                    if (overlay.Zone == 3)
                    {
                        po = new PointF(rect.Left + overlay.HOffset, rect.Bottom - Margin.Bottom + overlay.VOffset);
                    }

                    recB = new RectangleF(po.X, po.Y, overlay.Width, overlay.Height);

                    if (mode == -1)
                    {
                        if (MChart == null)
                        {
                            // Sized to the full chart rectangle, unlike the grid-sized BMType 1
                            // bitmap.
                            MChart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                        }
                        gr = Graphics.FromImage(MChart);
                        gr.FillRectangle(bk, recB);
                        gr.DrawString(overlay.Text, fo, tx, recB, sf);
                        gr.Dispose();
                    }
                    else
                    {
                        if (Chart == null)
                        {
                            Chart = new Bitmap((int)rect.Width, (int)rect.Height, g);
                            Chart.MakeTransparent(Properties.GraphColor);
                        }
                        gr = Graphics.FromImage(Chart);
                        gr.FillRectangle(bk, recB);
                        gr.DrawString(overlay.Text, fo, tx, recB, sf);
                        gr.Dispose();
                    }
                }
                // With buffering off, UnBuffered is called on g with the chart rectangle after the
                // bitmap has been drawn. Mode 1 already drew on g and skips this.
                if (bufferOnOff == 0)
                {
                    UnBuffered(g, rect);

                }
            }

            tx.Dispose();
            return 0;
        }
    }
}
