/*
 * Registers or cancels a single number's membership of a numbered group through the Groups.ashx
 * endpoint under Provider.APIUri. Both methods follow the same flow as the group calls: a gate on
 * the Provider flags, a GET URL built from encoded arguments, the optional static proxy, and the
 * trimmed response text, or an exception message, returned as a string. These requests carry no
 * user name or password and always ask for the "string" return type.
 */
using System;
using System.IO;
using System.Net;
using System.Net.NetworkInformation;

namespace SMSManager
{
    public class MyGroupsSystem
    {
        /// <summary>
        /// Null or empty input becomes "", and anything else is percent-encoded, so a number
        /// written as "+98 912" is sent as "%2B98%20912".
        /// </summary>
        private static string Encode(string value)
        {
            return string.IsNullOrEmpty(value) ? string.Empty : Uri.EscapeDataString(value);
        }
        /// <summary>
        /// groupnum and number are sent as given; Mobile.IsTrueNumber is not called here, so any
        /// normalization of the number is up to the caller.
        /// </summary>
        public static string Register(string groupnum, string number)
        {
            // The message is returned only when CanContinue is true and IsAdmin is false;
            // otherwise the request proceeds.
            if (Provider.CanContinue == true && Provider.IsAdmin == false)
            {
                return "فقط حسابهای مدیریتی قادر به انجام این عملیات می باشند";
            }

            string result = string.Empty;
            try
            {
                string url = Provider.APIUri + "Groups.ashx?mode=register&groupnum=" + Encode(groupnum) + "&number=" + Encode(number) + "&returntype=string";
                WebRequest wreq = WebRequest.Create(url);
                #region Proxy
                WebProxy p = new WebProxy();
                if (proxy.UseProxy == true)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                    {
                        // A non-numeric ProxyPort makes Convert.ToInt32 throw, and the catch below
                        // returns that exception's text instead of a service reply.
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    }

                    NetworkCredential nc = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = nc;
                    p.BypassProxyOnLocal = true;
                    wreq.Proxy = p;
                }
                #endregion
                using (StreamReader reader = new StreamReader(wreq.GetResponse().GetResponseStream()))
                {
                    return result = reader.ReadToEnd().Trim();
                }
            }
            catch (Exception ex) { result = ex.Message; }
            return result;
        }
        /// <summary>
        /// Sends the same request as Register but with mode=cancel.
        /// </summary>
        public static string Cancel(string groupnum, string number)
        {
            if (Provider.CanContinue == true && Provider.IsAdmin == false)
            {
                return "فقط حسابهای مدیریتی قادر به انجام این عملیات می باشند";
            }

            string result = string.Empty;
            try
            {
                string url = Provider.APIUri + "Groups.ashx?mode=cancel&groupnum=" + Encode(groupnum) + "&number=" + Encode(number) + "&returntype=string";
                WebRequest wreq = WebRequest.Create(url);
                #region Proxy
                WebProxy p = new WebProxy();
                if (proxy.UseProxy == true)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                    {
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    }

                    NetworkCredential nc = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = nc;
                    p.BypassProxyOnLocal = true;
                    wreq.Proxy = p;
                }
                #endregion
                using (StreamReader reader = new StreamReader(wreq.GetResponse().GetResponseStream()))
                {
                    return result = reader.ReadToEnd().Trim();
                }
            }
            catch (Exception ex) { result = ex.Message; }
            // Holds an exception message here; successful replies return from inside the using.
            return result;
        }
    }
}
