/*
 * Manages the sender names on the customer's account through GET requests to the provider: listing
 * all or activated senders, adding one, deleting one, choosing the default and activating one with
 * a code. Every method puts the escaped User credentials in the query string, joins a Provider
 * base with a Strings path, applies the shared proxy settings and reads the reply as text. The two
 * listing methods parse the reply as XML into Sender objects and record failures in
 * Provider.Error. The other methods return the trimmed reply or the exception message, and they
 * check Provider.RequireCode and Provider.IsCodeValid before sending.
 */
namespace SMSManager
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.IO;
    using System.Net;

    /// <summary>
    /// Summary description for Senders
    /// </summary>
    public class Senders
    {
        /// <summary>
        /// Explicit values fix each member's number, so Activated is 0, DeActivated 1 and New 2
        /// regardless of declaration order.
        /// </summary>
        public enum SenderStatus
        {
            Activated = 0, DeActivated = 1, New = 2
        }

        /// <summary>
        /// Percent-encodes a query value with Uri.EscapeDataString, which also escapes '&amp;', '='
        /// and spaces, so 'a b&amp;c' becomes 'a%20b%26c'. Null becomes the empty string, so an
        /// unset User.UserName is sent as 'UserName='.
        /// </summary>
        private static string Escape(string value)
        {
            return value == null ? string.Empty : Uri.EscapeDataString(value);
        }

        /// <summary>
        /// Get Senders Defined in Customer Account
        /// </summary>
        public static List<Sender> GetSenders(string returnType = "xml")
        {
            // The list is created before the try so the method still returns it, empty if nothing
            // was added, when the request or parsing fails.
            List<Sender> Senders = new List<Sender>();

            try
            {
                // Strings.GetSendersURL is appended after the escaped switchTo value without
                // escaping, so it goes into the query exactly as stored.
                string FullRequestURL = Provider.GetVoiceAPI() + Strings.SendersURL + "?UserName=" + Escape(User.UserName) +
                    "&Password=" + Escape(User.Password) + "&switchTo=" + Escape(returnType) + Strings.GetSendersURL;

                // WebRequest.Create with no method set gives an HTTP GET, so every value travels
                // in the URL and there is no body.
                WebRequest MyRequest = WebRequest.Create(FullRequestURL);

                WebProxy myProxy = new WebProxy();

                if (proxy.UseProxy)
                {
                    // The proxy rules are the same as in SMS: server and port are both needed for
                    // an address, and a non-numeric port throws, which here is caught and stored
                    // in Provider.Error.
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    myProxy.Credentials = networkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    MyRequest.Proxy = myProxy;
                }

                using (StreamReader sr = new StreamReader(MyRequest.GetResponse().GetResponseStream()))
                {
                    // The reply is read whole and trimmed before parsing, because XML does not
                    // allow whitespace before an XML declaration.
                    string streamString = sr.ReadToEnd().Trim();
                    var stringReader = new StringReader(streamString);
                    DataSet NewSenders = new DataSet();
                    // ReadXml infers tables and columns from the element structure, so the column
                    // positions used below depend on the order of elements in the reply.
                    NewSenders.ReadXml(stringReader);

                    foreach (DataTable table in NewSenders.Tables)
                    {
                        // Rows of a table named NewDataSet are skipped; every other table is read
                        // with the same column positions.
                        if (table.TableName != "NewDataSet")
                        {
                            foreach (DataRow r in table.Rows)
                            {
                                // A row whose index 1 is not an integer, or that has fewer than
                                // seven columns, throws here and is dropped silently, while the
                                // remaining rows are still read.
                                try
                                {
                                    // Columns are taken by position, not by name: index 1 is
                                    // parsed as the integer ID, and indexes 6, 3, 4 and 5 are
                                    // passed as the remaining strings in that order.
                                    Sender s = new Sender(
                                        int.Parse(r.ItemArray[1].ToString()),   // ID   
                                        r.ItemArray[6].ToString(),              // Sender
                                        r.ItemArray[3].ToString(),              // nSender
                                        r.ItemArray[4].ToString(),              // aSender
                                        r.ItemArray[5].ToString());             // IsDefult


                                    Senders.Add(s);
                                }
                                catch (Exception)
                                {
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The error text goes to Provider.Error instead of being thrown, and nothing here
                // clears it on success, so callers should check the list and the error together.
                Provider.Error = ex.Message;
            }

            return Senders;
        }

        /// <summary>
        /// Get Activated Senders Defined in Customer Account
        /// </summary>
        public static List<Sender> GetActivated(string returnType = "xml")
        {
            // Same request and parsing as GetSenders; only the path from Strings.GetActivatedURL
            // differs, so the server decides which senders are returned.
            List<Sender> Senders = new List<Sender>();

            try
            {
                string FullRequestURL = Provider.GetVoiceAPI() + Strings.SendersURL + "?UserName=" + Escape(User.UserName) +
                    "&Password=" + Escape(User.Password) + "&switchTo=" + Escape(returnType) + Strings.GetActivatedURL;

                WebRequest MyRequest = WebRequest.Create(FullRequestURL);

                WebProxy myProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    myProxy.Credentials = networkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    MyRequest.Proxy = myProxy;
                }

                using (StreamReader sr = new StreamReader(MyRequest.GetResponse().GetResponseStream()))
                {
                    string streamString = sr.ReadToEnd().Trim();

                    var strReader = new StringReader(streamString);

                    DataSet NewSenders = new DataSet();
                    NewSenders.ReadXml(strReader);

                    foreach (DataTable table in NewSenders.Tables)
                    {
                        if (table.TableName != "NewDataSet")
                        {
                            foreach (DataRow r in table.Rows)
                            {
                                try
                                {
                                    Sender s = new Sender(
                                        int.Parse(r.ItemArray[1].ToString()),   // ID   
                                        r.ItemArray[6].ToString(),              // Sender name
                                        r.ItemArray[3].ToString(),              // nSender number
                                        r.ItemArray[4].ToString(),              // aSender number
                                        r.ItemArray[5].ToString());             // IsDefult

                                    Senders.Add(s);
                                }
                                catch (Exception)
                                {
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Provider.Error = ex.Message;
            }

            return Senders;
        }

        /// <summary>
        /// Returns 'Not Authorized!' before building any request when a code is required and not
        /// valid; when no code is required, it goes ahead. On success it returns the trimmed reply,
        /// and on failure the exception message.
        /// </summary>
        public static string AddSender(string SenderName, string returnType)
        {
            string Returned = string.Empty;

            if (Provider.RequireCode && !Provider.IsCodeValid)
            {
                return "Not Authorized!";
            }

            try
            {
                // GET PARAMETERS
                string FullRequestURL = Provider.GetVoiceAPI() + Strings.AddSenderURL + "?UserName=" + Escape(User.UserName) +
                    "&Password=" + Escape(User.Password) +
                    "&SenderName=" + Escape(SenderName) +
                    "&switchTo=" + Escape(returnType);

                WebRequest MyRequest = WebRequest.Create(FullRequestURL);

                WebProxy myProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    myProxy.Credentials = networkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    MyRequest.Proxy = myProxy;
                }

                // Returning from inside the using still disposes the reader before the value
                // leaves the method.
                using (var sr = new StreamReader(MyRequest.GetResponse().GetResponseStream()))
                {
                    return sr.ReadToEnd().Trim();
                }
            }
            catch (Exception ex) { Returned = ex.Message; }

            return Returned;
        }

        /// <summary>
        /// Unlike AddSender, this sends the request only when Provider.RequireCode is true. With
        /// RequireCode false nothing is sent and the empty string is returned; with a code required
        /// but invalid it returns 'Not Authorized!'.
        /// </summary>
        public static string DeleteSender(string SenderId)
        {
            string Returned = string.Empty;

            try
            {
                if (Provider.RequireCode)
                {
                    if (!Provider.IsCodeValid)
                    {
                        Returned = "Not Authorized!";
                        return Returned;
                    }

                    // SenderId is escaped as text and not checked to be numeric; RID is sent with
                    // an empty value on every call.
                    string FullRequestURL = Provider.GetVoiceAPI() + Strings.DeleteSenderURL + "?UserName=" + Escape(User.UserName) +
                        "&Password=" + Escape(User.Password) + "&SenderId=" +
                        Escape(SenderId) + "&RID=";

                    WebRequest MyRequest = WebRequest.Create(FullRequestURL);

                    WebProxy myProxy = new WebProxy();
                    if (proxy.UseProxy)
                    {
                        if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                            myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                        NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                        myProxy.Credentials = networkCredential;
                        myProxy.BypassProxyOnLocal = true;
                        MyRequest.Proxy = myProxy;
                    }

                    using (StreamReader sr = new StreamReader(MyRequest.GetResponse().GetResponseStream()))
                    {
                        string streamString = sr.ReadToEnd().Trim();
                        Returned = streamString;
                    }
                }
            }
            catch (Exception ex)
            {
                Returned = ex.Message;
            }

            return Returned;
        }

        /// <summary>
        /// Follows the DeleteSender pattern: it sends only when a code is required and valid,
        /// returns 'Not Authorized!' when a code is required but invalid, and returns the empty
        /// string when none is required.
        /// </summary>
        public static string SetDefualtSender(string SenderId)
        {
            string Returned = string.Empty;

            try
            {
                if (Provider.RequireCode)
                {
                    if (!Provider.IsCodeValid)
                    {
                        Returned = "Not Authorized!";
                        return Returned;
                    }

                    string FullRequestURL = Provider.GetVoiceAPI() + Strings.SetDefualtSenderURL + "?UserName=" + Escape(User.UserName) +
                        "&Password=" + Escape(User.Password) + "&SenderId=" +
                        Escape(SenderId) + "&RID=";

                    WebRequest MyRequest = WebRequest.Create(FullRequestURL);

                    WebProxy myProxy = new WebProxy();
                    if (proxy.UseProxy)
                    {
                        if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                            myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                        NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                        myProxy.Credentials = networkCredential;
                        myProxy.BypassProxyOnLocal = true;
                        MyRequest.Proxy = myProxy;
                    }

                    using (StreamReader sr = new StreamReader(MyRequest.GetResponse().GetResponseStream()))
                    {
                        string streamString = sr.ReadToEnd().Trim();
                        Returned = streamString;
                    }
                }
            }
            catch (Exception ex)
            {
                Returned = ex.Message;
            }

            return Returned;
        }

        /// <summary>
        /// Same gating as DeleteSender; Activecode is sent alongside SenderId, and the trimmed
        /// reply or the exception message is returned.
        /// </summary>
        public static string ActivateSender(string SenderId, string Activecode)
        {
            string Returned = string.Empty;
            try
            {
                if (Provider.RequireCode)
                {
                    if (!Provider.IsCodeValid)
                    {
                        Returned = "Not Authorized!";
                        return Returned;
                    }

                    // Activecode is escaped like the other values, so a code containing '+' is
                    // sent as %2B rather than being read as a space.
                    string FullRequestURL = Provider.GetVoiceAPI() + Strings.ActivateSenderURL + "?UserName=" + Escape(User.UserName) +
                        "&Password=" + Escape(User.Password) + "&SenderId=" +
                        Escape(SenderId) + "&Activecode=" + Escape(Activecode) +
                        "&RID=";

                    WebRequest MyRequest = WebRequest.Create(FullRequestURL);

                    WebProxy myProxy = new WebProxy();
                    if (proxy.UseProxy)
                    {
                        if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                            myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                        NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                        myProxy.Credentials = networkCredential;
                        myProxy.BypassProxyOnLocal = true;
                        MyRequest.Proxy = myProxy;
                    }

                    using (StreamReader sr = new StreamReader(MyRequest.GetResponse().GetResponseStream()))
                    {
                        string streamString = sr.ReadToEnd().Trim();
                        Returned = streamString;
                    }
                }
            }
            catch (Exception ex)
            {
                Returned = ex.Message;
            }

            return Returned;
        }
    }
}
