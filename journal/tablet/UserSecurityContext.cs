/*
 * Holds per-user security flags and a password value for a tablet. The enable methods only switch
 * flags on, and nothing here turns one off.
 */
using System;

using journal.security;
using System.Security;


namespace journal.tablet
{
    class UserSecurityContext
    {
        private bool tabletSecurityEnabled;
        /* password hash */
        private String password;
        private bool dataSecurityEnabled;
        private bool screenSaverEnabled;
        private bool authenticated;

        public bool isAuthenticated()
        {
            return this.authenticated;
        }

        public bool isTabletSecurityEanbled()
        {
            return this.tabletSecurityEnabled;
        }

        public void enableTabletSecurity()
        {
            this.tabletSecurityEnabled = true;
        }

        public String getPasswordHash()
        {
            return this.password;
        }

        /// <summary>
        /// Stores the string as given, with no hashing here; getPasswordHash returns that same
        /// string.
        /// </summary>
        public void setPassword(String password)
        {
            this.password = password;
        }

        public void enableDataSecurity()
        {
            this.dataSecurityEnabled = true;
        }

        public bool isDataSecurityEnabled()
        {
            return this.dataSecurityEnabled;
        }

        public bool isScreenSaverEnabled()
        {
            return this.screenSaverEnabled;
        }
    }
}
