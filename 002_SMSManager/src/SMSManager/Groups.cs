/*
 * Wraps the group-management calls of the remote SMS service. Each public method turns its
 * arguments into one GET request against mygroups.ashx under Provider.APIUri and hands back the
 * trimmed response body as a string. Every request carries the static User credentials and a mode
 * value that selects the operation, and all free-text values pass through Encode. The static proxy
 * settings are read on each call to decide whether to attach a configured proxy. Some methods
 * first check Provider.CanContinue and Provider.IsAdmin and return a fixed message without
 * contacting the service, and any exception during a call is caught so that its message comes back
 * in place of a response.
 */
using System;
using System.Net;
using System.IO;

namespace SMSManager
{
    public class Groups
    {
        /// <summary>
        /// Returns an empty string for null or empty input and otherwise percent-encodes the value
        /// with Uri.EscapeDataString. A group name like "a&amp;b c" is sent as "a%26b%20c", so it
        /// cannot split into extra query parameters.
        /// </summary>
        private static string Encode(string value)
        {
            return string.IsNullOrEmpty(value) ? string.Empty : Uri.EscapeDataString(value);
        }

        /// <summary>
        /// Creates a top-level group named GroupName; returnType is forwarded unchanged as the
        /// returntype parameter.
        /// </summary>
        public static string InsertMainGroup(string GroupName, string returnType)
        {
            // The call is refused only when CanContinue is true and IsAdmin is false; if
            // CanContinue is false, the admin flag is never looked at and the request goes ahead.
            if (Provider.CanContinue == true && Provider.IsAdmin == false)
            {
                return "فقط حسابهای مدیریتی قادر به انجام این عملیات می باشند";
            }

            string result = string.Empty;

            try
            {
                // User.UserName and User.Password are read at call time, so changing them between
                // calls changes the account used by the next request.
                string url = Provider.APIUri + "mygroups.ashx?mode=InsertMain&username=" + Encode(User.UserName) + "&password=" + Encode(User.Password) + "&groupname=" + Encode(GroupName) + "&returntype=" + Encode(returnType);
                WebRequest wreq = WebRequest.Create(url);
                #region Proxy
                // Starts from a WebProxy with no address. If UseProxy is on but ProxyServer or
                // ProxyPort is empty, this address-less proxy is the one that receives the
                // credentials and is attached to the request.
                WebProxy p = new WebProxy();
                if (proxy.UseProxy == true)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                    {
                        // Convert.ToInt32 throws FormatException for a non-numeric port such as
                        // "80a", and the outer catch turns that into the returned message.
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    }

                    NetworkCredential nc = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = nc;
                    p.BypassProxyOnLocal = true;

                    // When UseProxy is false, this assignment is skipped, the WebProxy built above
                    // is discarded, and the request keeps whatever proxy WebRequest.Create gave
                    // it.
                    wreq.Proxy = p;
                }
                #endregion
                // GetResponse performs the request synchronously; an HTTP error status surfaces as
                // a WebException, which the catch below reports by its message.
                using (StreamReader reader = new StreamReader(wreq.GetResponse().GetResponseStream()))
                {
                    // Assigns and returns in one step; disposing the reader at the end of the
                    // using also closes the response stream.
                    return result = reader.ReadToEnd().Trim();
                }
            }
            catch (Exception ex) { result = ex.Message; }

            // Reached only after an exception, so result holds its message; a successful call has
            // already returned inside the using.
            return result;
        }

