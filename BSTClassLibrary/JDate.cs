/*
 * Holds a calendar date as separate year, month and day fields and compares dates field by field.
 * Conversion to and from DateTime ticks, and day arithmetic, go through System.DateTime, which
 * throws when the fields do not form a valid date.
 */
using System;

namespace BSTClassLibrary {
    public class JDate {
        private short year;
        private byte month;
        private byte days;

        /// <summary>
        /// Keeps only the date part of the ticks; the time of day is dropped.
        /// </summary>
        public JDate(long ticks) {
            DateTime dateTime = new DateTime(ticks);
            year = (short) dateTime.Year;
            month = (byte) dateTime.Month;
            days = (byte) dateTime.Day;
        }
        public JDate(short year, byte month, byte days) {
            this.year = year;
            this.month = month;
            this.days = days;
        }

        public long getTicks() {
            DateTime dateTime = new DateTime(year, month, days);
            return dateTime.Ticks;
        }

        public short getYear() {
            return year;
        }

        public byte getMonth() {
            return month;
        }

        public byte getDays() {
            return days;
        }

        /// <summary>
        /// Compares the year first, the month only when the years are equal, and the day only when
        /// the months are equal. Equal dates give false here, as they do in before.
        /// </summary>
        public bool after(JDate that) {
            if (year > that.year) return true;
            else if (year == that.year) {
                if (month > that.month) return true;
                else if (month == that.month) {
                    if (days > that.days) return true;
                }
            }
            return false;
        }

        public override bool Equals(object obj) {
            if (obj == null) {
                return false;
            }
            JDate that = obj as JDate;
            if (that != null) {
                return (year == that.year && month == that.month && days == that.days);
            }
            return false;
        }

        /// <summary>
        /// Packs the fields as yyyymmdd, so 2020-3-5 hashes to 20200305, and equal dates always get
        /// equal hashes.
        /// </summary>
        public override int GetHashCode() {
            return year * 10000 + month * 100 + days; // assumes values in range
        }

        public bool before(JDate that) {
            if (year < that.year) return true;
            else if (year == that.year) {
                if (month < that.month) return true;
                else if (month == that.month) {
                    if (days < that.days) return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Goes through DateTime so that month and year rollover are handled: 2020-1-31 plus 1
        /// gives 2020-2-1. A negative count moves the date backward.
        /// </summary>
        public JDate addDays(int days) {
            DateTime dateTime = new DateTime(year, month, this.days);
            dateTime = dateTime.AddDays(days);
            return new JDate((short) dateTime.Year, (byte) dateTime.Month, (byte) dateTime.Day);
        }

        public override string ToString() {
            return year + "-" + month + "-" + days;
        }
    }
}
