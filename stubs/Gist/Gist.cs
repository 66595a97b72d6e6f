// Stand-in for the native R-tree module behind 005's GistRTree (the `gist` struct and the `Module`
// functions it calls). The index is a text file: a first line "rect" or "point", then one record
// per line, "id x1 y1 x2 y2" (rect) or "id x y" (point), numbers in invariant culture. Records are
// kept in a list and searched in full; no tree is built.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

/// <summary>The native index handle: its size, and the one field GistRTree reads (the value that
/// marks a rectangle index, compared with Module.aex).</summary>
[StructLayout(LayoutKind.Explicit, Size = 139808)]
public struct gist
{
    [FieldOffset(139804)] public int RectType;
}

public static unsafe class Module
{
    const int PointType = 0, RectType = 1;

    class Index
    {
        public FileStream File;
        public bool ReadOnly;
        public int Type;
        public List<KeyValuePair<int, double[]>> Records = new List<KeyValuePair<int, double[]>>();
    }

    static readonly Dictionary<IntPtr, Index> open = new Dictionary<IntPtr, Index>();

    /// <summary>Minimum node fill when a tree node splits. Kept; a flat list has no nodes.</summary>
    public static double ib;

    /// <summary>Opens an index file; null when it is missing or unreadable (or not writable, unless
    /// readOnly). The caller frees the handle with aey.</summary>
    public static gist* gist_open(string filename, bool readOnly)
    {
        var ix = new Index { ReadOnly = readOnly };
        try
        {
            ix.File = new FileStream(filename, FileMode.Open, readOnly ? FileAccess.Read : FileAccess.ReadWrite, FileShare.Read);
            var lines = new StreamReader(ix.File).ReadToEnd().Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries);
            ix.Type = lines[0].Trim() == "rect" ? RectType : PointType;
            foreach (string line in lines.Skip(1))
            {
                double[] v = line.Split(new[] { ' ', '\t', '\r' }, StringSplitOptions.RemoveEmptyEntries)
                                 .Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();
                double[] box = v.Length == 3 ? new[] { v[1], v[2], v[1], v[2] } : new[] { v[1], v[2], v[3], v[4] };
                ix.Records.Add(new KeyValuePair<int, double[]>((int)v[0], box));
            }
        }
        catch (Exception)
        {
            ix.File?.Dispose();
            return null;
        }
        gist* p = (gist*)Marshal.AllocHGlobal(sizeof(gist));
        p->RectType = RectType;
        open[(IntPtr)p] = ix;
        return p;
    }

    /// <summary>Check: 0 when every record's box is well formed (x1 &lt;= x2, y1 &lt;= y2).</summary>
    public static int nn(gist* p) => open[(IntPtr)p].Records.All(r => r.Value[0] <= r.Value[2] && r.Value[1] <= r.Value[3]) ? 0 : 1;

    /// <summary>Close: releases the file.</summary>
    public static void ms(gist* p)
    {
        if (open.TryGetValue((IntPtr)p, out Index ix)) ix.File.Dispose();
        open.Remove((IntPtr)p);
    }

    /// <summary>Destructor; flag 1 also frees the handle.</summary>
    public static void aey(gist* p, int flags)
    {
        ms(p);
        if ((flags & 1) != 0) Marshal.FreeHGlobal((IntPtr)p);
    }

    /// <summary>Flush: writes the records back to the file; 0 on success, 1 when read-only or on an IO error.</summary>
    public static int mt(gist* p)
    {
        Index ix = open[(IntPtr)p];
        if (ix.ReadOnly) return 1;
        try
        {
            var w = new StringWriter(CultureInfo.InvariantCulture) { NewLine = "\n" };
            w.WriteLine(ix.Type == RectType ? "rect" : "point");
            foreach (var r in ix.Records)
                w.WriteLine(string.Join(" ", new[] { (double)r.Key }.Concat(ix.Type == RectType ? r.Value : r.Value.Take(2))
                                                   .Select(d => d.ToString("R", CultureInfo.InvariantCulture))));
            byte[] bytes = System.Text.Encoding.UTF8.GetBytes(w.ToString());
            ix.File.SetLength(0);
            ix.File.Write(bytes, 0, bytes.Length);
            ix.File.Flush(true);
            return 0;
        }
        catch (IOException)
        {
            return 1;
        }
    }

    /// <summary>Is open.</summary>
    public static bool aew(gist* p) => open.ContainsKey((IntPtr)p);

    /// <summary>The index's key type: the value in gist.RectType for a rectangle index.</summary>
    public static int aex(gist* p) => open[(IntPtr)p].Type;

    /// <summary>Is read-only.</summary>
    public static bool nw(gist* p) => open[(IntPtr)p].ReadOnly;

    /// <summary>Ids of the records that overlap (2), contain (3) or are contained in (4) the box
    /// x1,y1 (lower left) to x2,y2 (upper right), in file order.</summary>
    public static int[] gist_query(gist* p, int op, double x1, double y1, double x2, double y2) =>
        open[(IntPtr)p].Records.Where(r =>
        {
            double[] b = r.Value;
            switch (op)
            {
                case 2: return b[0] <= x2 && b[2] >= x1 && b[1] <= y2 && b[3] >= y1;
                case 3: return b[0] <= x1 && b[2] >= x2 && b[1] <= y1 && b[3] >= y2;
                case 4: return b[0] >= x1 && b[2] <= x2 && b[1] >= y1 && b[3] <= y2;
                default: return false;
            }
        }).Select(r => r.Key).ToArray();

    /// <summary>Ids of at most maxNum records, nearest first: distance from (x, y) to the record's
    /// point, or to its rectangle (0 inside it).</summary>
    public static int[] gist_nearest(gist* p, double x, double y, int maxNum) =>
        open[(IntPtr)p].Records.OrderBy(r =>
        {
            double dx = Math.Max(Math.Max(r.Value[0] - x, x - r.Value[2]), 0), dy = Math.Max(Math.Max(r.Value[1] - y, y - r.Value[3]), 0);
            return dx * dx + dy * dy;
        }).Take(maxNum).Select(r => r.Key).ToArray();
}
