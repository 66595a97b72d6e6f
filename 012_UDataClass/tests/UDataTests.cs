/*
 * Xunit tests for UData. They cover groups of channels sized by dimData from the shared header,
 * the channel map, min and max searches, and binary descriptor-and-data round trips through a
 * stream. They also cover UFF58 text and binary export and import, and writing and extending an
 * LTH file. NewData builds the common fixture. Streams are written in order, descriptor first and
 * then per-group headers or data. They are read back from position 0 with calls that mirror the
 * writes in the same order.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using UDataClass;
using Xunit;

public class UDataTests
{
    // Two groups of 40 channels, with channels 0, 2 and 35 on; each channel has 4 doubles over a
    // shared X of singles.
    static UData NewData(bool multiBlock = false)
    {
        var ud = new UData { DataGroupCnt = 2, MaxCH = 40 };
        ud.header.DataCHCnt = 40;
        // A map of 5 is binary 101, so channels 0 and 2 are on; setChOn adds channel 35.
        ud.header.DataCHMap = 5;
        ud.header.DataLength = 4;
        ud.header.DataBlockCnt = 2;
        ud.header.DataType = (int)UData.DataType.XYYY;
        ud.header.YType = (int)UData.ValueType.DOUBLE;
        ud.header.XType = (int)UData.ValueType.SINGLE;
        ud.setChOn(35);
        // dimData allocates group 0 from the header and returns 0 on success; with multiBlock the
        // arrays are two-dimensional, which is why Set checks the rank.
        Assert.Equal(0, ud.dimData(0, 0, multiBlock));
        for (int b = 0; b < (multiBlock ? 2 : 1); b++)
            for (int i = 0; i < 4; i++)
            {
                foreach (int ch in new[] { 0, 2, 35 })
                    Set(ud.Group[0].CH[ch].Y, ch * 10.0 + i - b * 100, i, b);
                // X runs 0, 0.5, 1, 1.5 in block 0 and 1 to 2.5 in block 1.
                Set(ud.Group[0].X, i * 0.5f + b, i, b);
            }
        return ud;
    }

    static void Set(Array a, object v, int i, int b)
    {
        if (a.Rank == 2) a.SetValue(v, i, b); else a.SetValue(v, i);
    }

    [Fact]
    public void HoldsGroupsOfChannels()
    {
        var ud = NewData();
        var g = ud.Group[0];
        // IsGroupOn returns a long flag, 1 or 0, not a bool.
        Assert.Equal(new long[] { 1, 0 }, new[] { ud.IsGroupOn(0), ud.IsGroupOn(1) });
        Assert.Equal(3, g.ChOnCount);
        Assert.IsType<double[]>(g.CH[2].Y);
        // A channel that is off in the map gets no array at all.
        Assert.Null(g.CH[1]);
        // Every channel refers to the group's single X array, not to a copy.
        Assert.Same(g.X, g.CH[35].X);
        // Channel -1 searches all channels: 353 comes from channel 35, sample 3.
        Assert.Equal(353.0f, ud.MaxY(0, -1));
        int at;
        Assert.Equal(20.0f, ud.MinY(0, 2, 0, out at));
        Assert.Equal(0, at);
        Assert.Equal(1.5f, ud.MaxX(0, 0));
        // Deleting the data switches the group off.
        Assert.Equal(0, ud.DeleteData(0, 0));
        Assert.Equal(0, ud.IsGroupOn(0));
    }

    [Fact]
    public void KeepsTheChannelMap()
    {
        var ud = NewData();
        ud.setChOn(1);
        ud.setChOff(0);
        ud.setChOn(33);
        // 6 is binary 110, channels 1 and 2; channels 33 and 35 leave this value unchanged.
        Assert.Equal(6, ud.header.DataCHMap);
        // Group 1 is allocated after the map changes, so it takes the map as it stands now:
        // channels 1, 2, 33 and 35 on, 0 off.
        ud.dimData(1, 1, false);
        Assert.Equal(new long[] { 0, 1, 1, 1, 1 }, new[] { 0, 1, 2, 33, 35 }.Select(ch => ud.IsChOn(1, ch)));
        // Group 0 keeps its own map; channels are added and removed one at a time.
        Assert.Equal(0, ud.DeleteCH(0, 2));
        Assert.Equal(0, ud.redimCH(0, 1));
        Assert.Equal(0, ud.redimCH(0, 39));
        // The group's own map now reads 3, channels 0 and 1; the header map is not touched by
        // these per-group calls.
        Assert.Equal(3, ud.Group[0].DataCHMap);
        Assert.Equal(new long[] { 1, 1, 0, 1, 1 }, new[] { 0, 1, 2, 35, 39 }.Select(ch => ud.IsChOn(0, ch)));
        // A channel added by redimCH is sized to the header's DataLength of 4.
        Assert.Equal(4, ud.Group[0].CH[39].Y.Length);
    }

    [Fact]
    public void WritesAndReadsTheBinaryFile()
    {
        var ud = NewData();
        ud.Group[0].Description = "drop test";
        var ms = new MemoryStream();
        ud.WriteDescriptorToFile(ms);
        Assert.Equal(0, ud.WriteDataToFile(ms, 0, 0));
        // Group 1 was never allocated, so writing it returns 4; the reader makes the same call in
        // the same order and gets the same 4.
        Assert.Equal(4, ud.WriteDataToFile(ms, 1, 0));
        var rd = new UData();
        ms.Position = 0;
        rd.ReadDescriptorfromFile(ms);
        // Only group 0 is present, so the map is 1; the data reads after it still succeed.
        Assert.Equal(1, rd.groupMapinFile(ms));
        Assert.Equal(0, rd.ReadDatafromFile(ms, 0, 0));
        Assert.Equal(4, rd.ReadDatafromFile(ms, 1, 0));
        var g = rd.Group[0];
        // The description comes back padded, hence Trim.
        Assert.Equal("drop test", g.Description.Trim());
        Assert.Equal(new[] { 40, 5, 4, 40 }, new[] { g.DataCHCnt, g.DataCHMap, g.DataLength, g.MaxCH });
        foreach (int ch in new[] { 0, 2, 35 })
            Assert.Equal(ud.Group[0].CH[ch].Y, g.CH[ch].Y);
        Assert.Equal(ud.Group[0].X, g.X);
        Assert.Null(g.CH[1]);
    }

    [Fact]
    public void ReadsTheGroupMapBack()
    {
        // 64 groups still fit the descriptor's bit map, so no extended map is written.
        var ud = NewData();
        ud.DataGroupCnt = 64;
        // Only group 63 is allocated, after the group count is raised to 64.
        ud.dimData(63, 63, false);
        var ms = new MemoryStream();
        ud.WriteDescriptorToFile(ms);
        Assert.Equal(0, ud.WriteHeaderToFile(ms, 63));
        var want = Enumerable.Range(0, 64).Select(i => (byte)(i == 63 ? 1 : 0));
        var rd = new UData();
        ms.Position = 0;
        rd.getDescriptorfromFile(ms, out byte[] map);
        Assert.Equal(want, map);
        // Bit 63 alone, read as a signed 64-bit mask, is 1L << 63, which is long.MinValue.
        Assert.Equal(long.MinValue, rd.groupMapinFile(ms, out map));
        Assert.Equal(want, map);
    }

    [Fact]
    public void FindsTheMaxWithinARange()
    {
        var ud = NewData();
        // The 999 at sample 0 lies outside the range 1 to 3 searched below.
        ud.Group[0].CH[0].Y = new double[] { 999, 5, 4, 3 };
        int at;
        Assert.Equal(5.0f, ud.MaxY(0, 0, 0, out at, 1, 3));
        Assert.Equal(1, at);
        // 353 sits at sample 3, so the range includes its end; at gives the sample index, not the
        // channel.
        Assert.Equal(353.0f, ud.MaxY(0, -1, 0, out at, 1, 3));
        Assert.Equal(3, at);
    }

    [Fact]
    public void WritesAndReadsBlocks()
    {
        var ud = NewData(multiBlock: true);
        var ms = new MemoryStream();
        ud.WriteDescriptorToFile(ms);
        // Block -1 writes every block of the group.
        Assert.Equal(0, ud.WriteDataToFile(ms, 0, -1));
        var rd = new UData();
        ms.Position = 0;
        rd.ReadDescriptorfromFile(ms);
        Assert.Equal(0, rd.ReadDatafromFile(ms, 0, -1));
        Assert.Equal(ud.Group[0].CH[35].Y, rd.Group[0].CH[35].Y);
        // One block alone, found past the blocks before it.
        Assert.Equal(0, rd.ReadDatafromFile(ms, 0, 1, 1));
        // Block 1 lands in group 1: channel 35 is 350 + i - 100, and X is shifted by 1.
        Assert.Equal(new[] { 250.0, 251, 252, 253 }, rd.Group[1].CH[35].Y);
        Assert.Equal(new[] { 1.0f, 1.5f, 2, 2.5f }, rd.Group[1].X);
        // Only blocks 0 and 1 exist, so asking for block 2 returns 2.
        Assert.Equal(2, rd.ReadDatafromFile(ms, 0, 2));
    }

    [Fact]
    public void ReportsBadIndexes()
    {
        var ud = NewData();
        // Codes per call: group 5 is beyond the count (1), group 1 is not allocated (2), channel
        // 40 reaches MaxCH (3), then group -1 (1) and channel 40 (3) for DeleteCH.
        Assert.Equal(new long[] { 1, 2, 3, 1, 3 }, new[] { ud.redimCH(5, 0), ud.redimCH(1, 0), ud.redimCH(0, 40), ud.DeleteCH(-1, 0), ud.DeleteCH(0, 40) });
        // dimData and DeleteData use other codes: a negative group gives 2, and an end of 5 past
        // the count gives 1.
        Assert.Equal(new long[] { 2, 1, 2 }, new[] { ud.dimData(-1, 0, false), ud.dimData(0, 5, false), ud.DeleteData(-1, 0) });
        // Out-of-range queries return 0 rather than throwing.
        Assert.Equal(new long[] { 0, 0 }, new[] { ud.IsGroupOn(99), ud.IsChOn(9, 0) });
        var ms = new MemoryStream();
        ud.WriteDescriptorToFile(ms);
        // There are only two groups, so writing the header of group 2 returns 3.
        Assert.Equal(3, ud.WriteHeaderToFile(ms, 2));
        ud.Group[0].CH[2].Y = new double[3];
        // A Y array of 3 values no longer matches DataLength 4, so the write returns 2.
        Assert.Equal(2, ud.WriteDataToFile(ms, 0, 0));
    }

    [Fact]
    public void WritesAndReadsUff58()
    {
        var ud = NewData();
        ud.header.DataType = (int)UData.DataType.YONLY;
        // With YONLY, Xref and XSpacing become the abscissa minimum and increment that are read
        // back below.
        ud.header.Xref = 0.5;
        ud.header.XSpacing = 0.25f;
        ud.dimData(1, 1, false);
        // Reuses channel 35 of group 0, so the ordinate is 350 to 353.
        ud.Group[1].CH[0].Y = ud.Group[0].CH[35].Y;
        // Copies group 1's header into uff58header; the test expects 0 with a null stream.
        Assert.Equal(0, ud.HeaderOverwrite(null, 1));
        foreach (bool binary in new[] { false, true })
        {
            var ms = new MemoryStream();
            Assert.Equal(0, binary ? ud.UFF58bWrite(ms, ud.Group[1].CH[0].Y) : ud.UFF58Write(ms, ud.Group[1].CH[0].Y));
            ms.Position = 0;
            var rd = new UData();
            // The header read tells text ("58") from binary ("58b"), and the stream is rewound
            // before the data read.
            Assert.Equal(binary ? "58b" : "58", rd.UFF58ReadHeader(ms));
            ms.Position = 0;
            Assert.Equal(0, rd.UFF58ReadData(ms));
            Assert.Equal(new[] { 350.0, 351, 352, 353 }, rd.uffry);
            // Even spacing carries no X values, so uffx stays null.
            Assert.Null(rd.uffx);
            Assert.Equal(new[] { 0.5f, 0.25f }, new[] { rd.uff58header.L7AbscissaMin, rd.uff58header.L7AbscissaIncrement });
        }
        // Uneven spacing carries its X, and a second ordinate travels with the first.
        ud.uff58header.L7AbscissaSpacing = (int)Uff58Header.AbscissaSpacingType.Uneven;
        ud.uff58header.L7OrdinateDataType = (int)Uff58Header.DataType.ComplexSingle;
        var x = new float[] { 1, 2, 4, 8 };
        var y = new float[] { -1.5f, 2.25f, 3, 4 };
        foreach (bool binary in new[] { false, true })
        {
            var ms = new MemoryStream();
            Assert.Equal(0, binary ? ud.UFF58bWrite(ms, x, y) : ud.UFF58Write(ms, x, y));
            var rd = new UData();
            ms.Position = 0;
            Assert.Equal(0, rd.UFF58ReadData(ms));
            Assert.Equal(x, rd.uffx);
            Assert.Equal(y, rd.uffry);
        }
        ud.uff58header.L7OrdinateDataType = (int)Uff58Header.DataType.BiOrdinateComplexSingle;
        var msc = new MemoryStream();
        // The bi-ordinate complex form writes X, real and imaginary parts, and they come back in
        // uffx, uffry and uffiy.
        Assert.Equal(0, ud.UFF58bWriteComplex(msc, x, y, x));
        var rc = new UData();
        msc.Position = 0;
        rc.UFF58ReadData(msc);
        Assert.Equal(new[] { x, y, x }, new[] { rc.uffx, rc.uffry, rc.uffiy });
    }

    [Fact]
    public void ReadsUff58TextOfBothComplexTypesInAnyCulture()
    {
        var x = new float[] { 1, 2, 4, 8, 16 };
        var re = new double[] { -1.5, 2.25, 3, 4, 5 };
        var im = new double[] { 0.5, -6, 7, 8.125, 9 };
        var ud = new UData();
        ud.uff58header.L7AbscissaMin = 0.5f;
        ud.uff58header.L7AbscissaIncrement = 0.25f;
        // Written on a comma-decimal machine and read elsewhere, and the other way round.
        foreach (var (writeIn, readIn) in new[] { ("de-DE", ""), ("", "de-DE") })
            foreach (var type in new[] { Uff58Header.DataType.BiOrdinateComplexSingle, Uff58Header.DataType.BiOrdinateComplexDouble })
                foreach (var spacing in new[] { Uff58Header.AbscissaSpacingType.Even, Uff58Header.AbscissaSpacingType.Uneven })
                {
                    ud.uff58header.L7OrdinateDataType = (int)type;
                    ud.uff58header.L7AbscissaSpacing = (int)spacing;
                    var ms = new MemoryStream();
                    var rd = new UData();
                    // The culture is saved and restored in finally, so a failed assert does not
                    // leave a comma-decimal culture on the thread for later tests.
                    var culture = Thread.CurrentThread.CurrentCulture;
                    try
                    {
                        Thread.CurrentThread.CurrentCulture = new CultureInfo(writeIn);
                        Assert.Equal(0, ud.UFF58WriteComplex(ms, x, re, im));
                        Thread.CurrentThread.CurrentCulture = new CultureInfo(readIn);
                        ms.Position = 0;
                        Assert.Equal(0, rd.UFF58ReadData(ms));
                    }
                    finally { Thread.CurrentThread.CurrentCulture = culture; }
                    // The parts come back as float or double depending on the type, so both sides
                    // are compared as doubles; every test value is exact in a float.
                    Assert.Equal(re, rd.uffry.Cast<object>().Select(Convert.ToDouble));
                    Assert.Equal(im, rd.uffiy.Cast<object>().Select(Convert.ToDouble));
                    // Only uneven spacing stores X.
                    Assert.Equal(spacing == Uff58Header.AbscissaSpacingType.Even ? null : x, rd.uffx);
                    Assert.Equal(new[] { 0.5f, 0.25f }, new[] { rd.uff58header.L7AbscissaMin, rd.uff58header.L7AbscissaIncrement });
                }
    }

    [Fact]
    public void RefusesIncompleteUff58()
    {
        var ud = new UData();
        var ms = new MemoryStream();
        // A null ordinate is refused with 1; uneven spacing without X gives 2, and a complex write
        // without an imaginary part gives 3.
        Assert.Equal(1, ud.UFF58Write(ms, null));
        ud.uff58header.L7AbscissaSpacing = (int)Uff58Header.AbscissaSpacingType.Uneven;
        Assert.Equal(2, ud.UFF58Write(ms, new float[2]));
        ud.uff58header.L7OrdinateDataType = (int)Uff58Header.DataType.BiOrdinateComplexSingle;
        Assert.Equal(3, ud.UFF58bWriteComplex(ms, new float[2], new float[2], null));
        // The refused writes leave the stream empty.
        Assert.Equal(0, ms.Length);
        // A fresh UData has no group 0 to copy, so HeaderOverwrite returns 4.
        Assert.Equal(4, ud.HeaderOverwrite(ms, 0));
    }

    [Fact]
    public void WritesAndExtendsLth()
    {
        var ms = new MemoryStream();
        var ud = new UData();
        Assert.Equal(0, ud.LTHWrite(ms, new float[] { 1, 2, 3 }, 3, new LTHFileHeader()));
        // The second call appends to the same stream: a count of 2 takes 4 and 5 from the doubles
        // and drops 6.
        Assert.Equal(0, ud.LTHWrite(ms, new double[] { 4, 5, 6 }, 2, new LTHFileHeader { fMaxAcc = 9, fMaxVel = 0.5f }));
        var r = new BinaryReader(ms);
        ms.Position = 0;
        // The name field is 256 characters and padded, hence Trim.
        Assert.Equal("Galletro", new string(r.ReadChars(256)).Trim());
        ms.Position = 524;
        // The sample count at offset 524 grows from 3 to 5 after the append.
        Assert.Equal(5u, r.ReadUInt32());
        ms.Position = 536;
        Assert.Equal(new[] { 9, 1, 0.01f, 0.01f }, new[] { r.ReadSingle(), r.ReadSingle(), r.ReadSingle(), r.ReadSingle() });
        // The samples follow as singles, with the appended doubles converted, and they end the
        // stream.
        Assert.Equal(new[] { 1f, 2, 3, 4, 5 }, Enumerable.Range(0, 5).Select(i => r.ReadSingle()));
        Assert.Equal(ms.Length, ms.Position);
    }
}
