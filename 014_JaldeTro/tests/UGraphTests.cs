/*
 * Tests UGraph's drawing and coordinate mapping by rendering onto in-memory bitmaps, a 300 dpi
 * page bitmap and a PDF area group, then probing pixel colours and extracted text at positions
 * worked out from the default margins. Shared helpers build a one-channel data group, a scale and
 * a white 600 by 400 canvas. Each test makes its own UGraph and draws the background first, then
 * grids, traces, cursors, markers, pies or overlays over it. Hit-testing, log mapping and
 * autoscale results are also checked as numbers. The PDF test needs the external pdftotext and
 * pdftoppm tools on the path.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using ceTe.DynamicPDF;
using ceTe.DynamicPDF.PageElements;
using JaldeTro;
using UDataClass;
using Xunit;
using Color = System.Drawing.Color;
using Path = System.IO.Path;

public class UGraphTests
{
    // With the default margins (left 100, top 20, right 20, bottom 50) the plot area is 100,20 .. 580,350.
    static readonly RectangleF Rect = new RectangleF(0, 0, 600, 400);

    // One group with channel 0 on: Y[i] = f(i) at X spacing 1.
    static DataGroup Series(int n, Func<int, float> f)
    {
        var ud = new UData();
        ud.DataGroupCnt = 1;
        ud.header.DataCHCnt = 1;
        ud.header.DataCHMap = 1;
        ud.header.DataLength = n;
        ud.header.DataType = 0;
        ud.header.XSpacing = 1;
        // The Y type is single precision to match the float values that f returns.
        ud.header.YType = (int)UData.ValueType.SINGLE;
        // Called after every header field is set and before any Y value is written; the helper
        // keeps that order.
        ud.dimData(0, 0, false);
        for (int i = 0; i < n; i++) ud.Group[0].CH[0].Y.SetValue(f(i), i);
        return ud.Group[0];
    }

    /// <summary>
    /// Assigns limits as given, with no checks; reversed or equal limits reach the plot calls
    /// unchanged.
    /// </summary>
    static GraphScale Scale(float xmin, float xmax, float ymin, float ymax) => new GraphScale { Xmin = xmin, Xmax = xmax, Ymin = ymin, Ymax = ymax };

    // Draws on a white bitmap and hands it to check.
    static void OnBitmap(Action<Graphics> draw, Action<Bitmap> check)
    {
        using (var bmp = new Bitmap(600, 400))
        {
            using (var g = Graphics.FromImage(bmp)) { g.Clear(Color.White); draw(g); }
            // The check runs after the Graphics is disposed, so all drawing is finished before
            // pixels are read.
            check(bmp);
        }
    }

    /// <summary>
    /// Colours are compared as ARGB integers, because Color.Equals also compares names and would
    /// fail for colours read back from pixels.
    /// </summary>
    static int Argb(Bitmap b, int x, int y) => b.GetPixel(x, y).ToArgb();

    [Fact]
    public void LineGraphOfSeriesLandsWhereItsValuesSay()
    {
        var ug = new UGraph();
        OnBitmap(g =>
        {
            ug.PlotBackGround(1, g, Rect, 0);
            ug.PlotTraces(1, g, Rect, Series(11, i => i), Scale(0, 10, 0, 10));
        }, b =>
        {
            // At this scale X maps to 48 px per unit (480 / 10) and Y to 33 px per unit (330 /
            // 10); the default trace colour is blue.
            Assert.Equal(Color.Blue.ToArgb(), Argb(b, 340, 185));  // (5, 5): 100 + 5 * 48, 350 - 5 * 33
            Assert.Equal(Color.Blue.ToArgb(), Argb(b, 532, 53));   // (9, 9)
            Assert.Equal(Color.Black.ToArgb(), Argb(b, 340, 100)); // plot area background
            Assert.Equal(Color.White.ToArgb(), Argb(b, 50, 185));  // margin untouched
        });
    }

    [Fact]
    public void AutoscaledAxesGetNiceDivisionsGridLinesAndLabels()
    {
        var ug = new UGraph();
        Assert.Equal(100f, ug.AutoScaleGridX(1000, 0));
        // The return value is the division size; the limits come back through out parameters and
        // the division counts through Properties.
        Assert.Equal(10f, ug.AutoScaleGridY(47, -10, out float ymax, out float ymin));
        // From -20 to 60 in steps of 10 gives 8 divisions, 6 of them above zero.
        Assert.Equal((60f, -20f, 8, 6), (ymax, ymin, ug.Properties.GridYDiv, ug.Properties.GridPDiv));
        ug.AutoScaleGridY(47, -30, out ymax, out ymin); // the short side does not fit in 2 divisions: symmetric
        // From -60 to 60 in steps of 10 gives 12 divisions.
        Assert.Equal((60f, -60f, 12), (ymax, ymin, ug.Properties.GridYDiv));
        // Resets the properties to the -10 case so the grid drawn below has 8 Y divisions matching
        // the scale's -20..60.
        ug.AutoScaleGridY(47, -10);
        OnBitmap(g =>
        {
            ug.PlotBackGround(1, g, Rect, 0);
            ug.PlotGridX(1, g, Rect, Scale(0, 1000, -20, 60), 1);
            ug.PlotGridY(1, g, Rect, Scale(0, 1000, -20, 60), 1);
        }, b =>
        {
            Assert.Equal(Color.Green.ToArgb(), Argb(b, 250, 226));  // Y = 10: 350 - 30 * 330 / 80
            Assert.Equal(Color.Green.ToArgb(), Argb(b, 148, 300));  // X = 100: 100 + 100 * 480 / 1000
            Assert.Equal(Color.Black.ToArgb(), Argb(b, 250, 240));
            // True when any pixel in the half-open box [x0, x1) by [y0, y1) is not white, which is
            // how text of unknown shape is detected.
            Func<int, int, int, int, bool> inked = (x0, y0, x1, y1) =>
            {
                for (int x = x0; x < x1; x++) for (int y = y0; y < y1; y++) if (Argb(b, x, y) != Color.White.ToArgb()) return true;
                return false;
            };
            Assert.True(inked(70, 218, 100, 234));  // the label "10" left of its line
            Assert.False(inked(70, 236, 100, 248)); // nothing between labels
            Assert.True(inked(130, 352, 170, 375)); // the label "100" under its line
        });
    }

    [Fact]
    public void CursorFollowsHitTestedIndexAndRestoresWhatItCovered()
    {
        var ug = new UGraph();
        DataGroup s = Series(11, i => i);
        GraphScale gs = Scale(0, 10, 0, 10);
        ug.CursorOnOff = 1;
        ug.cursor.LineStyle = DashStyle.Solid;
        OnBitmap(g =>
        {
            ug.PlotBackGround(1, g, Rect, 0);
            ug.PlotTraces(1, g, Rect, s, gs);
        }, b =>
        {
            // 343 maps to (343 - 100) / 48 ≈ 5.06, so the nearest index is 5.
            Assert.Equal(5, ug.CoordToIndex(Rect, s, gs, 343, 300, 1, 0)); // nearest X
            Assert.Equal(5, ug.CoordToIndexX(Rect, 1f, 11, gs, 343, 300));
            Assert.Equal(-999, ug.CoordToIndex(Rect, s, gs, 50, 300, 1, 0)); // in the margin
            // Draws at the index found by the last CoordToIndex call: a gray vertical line at X 5
            // (pixel 340) and a horizontal line at its value 5 (pixel 185).
            ug.PlotCursor(b, Rect, s, gs, 0);
            Assert.Equal(Color.Gray.ToArgb(), Argb(b, 340, 300));
            Assert.Equal(Color.Gray.ToArgb(), Argb(b, 200, 185));
            // (485 - 100) / 48 ≈ 8.02, so index 8, whose line falls at 100 + 8 * 48 = 484.
            Assert.Equal(8, ug.CoordToIndex(Rect, s, gs, 485, 300, 1, 0));
            ug.PlotCursor(b, Rect, s, gs, 0);
            // The old cursor's pixels show the black background and blue trace again, not white,
            // so the covered pixels were saved and put back.
            Assert.Equal(Color.Black.ToArgb(), Argb(b, 340, 300));
            Assert.Equal(Color.Blue.ToArgb(), Argb(b, 340, 185));
            Assert.Equal(Color.Gray.ToArgb(), Argb(b, 484, 300));
        });
    }

    [Theory]
    [InlineData(2, true, false)]
    [InlineData(1, false, true)]
    [InlineData(0, true, true)]
    public void MarkerDrawsItsTypesLinesThroughThePoint(int type, bool vertical, bool horizontal)
    {
        var ug = new UGraph();
        ug.marker.Type = type;
        OnBitmap(g =>
        {
            ug.PlotBackGround(1, g, Rect, 0);
            // Index 5 of the series is the point (5, 5), at pixel 340, 185; the default marker
            // colour is red.
            ug.PlotMarker(1, g, Rect, Series(11, i => i), 5, Scale(0, 10, 0, 10), 0);
        }, b =>
        {
            // Pixel 340, 300 is on the vertical line only and 200, 185 on the horizontal line
            // only, so each probe tests one direction.
            Assert.Equal(vertical, Argb(b, 340, 300) == Color.Red.ToArgb());
            Assert.Equal(horizontal, Argb(b, 200, 185) == Color.Red.ToArgb());
        });
    }

    [Fact]
    public void PieSlicesFollowTheirPercentagesClockwiseFromStartAngle()
    {
        var ug = new UGraph();
        Color[] colors = { Color.Orange, Color.Green, Color.Purple };
        // Percentages 25, 25 and 50 from start angle 0; the circle fits the 330 px plot-area
        // height.
        OnBitmap(g => ug.PlotPie(1, g, Rect, colors, new float[] { 25, 25, 50 }, 0, 2), b =>
        {
            // a circle in the square 100,20,330,330: centre 265,185
            Assert.Equal(Color.Orange.ToArgb(), Argb(b, 345, 265));
            // With Y pointing down, angles grow clockwise: 345, 265 is at 45 degrees (first
            // slice), 185, 265 at 135 degrees (second) and 265, 85 at 270 degrees (third, which
            // spans 180 to 360).
            Assert.Equal(Color.Green.ToArgb(), Argb(b, 185, 265));
            Assert.Equal(Color.Purple.ToArgb(), Argb(b, 265, 85));
            Assert.Equal(Color.White.ToArgb(), Argb(b, 500, 185));
        });
    }

    [Fact]
    public void PrintedPageCarriesTheGraph()
    {
        // A printer page as PrintPageEventArgs hands it over (Mono's PrintDocument wants an installed printer): 300 dpi,
        // drawn in 1/100 inch, the graph inside the margin bounds.
        var ug = new UGraph();
        var mb = new RectangleF(50, 50, 600, 400);
        // 2550 by 3300 pixels at 300 dpi is an 8.5 by 11 inch page.
        using (var page = new Bitmap(2550, 3300))
        {
            page.SetResolution(300, 300);
            using (var g = Graphics.FromImage(page))
            {
                g.Clear(Color.White);
                // Scaling by 3 turns 1/100 inch units into 300 dpi pixels, so every expected
                // position below is a 1/100 inch value times 3.
                g.ScaleTransform(3, 3);
                ug.PlotBackGround(1, g, mb, 0);
                ug.PlotTraces(1, g, mb, Series(11, i => i), Scale(0, 10, 0, 10));
            }
            // The plot area is 150,70 .. 630,400; (5, 5) lands at 150 + 240, 400 - 165.
            Assert.Equal(Color.Blue.ToArgb(), Argb(page, 390 * 3, 235 * 3));
            Assert.Equal(Color.Black.ToArgb(), Argb(page, 390 * 3, 150 * 3));
            Assert.Equal(Color.White.ToArgb(), Argb(page, 100 * 3, 235 * 3)); // left margin
        }
    }

    [Fact]
    public void GraphDrawnToPdfAreaGroupShowsLabelsAndTrace()
    {
        var ug = new UGraph();
        var area = new AreaGroup(600, 400);
        GraphScale gs = Scale(0, 10, -20, 60);
        // Sets the Y grid properties to -20..60 with 8 divisions, matching gs.
        ug.AutoScaleGridY(47, -10);
        ug.PlotBackGround(1, area, Rect, 0);
        ug.PlotGridX(1, area, Rect, gs, 1);
        ug.PlotGridY(1, area, Rect, gs, 1);
        ug.PlotTraces(1, area, Rect, Series(11, i => i * 5), gs);
        var page = new Page();
        // With zero margins and rendering at 72 dpi, PDF points map one to one onto pixels of the
        // PNG, so screen coordinates still apply.
        page.Dimensions.SetMargins(0, 0);
        page.Elements.Add(area);
        var doc = new Document();
        doc.Pages.Add(page);
        // A unique temp name keeps parallel runs from colliding; the PNG is written next to it
        // with ".png" appended.
        string pdf = Path.Combine(Path.GetTempPath(), "jaldetro-" + Guid.NewGuid() + ".pdf");
        doc.Draw(pdf);
        try
        {
            // Writes the text layout to standard output ("-"); the axis title and the grid labels
            // must all be present.
            string text = Run("pdftotext", "-layout \"" + pdf + "\" -");
            foreach (string s in new[] { "Time (msec)", "60", "-20", "10" }) Assert.Contains(s, text);
            // With -singlefile, pdftoppm writes the given prefix plus ".png" instead of a
            // page-numbered name.
            Run("pdftoppm", "-png -r 72 -singlefile \"" + pdf + "\" \"" + pdf + "\"");
            using (var b = new Bitmap(pdf + ".png"))
            {
                // The series is i * 5, so index 5 is the point (5, 25).
                Assert.Equal(Color.Blue.ToArgb(), Argb(b, 340, 164)); // (5, 25): 350 - 45 * 330 / 80
                Assert.Equal(Color.Black.ToArgb(), Argb(b, 340, 120));
            }
        }
        finally { File.Delete(pdf); File.Delete(pdf + ".png"); }
    }

    static string Run(string exe, string args)
    {
        using (var p = Process.Start(new ProcessStartInfo(exe, args) { RedirectStandardOutput = true, UseShellExecute = false }))
        {
            // Reading all output before WaitForExit stops the child from blocking on a full pipe.
            string o = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return o;
        }
    }

    [Fact]
    public void ScaleCheckSwapsReversedLimitsAndRejectsEmptyOnes()
    {
        var ug = new UGraph();
        OnBitmap(g =>
        {
            ug.PlotBackGround(1, g, Rect, 0);
            // Reversed limits come back as 0 and are swapped: the trace still lands at (5, 5) in
            // the assert below.
            Assert.Equal(0, ug.PlotTraces(1, g, Rect, Series(11, i => i), Scale(10, 0, 10, 0)));
            // Equal Y limits return 3 and nothing is drawn, which the black pixel at 500, 300
            // confirms.
            Assert.Equal(3, ug.PlotXY(1, g, Rect, Series(11, i => i + 100), Scale(0, 10, 5, 5), 0));
        }, b =>
        {
            Assert.Equal(Color.Blue.ToArgb(), Argb(b, 340, 185));
            Assert.Equal(Color.Black.ToArgb(), Argb(b, 500, 300));
        });
    }

    [Fact]
    public void LogAxesPlaceValuesByDecadeAndMapBack()
    {
        var ug = new UGraph { LogYOn = 1 };
        GraphScale gs = Scale(0, 10, 1, 1000);
        OnBitmap(g =>
        {
            ug.PlotBackGround(1, g, Rect, 0);
            // Y = 10^(0.3 i); at i = 5 this is 10^1.5, 1.5 of 3 decades, and 330 px / 3 decades =
            // 110 px each, so 350 - 165 = 185.
            ug.PlotTraces(1, g, Rect, Series(11, i => (float)Math.Pow(10, i * 0.3)), gs);
        }, b => Assert.Equal(Color.Blue.ToArgb(), Argb(b, 340, 185))); // 10^1.5: half way up three decades
        float x = 0, y = 0;
        // Pixel 130 is 220 px above the bottom: two decades on the log axis, so 10^2.
        ug.CoordToXY(Rect, ref x, ref y, gs, 340, 130);
        Assert.Equal(5f, x, 2);
        Assert.Equal(100f, y, 0); // two thirds up
        ug.LogYOn = 0;
        ug.CoordToXY(Rect, ref x, ref y, gs, 340, 130);
        // Linearly, 220 / 330 of the 999 range plus the minimum 1 gives about 667.
        Assert.Equal(667f, y, 0);
    }

    [Theory]
    [InlineData(0, 3.4)]
    [InlineData(1, 3.5)]
    [InlineData(2, 1)]
    [InlineData(3, 10)]
    public void AutoScaleNumberRoundsByMode(int mode, double expected)
    {
        // A negative input gives a positive result: mode 0 gives 340, 1 gives 350, 2 gives 100, 3
        // gives 1000.
        Assert.Equal(expected * 100, new UGraph().AutoScaleNumber(-347, mode), 6);
    }

    [Theory]
    [InlineData(0, 110, 30)]
    [InlineData(1, 10, 10)]
    [InlineData(2, 590, 10)]
    [InlineData(3, 10, 360)]
    [InlineData(7, 110, 30)]
    public void OverlayBoxSitsAtItsZone(int zone, int x, int y)
    {
        var ug = new UGraph();
        ug.overlay.Zone = zone;
        ug.overlay.BackColor = Color.Yellow;
        OnBitmap(g => ug.PlotOverLay(1, g, Rect, 0), b =>
        {
            // The box is at least 14 px tall at the zone's corner and ends before 17 px.
            Assert.Equal(Color.Yellow.ToArgb(), Argb(b, x + 1, y + 13));
            Assert.Equal(Color.White.ToArgb(), Argb(b, x + 1, y + 17));
        });
        // A zone above 3 is drawn and stored as zone 0.
        Assert.Equal(zone > 3 ? 0 : zone, ug.overlay.Zone);
    }

    // BMType 1: the buffer covers only the plot area, from 0,0, and UnBuffered puts it at 100,20. Nothing that is
    // drawn into its left 100 or top 20 pixels may be clipped away. gs gives 48 px per X unit and 30 per Y unit.
    [Theory]
    [InlineData(false)]
    [InlineData(true)]
    public void PlotAreaBufferKeepsItsLeftAndTopStrips(bool labelSideOverload)
    {
        // BMType 1 sends the drawing calls into a buffer that UnBuffered later copies to the
        // screen.
        var ug = new UGraph { BMType = 1 };
        ug.Properties.GridXStart = 1;
        ug.Properties.GridXperDiv = 4;
        ug.Properties.GridYStart = 10.5f;
        ug.Properties.GridYperDiv = 5;
        GraphScale gs = Scale(0, 10, 0, 11);
        OnBitmap(g =>
        {
            // Passing 0 instead of 1 as the first argument is what sends these calls to the buffer
            // rather than straight to g.
            ug.PlotBackGround(0, g, Rect, 0);
            ug.PlotGridX(0, g, Rect, gs, 0);
            if (labelSideOverload) ug.PlotGridY(0, g, Rect, gs, 0, 0); else ug.PlotGridY(0, g, Rect, gs, 0);
            ug.PlotTraces(0, g, Rect, Series(11, i => i), gs);
            // A horizontal line at Y 8 lies at 350 - 8 * 30 = 110, and X 110 is inside the left
            // buffer strip.
            ug.PlotLines(0, g, Rect, 1f, new float[] { 8, 8, 8 }, gs, Color.Purple, 1, DashStyle.Solid, 0, 2, false, Color.Purple);
            // X 1.5..2 and Y 3..4 give pixels 172..196 by 230..260, so 184, 245 is its middle.
            ug.PlotRectangleF(0, g, Rect, 1.5f, 3, 2, 4, gs, Color.Orange, 1, DashStyle.Solid, true, Color.Orange);
            // The marker at (0.5, 10.7) is at pixel 124, 29, which is 24, 9 in the buffer: inside
            // both strips.
            ug.PlotMarker(0, g, Rect, 0.5f, 10.7f, gs, -1);
            ug.UnBuffered(g, Rect);
        }, b =>
        {
            // Grid lines start at X 1 (100 + 48) and Y 10.5 (350 - 315 = 35).
            Assert.Equal(Color.Green.ToArgb(), Argb(b, 148, 250));  // X grid at 1
            Assert.Equal(Color.Green.ToArgb(), Argb(b, 450, 35));   // Y grid at 10.5
            Assert.Equal(Color.Blue.ToArgb(), Argb(b, 148, 320));   // trace at (1, 1)
            Assert.Equal(Color.Purple.ToArgb(), Argb(b, 110, 110)); // line at Y 8
            Assert.Equal(Color.Orange.ToArgb(), Argb(b, 184, 245)); // rectangle 1.5..2 x 3..4
            Assert.Equal(Color.Red.ToArgb(), Argb(b, 124, 250));    // marker at (0.5, 10.7)
            Assert.Equal(Color.Red.ToArgb(), Argb(b, 450, 29));
        });
        // A marker on a caller's plot-area bitmap is placed the same way.
        using (var plot = new Bitmap(480, 330))
        {
            // The bitmap has the plot-area size, so positions are offset by the 100 and 20
            // margins: 124 becomes 24 and 29 becomes 9.
            ug.PlotMarker(1, plot, Rect, 0.5f, 10.7f, gs, -1);
            Assert.Equal(Color.Red.ToArgb(), Argb(plot, 24, 230));
            Assert.Equal(Color.Red.ToArgb(), Argb(plot, 350, 9));
        }
    }

    [Fact]
    public void OctaveCursorsStepByPowersOfTwo()
    {
        // With X spacing 1, cursorIndex 2 puts the base cursor at X 2.
        var ug = new UGraph { CursorOnOff = 1, cursorIndex = 2 };
        ug.cursor.LineStyle = DashStyle.Solid;
        OnBitmap(g => ug.PlotBackGround(1, g, Rect, 0), b =>
        {
            ug.PlotCursorMX(b, Rect, 1f, 11, Scale(0, 10, 0, 10), 3, 0.5f, true); // half octaves from X 2: 2.83 and 4
            // 196 is X 2 (100 + 2 * 48) and 292 is X 4; the 2.83 line, near pixel 236, is not
            // probed.
            Assert.Equal(Color.Gray.ToArgb(), Argb(b, 196, 200));
            Assert.Equal(Color.Gray.ToArgb(), Argb(b, 292, 200));
        });
    }
}
