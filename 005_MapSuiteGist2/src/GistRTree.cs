/*
 * Wraps a native gist handle kept in m_pFile. Each instance method checks that pointer before
 * calling into Module and returns false, 0 or no result when it is null. The constructor starts
 * with no handle, and Close releases it and sets it back to null. Spatial queries pass a numeric
 * operator code and a rectangle to Query. Nearest picks the rectangle or point search according to
 * IsRect.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;

namespace MapSuiteGist2
{
    public partial class GistRTree
    {
        private unsafe gist* m_pFile;
        private string _filename;
        private int m_Count;

        /// <summary>
        /// Values outside 0 to 1 are ignored without error. Module.ib is static, so a valid value
        /// applies to every instance, not just one tree.
        /// </summary>
        public static unsafe void SetMinSplitUtil(double util)
        {
            if (util > 1 || util < 0)
            {
                return;
            }

            Module.ib = util;
        }

        unsafe public GistRTree()
        {
            // With a null handle, Check, Flush, IsOpen, IsRect and IsReadOnly all return false and
            // GetRecordCount returns 0 until a file is opened.
            m_pFile = null;
            m_Count = 0;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool Check()
        {
            bool bRet = false;
            if (m_pFile != null)
                bRet = (Module.nn(m_pFile) == 0);

            return bRet;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool Open(string filename)
        {
                // Forwards to the two-argument overload, passing false as the second argument.
                bool bRet = this.Open(filename, false);
                return bRet;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool Close()
        {
            if (m_pFile != null)
            {
                // Module.ms and then Module.aey with argument 1 run on the same handle, in that
                // order.
                Module.ms(m_pFile);
                if (m_pFile != null)
                {
                    Module.aey(m_pFile, 1);
                } 
                // Clearing the handle makes a repeated Close skip both native calls, and it still
                // returns true.
                m_pFile = null;
            }

            return true;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool Flush()
        {
            bool bRet = false;
            if (m_pFile != null) bRet = (Module.mt(m_pFile) == 0);

            return bRet;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool IsOpen()
        {
            bool bRet = false;
            if (m_pFile != null) bRet = Module.aew(m_pFile);

            return bRet;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool IsRect()
        {
            bool bRet = false;
            // Compares the result of Module.aex with an int read at a fixed byte offset inside the
            // native structure.
            if (m_pFile != null) bRet = ((IntPtr)Module.aex(m_pFile) == (IntPtr)(*(int*)((byte*)m_pFile + 139804)));

            return bRet;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        unsafe public bool IsReadOnly()
        {
            if (m_pFile == null)
                return false;

            return Module.nw(m_pFile);
        }

        public int[] Contains(double x1, double y1, double x2, double y2)
        {
            // The operator codes used here are 3 for contains, 4 for contained and 2 for overlap.
            return Query(3 /*GIST_CONTAINS*/, x1, y1, x2, y2);
        }

        public int[] Contianed(double x1, double y1, double x2, double y2)
        {
            return Query(4/*GIST_CONTAINED*/, x1, y1, x2, y2);
        }

        public int[] Overlap(double x1, double y1, double x2, double y2)
        {
            return Query(2 /*GIST_OVERLAP*/, x1, y1, x2, y2);
            
        }

        public int[] Nearest(double x1, double y1,int MaxNum)
        {
            int[] recordIds = null;
            recordIds = null;
            // When no file is open, IsRect is false, so NearestPt is used.
            if (IsRect())
                recordIds = NearestRect(x1, y1, MaxNum);
            else
            {
                recordIds = NearestPt(x1, y1, MaxNum);
            }

            return recordIds;
        }

        unsafe public int GetRecordCount()
        {
            if (m_pFile == null)
                return 0;

            int[] recordIds = null;
            // Asks for every record contained in a rectangle spanning the whole double range, so
            // the array length is the record count. The cost grows with the number of records.
            recordIds = Query(4 /*GIST_CONTAINED*/, Double.MinValue, Double.MinValue, Double.MaxValue, Double.MaxValue);
            return recordIds.Length;
        }

        public void __dtor()
        {
            // Suppresses later finalization, then runs Object.Finalize directly through
            // reflection.
            GC.SuppressFinalize(this);
            typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
        }
    }

}
