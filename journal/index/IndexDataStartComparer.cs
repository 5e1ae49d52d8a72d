/*
 * Orders IndexData entries by ascending start value only, so two entries with equal starts compare
 * as equal whatever their other fields hold.
 */
using System.Collections.Generic;
using System.Collections;

using BSTClassLibrary;

namespace journal.index
{
    class IndexDataStartComparer : IComparer<IndexData>
    {

        #region IComparer<IndexData> 成员

        int IComparer<IndexData>.Compare(IndexData x, IndexData y)
        {
            if(x.getStart() == y.getStart()){
                return 0;
            }
            if(x.getStart() > y.getStart()){
                return 1;
            }else{
                return -1;
            }
        }

        #endregion
    }
}
