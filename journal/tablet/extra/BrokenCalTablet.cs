/*
 * Rebuilds data from a .wjf record file by reading its records in order and assigning them to
 * consecutive days. restoreIndex writes index entries from each record's block range. mergeFrom
 * copies content forward from a first date, and mergeBy copies backward so the last record lands
 * on the given date.
 */
using journal.record;
using journal.tablet;
using BSTClassLibrary;
using  journal.index;
using System.Collections;

namespace journal.tablet.extra
{
	public class BrokenCalTablet
    {
        private WjfRecordFile wjf;

        public BrokenCalTablet(WjfRecordFile wjf)
        {
            this.wjf = wjf;
        }

        public void restoreIndex(TabletIndex tabletIndex, JDate firstDate)
        {
            wjf.open();
            tabletIndex.load();
            RtfCalRecord rec;
            while ((rec = wjf.next()) != null)
            {

                Header header = rec.getHeader();
                int start = header.getStart();
                int end = header.getEnd();
                int length = (int)header.getLength();
                tabletIndex.addIndex(firstDate, start, end, length);
                // Each record takes the next day, so three records starting on the 1st fill the
                // 1st, 2nd and 3rd.
                firstDate = firstDate.addDays(1);
            }
            wjf.close();
            tabletIndex.save();
        }


        public void mergeFrom(RtfCalTablet tablet, JDate firstDate)
        {

            wjf.open();
            RtfCalRecord rec;
            while ((rec = wjf.next()) != null)
            {
                Header header = rec.getHeader();
                header.setVersion(GenericCalRecord.REC_VERSION_V2);
                tablet.setRecord(firstDate, (byte[])rec.getContent());
                firstDate = firstDate.addDays(1);
            }
            wjf.close();
            tablet.save();
        }

        public void mergeBy(RtfCalTablet tablet, JDate lastDate)
        {
            wjf.open();
            RtfCalRecord rec;

            JDate curDate = lastDate;
            ArrayList recList = new ArrayList();

            while ((rec = wjf.next()) != null)
            {
                recList.Add(rec);
            }
            wjf.close();

            // Walking the list from the end puts the last record on lastDate; three records with
            // lastDate the 10th land on the 8th, 9th and 10th.
            for (int i = recList.Count - 1; i >= 0; i--)
            {
                rec = (RtfCalRecord)recList[i];
                tablet.setRecord(curDate, (byte[])rec.getContent());
                curDate = curDate.addDays(-1);
            }
            tablet.save();
        }
    }

}
