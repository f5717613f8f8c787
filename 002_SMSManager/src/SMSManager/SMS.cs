/*
 * Posts form-encoded requests to the SMS provider to send messages or count their points, and
 * hands the raw reply text back to the caller. Each of the three methods builds a body that starts
 * with the credentials read from User and adds its own fields and a fixed CodeName. It then joins
 * a Provider base address with a Strings path, applies the shared proxy settings, writes the body
 * and reads the reply to the end. User.UserName and User.Password must be set before any call. Any
 * failure comes back as the exception's message in place of a server reply, so callers receive
 * both through the same string.
 */
namespace SMSManager
{
    using System;
    using System.IO;
    using System.Net;
    using System.Text;

    /// <summary>
    /// Summary description for SMS
    /// </summary>
    public class SMS
    {
        /// <summary>
        /// Send SMS from Manger Web Method
        /// </summary>
        public static string Send(
            string FromWhere, string versionDetails,
            string Numders,
            string SenderName,
            string MsgText,
            string Rmduplicated,
            string msgDateTime = "",
            string offset = "",
            string zoneis = "")
        {
            // Building the body is also inside the try, so a bad setting such as a non-numeric
            // proxy port ends as a returned message rather than a thrown exception.
            try
            {
                string username = User.UserName;
                string passwords = User.Password;
                string sender = SenderName;
                string messageReceived = string.Empty;
                string data = string.Empty;
                string msg = MsgText;

                StringBuilder sb = new StringBuilder();
                // WebUtility.UrlEncode turns spaces into '+' and reserved characters into %XX
                // escapes, so a password such as 'a&b' becomes 'a%26b' and cannot split into
                // another field. SenderName is sent twice: here and again as Sender below.
                sb.Append(string.Format("UserName={0}&Password={1}&SenderName={2}", WebUtility.UrlEncode(username), WebUtility.UrlEncode(passwords), WebUtility.UrlEncode(sender)));
                // Numders is appended exactly as passed, with no '&' or encoding added, so the
                // caller must supply it already formatted as '&name=value' pairs with escaped
                // values; an empty string adds nothing.
                sb.Append(Numders);
                sb.Append(string.Format("&MsgText={0}", WebUtility.UrlEncode(msg)));
                sb.Append(string.Format("&Sender={0}", WebUtility.UrlEncode(sender)));
                sb.Append(string.Format("&Rmduplicated={0}", WebUtility.UrlEncode(Rmduplicated)));
                // The three schedule values default to empty strings and are still sent as empty
                // fields, giving '&SendDateTime=&Offset=&Zoneis='.
                sb.Append(string.Format("&SendDateTime={0}", WebUtility.UrlEncode(msgDateTime)));
                sb.Append(string.Format("&Offset={0}", WebUtility.UrlEncode(offset)));
                sb.Append(string.Format("&Zoneis={0}", WebUtility.UrlEncode(zoneis)));
                // Machine details from Info go with every send; if either Info call throws, the
                // send is abandoned before any request is made.
                sb.Append(string.Format("&PIP={0}", WebUtility.UrlEncode(Info.IP())));
                sb.Append(string.Format("&WindowsVersion={0}", WebUtility.UrlEncode(Info.GetWindows())));
                sb.Append(string.Format("&FromWhere={0}", WebUtility.UrlEncode(FromWhere)));
                sb.Append(string.Format("&versionDetails={0}", WebUtility.UrlEncode(versionDetails)));
                sb.Append("&CodeName=iron");

                // Get Provider
                string url = Provider.GetSmsAPI() + Strings.SendSMSURL;

                #region Send 
                data = sb.ToString();
                StreamWriter stOut = null;

                HttpWebRequest myRequest = (HttpWebRequest)WebRequest.Create(url);
                // A fresh WebProxy is built but is assigned to the request only when UseProxy is
                // set; otherwise the request keeps the default proxy.
                WebProxy myProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    // Both server and port must be non-empty to get a proxy with an address; if
                    // either is empty, the address-less WebProxy from above still gets the
                    // credentials and is attached. Convert.ToInt32 throws on a port such as '80a',
                    // and the outer catch returns that message.
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    myProxy.Credentials = networkCredential;
                    // BypassProxyOnLocal sends requests for local addresses directly instead of
                    // through the proxy.
                    myProxy.BypassProxyOnLocal = true;
                    myRequest.Proxy = myProxy;
                }

                myRequest.Method = "POST";
                // ContentLength must equal the bytes written below. StreamWriter over a stream
                // writes UTF-8 without a byte-order mark, so the UTF-8 count matches, and the
                // URL-encoded body is one byte per character.
                myRequest.ContentLength = Encoding.UTF8.GetByteCount(data);
                myRequest.ContentType = @"application/x-www-form-urlencoded";
                try
                {
                    // The writer is closed in finally so the request stream is closed even if
                    // Write fails; the reply can only be read once the full body has been sent.
                    stOut = new StreamWriter(myRequest.GetRequestStream());
                    stOut.Write(data);
                }
                finally
                {
                    if (stOut != null)
                        stOut.Close();
                }

                // GetResponse throws a WebException for HTTP error statuses, so a server error
                // arrives through the catch as its message, not as the reply body.
                using (HttpWebResponse myResponse = (HttpWebResponse)myRequest.GetResponse())
                using (StreamReader stIn = new StreamReader(myResponse.GetResponseStream()))
                {
                    messageReceived = stIn.ReadToEnd();
                }

                return messageReceived;

                #endregion
            }
            catch (Exception ex)
            {
                // Callers cannot tell a transport error from a server reply by type, because both
                // come back as plain strings.
                return ex.Message;
            }

        }

