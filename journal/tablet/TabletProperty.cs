/*
 * Holds a tablet's descriptive settings: name, tab name, tablet and document type, version, folder
 * path and whether encryption is on. The key is not a constructor argument and stays null until
 * setKey is called. An encrypted property therefore needs setKey before a tablet is built from it.
 * Apart from the key, only version and tab name can change after construction.
 */
using System;

namespace journal.tablet
{
    public class TabletProperty
    {
        String name;
        String tabletType;
        String docType;
        String tabName;
        String version;
        String path;
        Boolean encrypted;
        byte[] key;
        
        public TabletProperty(String name, String tabName, String tabletType, String docType,String version, String path)
            : this(name, tabName, tabletType, docType, version, path, false)
        {
        }

        public TabletProperty(String name, String tabName, String tabletType, String docType, String version, String path, Boolean encrypted)
        {
            this.name = name;
            this.tabName = tabName;
            this.version = version;
            this.docType = docType;
            this.tabletType = tabletType;
            this.path = path;

            this.encrypted = encrypted;
        }

        public String getName()
        {
            return name;
        }

        public String getTabName()
        {
            return tabName;
        }

        public String getTabletType()
        {
            return tabletType;
        }

        public String getDocType()
        {
            return docType;
        }

        public String getVersion()
        {
            return version;
        }

        public void setVersion(String version)
        {
            this.version = version;
        }

        public void setTabName(String tabName)
        {
            this.tabName = tabName;
        }

        public String getPath()
        {
            return path;
        }

        public Boolean isEncryptionEnabled()
        {
            return this.encrypted;
        }

        public byte[] getKey()
        {
            return this.key;
        }

        public void setKey(ref byte[] key)
        {
            this.key = key;
        }

        public override string ToString()
        {
            // Joins the fields with commas in a fixed order and leaves the key out.
            return name + "," + tabName + "," + tabletType + "," + docType + "," + version + "," + path + "," + encrypted;
        }
    }

}
