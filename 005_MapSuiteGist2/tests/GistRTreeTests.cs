/*
 * Tests for GistRTree that write small text index files into a temporary folder and check opening,
 * queries and closing against them. The index text names its kind, "rect" or "point", then gives
 * one record per line as an id and its coordinates. xUnit builds a new instance for each test, so
 * each test gets its own folder and tree. Dispose closes the tree before deleting the folder.
 */
using System;
using System.IO;
using Xunit;

namespace MapSuiteGist2.Tests
{
    public class GistRTreeTests : IDisposable
    {
        readonly string dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        readonly GistRTree tree = new GistRTree();

        // Record 1 spans 0..10, record 2 20..30, record 3 2..4 (on both axes).
        string Index(string text)
        {
            string file = Path.Combine(dir, Path.GetRandomFileName());
            File.WriteAllText(file, text);
            return file;
        }

        /// <summary>
        /// Each read writes a fresh file, so two uses open two different files.
        /// </summary>
        string Rects => Index("rect\n1 0 0 10 10\n2 20 20 30 30\n3 2 2 4 4\n");

        public void Dispose()
        {
            tree.Close();
            Directory.Delete(dir, true);
        }

        [Fact]
        public void OpenIndexAnswersEachQuery()
        {
            Assert.True(tree.Open(Rects));
            Assert.True(tree.IsOpen());
            Assert.True(tree.IsRect());
            Assert.False(tree.IsReadOnly());
            Assert.True(tree.Check());
            // The box 3..5 crosses records 1 and 3 but stays clear of record 2 at 20..30.
            Assert.Equal(new[] { 1, 3 }, tree.Overlap(3, 3, 5, 5));
            Assert.Equal(new[] { 1 }, tree.Contains(5, 5, 6, 6));
            // Contianed returns records lying inside the box, and only record 3 (2..4) fits within
            // 1..5.
            Assert.Equal(new[] { 3 }, tree.Contianed(1, 1, 5, 5));
            Assert.Equal(3, tree.GetRecordCount());
            Assert.True(tree.Flush());
            Assert.True(tree.Close());
            Assert.False(tree.IsOpen());
        }

        [Fact]
        public void NearestOnPointAndRectangleIndex()
        {
            Assert.True(tree.Open(Index("point\n7 0 0\n8 5 5\n9 1 1\n"), true));
            Assert.False(tree.IsRect());
            Assert.True(tree.IsReadOnly());
            // From (4,4), point 8 at (5,5) is about 1.4 away, point 9 at (1,1) about 4.2 and point
            // 7 about 5.7, so the two nearest are 8 then 9.
            Assert.Equal(new[] { 8, 9 }, tree.Nearest(4, 4, 2));
            Assert.Equal(new[] { 9 }, tree.Overlap(0.5, 0.5, 2, 2));

            // Rectangles are measured to their nearest edge: record 1 is 1.4 away, record 3 9.9.
            Assert.True(tree.Open(Rects));
            Assert.Equal(new[] { 1, 3 }, tree.Nearest(11, 11, 2));
        }

        [Fact]
        public void ClosedIndexAnswersNothing()
        {
            // The failed open leaves no index, so every call after it answers false, empty or
            // zero, yet Close still returns true.
            Assert.False(tree.Open(Path.Combine(dir, "missing")));
            Assert.False(tree.IsOpen());
            Assert.False(tree.Check());
            Assert.False(tree.Flush());
            Assert.False(tree.IsRect());
            Assert.False(tree.IsReadOnly());
            Assert.Empty(tree.Overlap(0, 0, 1, 1));
            Assert.Empty(tree.Nearest(0, 0, 3));
            Assert.Equal(0, tree.GetRecordCount());
            Assert.True(tree.Close());
        }
    }
}
