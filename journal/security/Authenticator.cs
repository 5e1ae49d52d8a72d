/*
 * Checks a password against the Windows account running the process by asking the Win32 LogonUser
 * call to log that user on. The domain and user name come from splitting the current identity's
 * name at the backslash. Any token obtained is closed at once, so only the success flag leaves the
 * method.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Principal;
using System.Security.Permissions;

namespace journal.security
{
    public class Authenticator
    {
        [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern bool LogonUser(string lpszUsername, string lpszDomain, string lpszPassword, int dwLogonType, int dwLogonProvider, ref IntPtr phToken);

        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        public extern static bool CloseHandle(IntPtr handle);

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        public extern static bool DuplicateToken(IntPtr ExistingTokenHandle, int SECURITY_IMPERSONATION_LEVEL, ref IntPtr DuplicateTokenHandle);

        [PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
        public bool authenticate(char[] password)
        {
            // Invalid the token handle
            IntPtr tokenHandle = new IntPtr(0);

            bool returnValue = false;
            char[] slashchrs = new char[] { '\\' };
            tokenHandle = IntPtr.Zero;

            WindowsIdentity ident = WindowsIdentity.GetCurrent();
            WindowsPrincipal winCurrent = new WindowsPrincipal(ident);

            String login = winCurrent.Identity.Name; // Must pass the name in here...
            
            String[] words = login.Split(slashchrs);
            // The password characters are copied into a string for the call, and the result is
            // LogonUser's success flag.
            returnValue = LogonUser(words[1], words[0], new string(password), 2, 0, ref tokenHandle);
            if (tokenHandle != IntPtr.Zero)
            {
                CloseHandle(tokenHandle);
            }

            return returnValue;
        }
    }
}
