/*
 * Orders JDate values by date for sorted collections: 0 for equal dates, 1 when x is later,
 * otherwise -1.
 */
using System;
using System.Collections.Generic;

namespace BSTClassLibrary {
    public class JDateComparer: IComparer<JDate> {
        int IComparer<JDate>.Compare(JDate x, JDate y) {
            if (x.Equals(y)) return 0;
            return (x.after(y)) ? 1 : -1;
        }
    }
}
