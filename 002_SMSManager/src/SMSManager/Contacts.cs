/*
 * Registers and removes contacts in a group on a remote SMS web service, returning the service's
 * raw text reply or an exception message. Insert and Delete build a GET query against index.php
 * with the shared User credentials, while Add posts the addContacts call as a form body to
 * External.aspx. Each method reads the static settings on Provider, User and proxy at call time
 * and builds its own request, so no call order between them is needed. Failures inside each try
 * block, including network errors and a non-numeric proxy port, come back as strings rather than
 * exceptions.
 */
using System;
using System.Linq;
using System.Net;
using System.Text;
using System.IO;

namespace SMSManager
{
    public class Contacts
    {
        /// <summary>
        /// Every value is URL-encoded before being placed in the query, so numbers 0912,0913 is
        /// sent as numbers=0912%2C0913. The reply and error text share one return string, so
        /// callers can tell them apart only by content.
        /// </summary>
        public static string Insert(string GroupID, string numbers , string returnType, string name="")
        {
            // In test mode without custom test mode, the literal "test" is returned and the
            // service is not contacted.
            if (Provider.IsTestMode && !Provider.CustomTestMode)
                return "test" ; 

            string url = string.Empty;

            try
            {
                url = Provider.BaseServiceAddress + @"/index.php?spAPI=addContacts&username=" + WebUtility.UrlEncode(User.UserName) + @"&password=" + WebUtility.UrlEncode(User.Password) + @"&groupId=" + WebUtility.UrlEncode(GroupID) + @"&returnType=" + WebUtility.UrlEncode(returnType) + @"&numbers=" + WebUtility.UrlEncode(numbers);

                // The name parameter is sent only when a non-empty name is given, so the default
                // empty name leaves it out of the query.
                if (name!=string.Empty)
                {
                    url = url + @"&name=" + WebUtility.UrlEncode(name);
                }
                
                WebRequest myRequest = WebRequest.Create(url);

                WebProxy myProxy = new WebProxy();

                // When the server or port is empty, the default-constructed WebProxy is kept but
                // still gets the credentials and local bypass. A non-numeric port makes
                // Convert.ToInt32 throw, and the catch returns its message.
                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy( proxy.ProxyServer , Convert.ToInt32( proxy.ProxyPort));

                    NetworkCredential myNetworkCredential = new NetworkCredential( proxy.ProxyUser , proxy.ProxyPassword) ;
                    
                    myProxy.Credentials = myNetworkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    myRequest.Proxy = myProxy;
                }

                // GetResponse throws on HTTP error statuses, so those also end in the catch. The
                // body is trimmed of surrounding whitespace before it is returned.
                using (var sr = new StreamReader(myRequest.GetResponse().GetResponseStream()))
                {
                    var text = sr.ReadToEnd().Trim();
                    return text;
                }
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// Sends addContacts as a URL-encoded POST form instead of a query string. It has no
        /// test-mode shortcut, so every call contacts the service, and the name field is always
        /// sent, even when empty.
        /// </summary>
        public static string Add(string GroupID, string numbers, string returnType, string name = "")
        {
            try
            {
                string UserName = User.UserName;
                string Password = User.Password;
                string result = string.Empty;
                string data = string.Empty;
                StringBuilder sb = new StringBuilder();
                sb.Append(string.Format("spAPI={0}&userName={1}&password={2}", "addContacts", WebUtility.UrlEncode(UserName), WebUtility.UrlEncode(Password)));
                sb.Append("&groupId=" + WebUtility.UrlEncode(GroupID));
                sb.Append(string.Format("&Numbers={0}", WebUtility.UrlEncode(numbers)));
                sb.Append(string.Format("&name={0}", WebUtility.UrlEncode(name)));
                sb.Append("&returnType=" + WebUtility.UrlEncode(returnType));
                sb.Append("&other=jadx54fd");
                data = sb.ToString();
                string AddresswebAPI;
                StreamWriter requestWriter = null;
                AddresswebAPI = Provider.BaseServiceAddress + "/External.aspx";
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(AddresswebAPI);
                WebProxy myProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    NetworkCredential myNetworkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    myProxy.Credentials = myNetworkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    request.Proxy = myProxy;
                }
                request.Method = "POST";
                // ContentLength must equal the bytes actually written. The body is URL-encoded
                // ASCII, so its UTF-8 byte count matches what the StreamWriter writes.
                request.ContentLength = Encoding.UTF8.GetByteCount(data);
                request.ContentType = "application/x-www-form-urlencoded";
                try
                {
                    requestWriter = new StreamWriter(request.GetRequestStream());
                    requestWriter.Write(data);
                }
                finally
                {
                    // Closing the writer flushes the body into the request stream. This must
                    // happen before GetResponse, or fewer bytes than ContentLength would have been
                    // sent.
                    if (requestWriter != null)
                    {
                        requestWriter.Close();
                    }
                }
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                using (StreamReader responseReader = new StreamReader(response.GetResponseStream()))
                {
                    // Unlike Insert and Delete, this reply is returned untrimmed.
                    result = responseReader.ReadToEnd();
                }
                return result;
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }


        /// <summary>
        /// Deletes the contact with the given ID through delContacts, and returnType defaults to
        /// "string". The test-mode shortcut, proxy handling and error-to-string behaviour match
        /// Insert.
        /// </summary>
        public static string Delete(string ID, string returnType = "string")
        {
            if (Provider.IsTestMode && !Provider.CustomTestMode)
                return "test"; 

            string url = string.Empty;

            try
            {
                url = Provider.BaseServiceAddress + @"/index.php?spAPI=delContacts&username=" + WebUtility.UrlEncode(User.UserName) + @"&password=" +
                      WebUtility.UrlEncode(User.Password) + @"&Id=" + WebUtility.UrlEncode(ID) + @"&returnType=" + WebUtility.UrlEncode(returnType);
                
                WebRequest myRequest = WebRequest.Create(url);

                WebProxy myProxy = new WebProxy();

                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential myNetworkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);

                    myProxy.Credentials = myNetworkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    myRequest.Proxy = myProxy;
                }

                using (var sr = new StreamReader(myRequest.GetResponse().GetResponseStream()))
                {
                    var text = sr.ReadToEnd().Trim();
                    return text;
                }
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
    }
}
