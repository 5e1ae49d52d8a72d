/*
 * Signals that a record handed to a YearNode or MonthNode does not match that node's year or
 * month.
 */
using System;

namespace BSTClassLibrary
{
    class TreeException: Exception
    {
        public TreeException(): base()
        {
        }
    }
}
