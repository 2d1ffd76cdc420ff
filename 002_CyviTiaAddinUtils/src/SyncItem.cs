/*
 * A plain data holder for one item's EntryID, received time, subject text and account identifier,
 * with public fields and an empty constructor.
 */
using System;

namespace CyviTia.AddinUtils
{
    public class SyncItem
    {
        #region variables declaration
        public string EntryID;
        public DateTime ReceivedTime;
        public string SenderSubject;
        public string AccountID;
        #endregion
        #region Constructor

        public SyncItem()
        {

        }
        #endregion
    }
}
