/*
 * Holder classes that bundle a BackgroundWorker with a GalletroDevice, and an untyped result
 * object with a list of labelled counts and one lost count. ResultCount pairs a number with its
 * description and is never changed after construction.
 */
using System.ComponentModel;
using System.Collections.Generic;

namespace SaverAPI
{
    class BackgroundWorkerParameters
    {
        private BackgroundWorker bgw;
        private GalletroDevice saver;
        public BackgroundWorkerParameters(BackgroundWorker b, GalletroDevice s)
        {
            bgw = b;
            saver = s;
        }
        internal BackgroundWorker Get_BGW()
        {
            return bgw;
        }
        internal GalletroDevice GetDevice()
        {
            return saver;
        }
    }

    class ResultCount
    {
        private int cnt;
        private string desc;
        public ResultCount(int c, string d)
        {
            cnt = c;
            desc = d;
        }

        public int GetCount()
        {
            return cnt;
        }
        public string GetDesc()
        {
            return desc;
        }
    }

    class ASyncReadResultObject
    {
        private object result;
        private List<ResultCount> counts;
        private int lostCount;
        /// <summary>
        /// Starts with an empty count list and a lost count of zero, so AddCountItem works at once.
        /// </summary>
        public ASyncReadResultObject(object r)
        {
            result = r;
            counts = new List<ResultCount>();
            lostCount = 0;
        }
        /// <summary>
        /// Keeps the caller's own list rather than a copy, so AddCountItem also changes that list;
        /// a null c makes AddCountItem throw.
        /// </summary>
        public ASyncReadResultObject(object r, List<ResultCount> c)
        {
            result = r;
            counts = c;
            lostCount = 0;
        }

        public void AddCountItem(ResultCount c)
        {
            counts.Add(c);
        }
        public void AddCountItem(int c, string d)
        {
            counts.Add(new ResultCount(c, d));
        }
        /// <summary>
        /// Replaces the stored value rather than adding to it: calls with 3 then 5 leave 5.
        /// </summary>
        public void AddLostCount(int c)
        {
            lostCount = c;
        }
        public object GetResultObject()
        {
            return result;
        }

        /// <summary>
        /// Returns the live list, not a copy.
        /// </summary>
        public List<ResultCount> GetCounts()
        {
            return counts;
        }
        public int GetLostCount()
        {
            return lostCount;
        }
    }
}