        /// <summary>
        /// Count SMS points of the message
        /// </summary>
        public static string CountPoints(string Numders, string MsgText, string Rmduplicated)
        {
            // The request flow is the same as Send, with fewer fields and the endpoint built from
            // Provider.GetVoiceAPI and Strings.CountSMSURL.
            try
            {
                string username = User.UserName;
                string passwords = User.Password;
                string messageReceived = string.Empty;
                string data = string.Empty;
                string msg = MsgText;

                StringBuilder sb = new StringBuilder();
                // SenderName is sent as 'SenderName=' with no value, and no sender, schedule or
                // machine fields follow.
                sb.Append(string.Format("UserName={0}&Password={1}&SenderName={2}", WebUtility.UrlEncode(username), WebUtility.UrlEncode(passwords), string.Empty));
                // As in Send, Numders goes in raw and must already carry its own '&' and escaping.
                sb.Append(Numders);
                sb.Append(string.Format("&MsgText={0}", WebUtility.UrlEncode(msg)));
                sb.Append(string.Format("&Rmduplicated={0}", WebUtility.UrlEncode(Rmduplicated)));
                sb.Append("&CodeName=iron");

                // Get Provider
                string url = Provider.GetVoiceAPI() + Strings.CountSMSURL;

                #region Send 
                data = sb.ToString();
                StreamWriter stOut = null;

                HttpWebRequest myRequest = (HttpWebRequest)WebRequest.Create(url);
                WebProxy myProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    myProxy.Credentials = networkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    myRequest.Proxy = myProxy;
                }

                myRequest.Method = "POST";
                myRequest.ContentLength = Encoding.UTF8.GetByteCount(data);
                myRequest.ContentType = @"application/x-www-form-urlencoded";
                try
                {
                    stOut = new StreamWriter(myRequest.GetRequestStream());
                    stOut.Write(data);
                }
                finally
                {
                    if (stOut != null)
                        stOut.Close();
                }

                using (HttpWebResponse myResponse = (HttpWebResponse)myRequest.GetResponse())
                using (StreamReader stIn = new StreamReader(myResponse.GetResponseStream()))
                {
                    messageReceived = stIn.ReadToEnd();
                }

                return messageReceived;

                #endregion
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// Send SMS from Private Web Method
        /// </summary>
        public static string SendPrivate(string FromWhere, string versionDetails, string XMLstring, string readfrom, string msgDateTime = "", string offset = "", string zoneis = "", string justcalc = "", string senduntilendofcharge = "")
        {
            try
            {
                string messageReceived = string.Empty;
                string data = string.Empty;

                StringBuilder sb = new StringBuilder();
                // No SenderName, Numders or MsgText fields are sent; the payload is XMLstring,
                // URL-encoded as a single value.
                sb.Append(string.Format("UserName={0}&Password={1}", WebUtility.UrlEncode(User.UserName), WebUtility.UrlEncode(User.Password)));
                sb.Append(string.Format("&XMLstring={0}", WebUtility.UrlEncode(XMLstring)));
                sb.Append(string.Format("&readfrom={0}", WebUtility.UrlEncode(readfrom)));
                sb.Append(string.Format("&Offset={0}", WebUtility.UrlEncode(offset)));
                sb.Append(string.Format("&Zoneis={0}", WebUtility.UrlEncode(zoneis)));
                // justcalc and senduntilendofcharge default to empty and are passed through
                // without interpretation.
                sb.Append(string.Format("&justCalc={0}", WebUtility.UrlEncode(justcalc)));
                sb.Append(string.Format("&senduntilendofcharge={0}", WebUtility.UrlEncode(senduntilendofcharge)));
                sb.Append("&CodeName=iron");
                sb.Append(string.Format("&PIP={0}", WebUtility.UrlEncode(Info.IP())));
                sb.Append(string.Format("&WindowsVersion={0}", WebUtility.UrlEncode(Info.GetWindows())));
                sb.Append(string.Format("&FromWhere={0}", WebUtility.UrlEncode(FromWhere)));
                sb.Append(string.Format("&versionDetails={0}", WebUtility.UrlEncode(versionDetails)));

                // This uses the GetVoiceAPI base, as CountPoints does, not the GetSmsAPI base that
                // Send uses.
                string url = Provider.GetVoiceAPI() + Strings.SendSMSXmlURL;

                #region Send 
                data = sb.ToString();
                StreamWriter stOut = null;

                HttpWebRequest myRequest = (HttpWebRequest)WebRequest.Create(url);
                WebProxy myProxy = new WebProxy();

                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    myProxy.Credentials = networkCredential;
                    myProxy.BypassProxyOnLocal = true;
                    myRequest.Proxy = myProxy;
                }

                myRequest.Method = "POST";
                myRequest.ContentLength = Encoding.UTF8.GetByteCount(data);
                // The timeout is 1800000 ms, which is 30 minutes, compared with the 100-second
                // HttpWebRequest default, so a slow reply does not abort GetRequestStream or
                // GetResponse early.
                myRequest.Timeout = 1800000;
                myRequest.ContentType = "application/x-www-form-urlencoded";
                try
                {
                    stOut = new StreamWriter(myRequest.GetRequestStream());
                    stOut.Write(data);
                }
                finally
                {
                    if (stOut != null)
                        stOut.Close();
                }

                using (HttpWebResponse myResponse = (HttpWebResponse)myRequest.GetResponse())
                using (StreamReader stIn = new StreamReader(myResponse.GetResponseStream()))
                {
                    messageReceived = stIn.ReadToEnd();
                }

                return messageReceived;

                #endregion
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
    }
}
