/*
 * Common base for tablets. It holds the property set passed at construction and declares the load,
 * save and close lifecycle and the type names that each tablet kind reports.
 */
using System;

namespace journal.tablet
{
    public abstract class JournalTablet
    {
        private TabletProperty property;

        public abstract void load();
        public abstract void save();
        public abstract void close();

        public abstract String getTopicType();
        public abstract String getDocType();

        protected JournalTablet(TabletProperty prop)
        {
            property = prop;
        }

        public TabletProperty getProperty()
        {
            return property;
        }

    }
}
