/*
 * Reports details of the running machine as display strings: a Windows edition name derived from
 * Environment.OSVersion, and a host IP address taken from DNS resolution of the local host name.
 * The two static methods are independent of each other.
 */
using System;
using System.Net.Mail;
using System.Net;
using System.Net.NetworkInformation;

namespace SMSManager
{
    public class Info
    {
        public static string GetWindows()
        {
            string result = string.Empty;
            OperatingSystem Operating = Environment.OSVersion;
            // Only the two Windows platform IDs are mapped. Any other platform, or a version with
            // no matching case, leaves result empty and falls through to the fallback below.
            switch (Operating.Platform)
            {
                case PlatformID.Win32NT:
                    // NT releases are chosen by major version, with the minor version splitting 5
                    // and 6. For example, 6.1 gives "Windows 7", while 6.2 or 10.0 match nothing
                    // and end up as VersionString.
                    switch (Operating.Version.Major)
                    {
                        case 3:
                            result = "Windows NT 3.51";
                            break;
                        case 4:
                            result = "Windows NT 4.0";
                            break;
                        case 5:
                            if (Operating.Version.Minor == 0)
                                result = "Windows 2000";
                            else
                                result = "Windows XP";
                            break;
                        case 6:
                            if (Operating.Version.Minor == 0)
                                result = "Windows Vista";
                            else if (Operating.Version.Minor == 1)
                                result = "Windows 7";
                            break;
                        case 7:
                            result = "Windows 7";
                            break;
                    }
                    break;
                case PlatformID.Win32Windows:
                    // The older Windows family is keyed on the minor version alone, with cases 0,
                    // 10 and 90.
                    switch (Operating.Version.Minor)
                    {
                        case 0:
                            result = "Windows 95";
                            break;
                        case 10:
                            if (Operating.Version.Revision.ToString() == "2222A")
                                result = "Windows 98 Second Edition";
                            else
                                result = "Windows 98";
                            break;
                        case 90:
                            result = "Windows Me";
                            break;
                    }
                    break;
            }
            // Falls back to the runtime's own version text whenever no name was chosen above.
            if (result == string.Empty)
            {
                result = Operating.VersionString;
            }
            return result;
        }

        public static string IP()
        {
            try
            {
                // Takes the second-to-last resolved address and prefixes it with "IP: "; with
                // addresses [a, b, c] it returns "IP: b". With fewer than two addresses the index
                // is out of range, and that exception, like any DNS failure, is swallowed so that
                // an empty string comes back.
                IPAddress[] addresses = Dns.GetHostAddresses(Dns.GetHostName());
                return "IP: " + addresses[addresses.Length - 2].ToString();
            }
            catch { }
            return string.Empty;
        }
    }
}
