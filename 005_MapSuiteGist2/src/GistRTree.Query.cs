using System.Runtime.InteropServices;

namespace MapSuiteGist2
{
    public partial class GistRTree
    {
        /// <summary>
        /// Closes any index already open, then opens filename, read-only when asked. Returns false,
        /// leaving no index open, when the file can't be opened.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool Open(string filename, bool readOnly)
        {
            Close();
            m_pFile = Module.gist_open(filename, readOnly);
            if (m_pFile == null)
                return false;

            _filename = filename;
            return true;
        }

        /// <summary>
        /// Record ids matching the box x1,y1 (lower left) to x2,y2 (upper right) under the given
        /// GIST_ code; empty when no index is open.
        /// </summary>
        unsafe private int[] Query(int code, double x1, double y1, double x2, double y2)
        {
            if (m_pFile == null)
                return new int[0];

            return Module.gist_query(m_pFile, code, x1, y1, x2, y2);
        }

        unsafe private int[] NearestRect(double x, double y, int MaxNum)
        {
            if (m_pFile == null)
                return new int[0];

            return Module.gist_nearest(m_pFile, x, y, MaxNum);
        }

        private int[] NearestPt(double x, double y, int MaxNum)
        {
            return NearestRect(x, y, MaxNum);
        }
    }
}
