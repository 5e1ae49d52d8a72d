using journal.record;
using BSTClassLibrary;

namespace journal.tablet.extra
{
    /// <summary>
    /// This class provides logic to do some neat stuff with all the tablet.  The functionality
    /// defined here are defined as part of the tablet, more like a manager class for a group
    /// of topic types.
    /// </summary>
    public class CalTabletManager
    {
        CalTablet tablet;

        public CalTabletManager(CalTablet tablet)
        {
            this.tablet = tablet;
        }

        public void merge(CalTablet that, JDate from, JDate to)
        {
            JDate d = from.addDays(-1);

            d = that.getNextDate(d);

            RtfCalRecord rec = (d == null || d.getTicks() > to.getTicks()) ? null : that.getRecord(d);

            while(rec != null)
            {
                if (tablet.getRecord(d).isEmpty())
                {
                    tablet.setRecord(d, (byte[])rec.getContent());
                }

                d = that.getNextDate(d);
                if (d == null)
                {
                    break;
                }

                if (d.getTicks() > to.getTicks())
                {
                    break;
                }

                rec = that.getRecord(d);
            }
        }
    }
}