        /// <summary>
        /// Renames the top-level group identified by GroupID. The ID is passed as a string and
        /// encoded like the name, so its format is not checked here.
        /// </summary>
        public static string RenameMainGroup(string GroupID, string GroupName, string returnType)
        {
            // Same gate as InsertMainGroup, evaluated before any URL or proxy work.
            if (Provider.CanContinue == true && Provider.IsAdmin == false)
            {
                return "فقط حسابهای مدیریتی قادر به انجام این عملیات می باشند";
            }

            string result = string.Empty;

            try
            {
                string url = Provider.APIUri + "mygroups.ashx?mode=RenameMain&username=" + Encode(User.UserName) + "&password=" + Encode(User.Password) + "&groupid=" + Encode(GroupID) + "&groupname=" + Encode(GroupName) + "&returntype=" + Encode(returnType);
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

            return result;
        }

        /// <summary>
        /// Creates a child group under MainGroupID. No Provider check runs first, so the request is
        /// sent whatever the CanContinue and IsAdmin flags hold.
        /// </summary>
        public static string InsertSubGroup(int MainGroupID, string GroupName, string returnType)
        {
            string result = string.Empty;

            try
            {
                // MainGroupID is an int, so its ToString output (digits with an optional leading
                // minus, e.g. -3 gives "-3") needs no escaping; it is appended as the last
                // parameter.
                string url = Provider.APIUri + "mygroups.ashx?mode=InsertSub&username=" + Encode(User.UserName) + "&password=" + Encode(User.Password) + "&groupname=" + Encode(GroupName) + "&returntype=" + Encode(returnType) + "&maingroupid=" + MainGroupID.ToString();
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

            return result;
        }

        /// <summary>
        /// Renames a child group; both GroupID and MainGroupID are sent as encoded strings
        /// alongside the new name.
        /// </summary>
        public static string RenameSubGroup(string GroupID, string MainGroupID, string GroupName, string returnType)
        {
            if (Provider.CanContinue == true && Provider.IsAdmin == false)
            {
                return "فقط حسابهای مدیریتی قادر به انجام این عملیات می باشند";
            }

            string result = string.Empty;

            try
            {
                string url = Provider.APIUri + "mygroups.ashx?mode=RenameSub&username=" + Encode(User.UserName) + "&password=" + Encode(User.Password) + "&groupid=" + Encode(GroupID) + "&maingroupid=" + Encode(MainGroupID) + "&groupname=" + Encode(GroupName) + "&returntype=" + Encode(returnType);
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

            return result;
        }

        /// <summary>
        /// Lists the account's top-level groups. returnType defaults to "xml" and is passed
        /// straight through, so the shape of the returned text is decided by the service.
        /// </summary>
        public static string GetMainGroups(string returnType = "xml")
        {
            string result = string.Empty;

            try
            {
                // No Provider gate applies to this read.
                string url = Provider.APIUri + "mygroups.ashx?mode=GetMain&username=" + Encode(User.UserName) + "&password=" + Encode(User.Password) + "&returntype=" + Encode(returnType);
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

            return result;
        }

        /// <summary>
        /// Lists sub-groups, optionally narrowed to one parent group.
        /// </summary>
        public static string GetSubGroups(string MainGroupID = "", string returnType = "xml")
        {
            string result = string.Empty;

            try
            {
                string url = Provider.APIUri + "mygroups.ashx?mode=GetSub&username=" + Encode(User.UserName) + "&password=" + Encode(User.Password) + "&returntype=" + Encode(returnType);
                // The filter is added only when MainGroupID differs from string.Empty. The default
                // "" omits maingroupid entirely, while null still appends it, with an empty value
                // produced by Encode.
                if (MainGroupID != string.Empty)
                {
                    url = url + "&maingroupid=" + Encode(MainGroupID);
                }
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

            return result;
        }

        /// <summary>
        /// Deletes by whichever IDs are supplied; returnType defaults to "string" rather than the
        /// "xml" used by the list methods.
        /// </summary>
        public static string Delete(string MainGroupID = "", string SubGroupID = "", string returnType = "string")
        {
            string result = string.Empty;

            try
            {
                string url = Provider.APIUri + "mygroups.ashx?mode=Delete&username=" + Encode(User.UserName) + "&password=" + Encode(User.Password) + "&returntype=" + Encode(returnType);
                // Each ID is optional and appended independently: MainGroupID as groupid and
                // SubGroupID as subgroupid. With both left empty, the request carries neither
                // parameter.
                if (MainGroupID != string.Empty)
                {
                    url = url + "&groupid=" + Encode(MainGroupID);
                }
                if (SubGroupID != string.Empty)
                {
                    url = url + "&subgroupid=" + Encode(SubGroupID);
                }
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

            return result;
        }
    }
}
