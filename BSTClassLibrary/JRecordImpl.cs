/*
 * Minimal JRecord that carries only a date, so both equality and ordering come from that date.
 */
namespace BSTClassLibrary {
    public class JRecordImpl: JRecord
    {
        private JDate date;

        public JRecordImpl(JDate date) {
            this.date = date;
        }
        public JDate getDate() {
            return date;
        }

        /// <summary>
        /// Changing the date of a record already in the tree does not move it, because its slot was
        /// chosen from the date at the time of add.
        /// </summary>
        public void setDate(JDate date) {
            this.date = date;
        }

        /// <summary>
        /// True only when this record's date is strictly later.
        /// </summary>
        public bool compare(JRecord that) {
            return date.after(that.getDate());
        }

        public override bool Equals(object obj) {
            if (obj == null) {
                return false;
            }
            JRecord that = obj as JRecord;
            if (that != null) {
                return date.Equals(that.getDate());
            }
            return false;
        }

        public override string ToString() {
            return date.ToString();
        }
    }
}
