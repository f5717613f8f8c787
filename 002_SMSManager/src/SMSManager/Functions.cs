/*
 * Wraps the remote HTTP API the app calls. Each method builds a GET URL from a Provider base
 * address, Constants query fragments and the credentials in the static User, and routes the
 * request through the settings in `proxy` when UseProxy is set. It then reads the whole response
 * body. CheckUser and GetUser parse the reply as XML into a DataSet; on code 104 they fill the
 * shared User and Provider state and then call GetBalance, which makes two more requests. Failures
 * are handled differently per method: some turn exceptions into false or error text, while
 * GetBalance and both archive calls let them reach the caller.
 */
using System;
using System.Data;
using System.IO;
using System.Net;
using System.Xml;

namespace SMSManager
{
    public partial class Functions
    {
        //API/DLL CALL FUNCTIONS
        public static bool chekURL(string url)
        {
            #region Normalize Address
            // The test runs on a lowercased copy, so it only matches if Constants.addressHTTP is
            // itself lowercase; the URL that gets sent keeps its original casing.
            if (!url.ToLower().StartsWith(Constants.addressHTTP))
                url = Constants.addressHTTP + url;
            #endregion
            // Returns true only when the request succeeds and the full body is read. Any
            // exception, including a malformed URI from WebRequest.Create, leaves Result false.
            WebRequest webRequest = null;
            bool Result = false;
            try
            {
                webRequest = WebRequest.Create(url);
                // Starts as a proxy with no address and is attached to the request only when
                // UseProxy is set.
                WebProxy YourProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    // If the server or port is empty, the address-less proxy is kept but still
                    // gets credentials and is attached. A non-numeric port makes Convert.ToInt32
                    // throw, which ends up in the catch below.
                    if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                        YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    YourProxy.Credentials = myCredentials;
                    // Requests to local addresses skip the proxy and go direct.
                    YourProxy.BypassProxyOnLocal = true;
                    webRequest.Proxy = YourProxy;
                }
                // GetResponse throws a WebException for HTTP error statuses, so reaching the next
                // line means the server answered successfully. The body is read and discarded
                // because only reachability matters here.
                using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
                {
                    sr.ReadToEnd();
                }
                Result = true;
            }
            catch (Exception) { }
            return Result;
        }
        /// <summary>
        /// Logs in with User.UserName and User.Password and returns true only on status code 104.
        /// On success it fills the User fields and Provider.IsAdmin, then loads balances. On
        /// failure it sets Provider.Error to the server's message, a fixed fallback text, or the
        /// exception message.
        /// </summary>
        public static bool CheckUser() //authentication
        {
            bool Result = false;
            try
            {
                // User name and password are URL-encoded, so characters such as & or = cannot
                // split the query string.
                string url = Provider.GetVoiceAPI() + Constants.Authentication + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(User.Password) + Constants.SourceMobi;
                WebRequest webRequest = WebRequest.Create(url);
                WebProxy YourProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                        YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    YourProxy.Credentials = myCredentials;
                    YourProxy.BypassProxyOnLocal = true;
                    webRequest.Proxy = YourProxy;
                }

                using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
                {
                    string res = sr.ReadToEnd();
                    StringReader strr = new StringReader(res);
                    DataSet ds = new DataSet();
                    // DTDs are prohibited and no resolver is set, so parsing never fetches
                    // external resources. ReadXml maps the reply's element groups to DataSet
                    // tables.
                    ds.ReadXml(XmlReader.Create(strr, new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null }));
                    // The status code is the first column of the first row of the first table. If
                    // that value is not numeric, int.Parse throws and the outer catch stores its
                    // message in Provider.Error.
                    int code = int.Parse(ds.Tables[0].Rows[0].ItemArray[0].ToString());
                    // Only 104 counts as success; any other code falls through to the error
                    // branch.
                    if (code == 104)
                    {
                        // Fields are read by column position: 0 ID, 1 name, 3 email, 5 mobile, 6
                        // admin flag; columns 2 and 4 are unused. If the server changes its field
                        // order, these indexes shift silently.
                        User.ID = int.Parse(ds.Tables[1].Rows[0].ItemArray[0].ToString());
                        User.Name = ds.Tables[1].Rows[0].ItemArray[1].ToString();
                        User.Email = ds.Tables[1].Rows[0].ItemArray[3].ToString();
                        User.Mobile = ds.Tables[1].Rows[0].ItemArray[5].ToString();
                        // Convert.ToBoolean on a string accepts only "True" or "False", ignoring
                        // case. Any other text throws after ID, name, email and mobile are already
                        // stored, so those fields can be updated while Result stays false.
                        Provider.IsAdmin = Convert.ToBoolean(ds.Tables[1].Rows[0].ItemArray[6].ToString());
                        // GetBalance makes two more network calls and has no catch of its own. If
                        // either fails, the exception lands in the outer catch here, and login
                        // reports failure even though the user data was set.
                        User.Balance = GetBalance();
                        Result = true;
                    }
                    else
                    {
                        Result = false;
                        try
                        {
                            // The second column of the status row holds the server's message. If
                            // the row has only one column, the index throws and the fixed fallback
                            // text is used instead.
                            Provider.Error = ds.Tables[0].Rows[0].ItemArray[1].ToString();
                        }
                        catch (Exception)
                        {
                            Provider.Error = "Kullanıcı bulunamadı aktif edilmedi yada bir hata oluştu.";
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Provider.Error = ex.Message;
            }
            return Result;
        }
        /// <summary>
        /// Sends the same login request as CheckUser. Instead of a bool, it returns the server's
        /// message text and passes the status code out through Code.
        /// </summary>
        public static string GetUser(out int Code)
        {
            string res = string.Empty;
            try
            {
                string url = Provider.GetVoiceAPI() + Constants.Authentication + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(User.Password) + Constants.SourceMobi;
                WebRequest webRequest = WebRequest.Create(url);
                WebProxy YourProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                        YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    YourProxy.Credentials = myCredentials;
                    YourProxy.BypassProxyOnLocal = true;
                    webRequest.Proxy = YourProxy;
                }

                using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
                {
                    res = sr.ReadToEnd();
                    StringReader strr = new StringReader(res);
                    DataSet ds = new DataSet();
                    ds.ReadXml(XmlReader.Create(strr, new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null }));
                    int c = int.Parse(ds.Tables[0].Rows[0].ItemArray[0].ToString());
                    if (c == 104)
                    {
                        User.ID = int.Parse(ds.Tables[1].Rows[0].ItemArray[0].ToString());
                        User.Name = ds.Tables[1].Rows[0].ItemArray[1].ToString();
                        User.Email = ds.Tables[1].Rows[0].ItemArray[3].ToString();
                        User.Mobile = ds.Tables[1].Rows[0].ItemArray[5].ToString();
                        Provider.IsAdmin = Convert.ToBoolean(ds.Tables[1].Rows[0].ItemArray[6].ToString());
                        User.Balance = GetBalance();
                    }
                    // Runs for every status code, not just 104, so callers get the server message
                    // on success and on failure.
                    res = ds.Tables[0].Rows[0].ItemArray[1].ToString();
                    // Code is assigned here and in the catch, so the out parameter is set on every
                    // path. A value of 0 means the call threw rather than being a server code.
                    Code = c;
                }
            }
            catch (Exception ex)
            {
                Code = 0;
                // On failure the returned text holds the exception message plus its stack trace,
                // not a server reply.
                res = ex.Message + ex.StackTrace;
            }
            return res;
        }
        /// <summary>
        /// Makes two requests to the same balance endpoint. The SourceMobi suffix fills
        /// User.Balance, and the StateTwo suffix fills User.HangedBalance. Both are read from
        /// column index 2 of the first row. There is no try/catch, so network, XML and number
        /// errors reach the caller.
        /// </summary>
        public static decimal GetBalance()
        {
            //Start Get Balance info
            string url = Provider.GetSmsAPI() + Provider.GetBalanceLink + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(User.Password) + Constants.SourceMobi;
            WebRequest webRequest = WebRequest.Create(url);
            WebProxy YourProxy = new WebProxy();
            if (proxy.UseProxy)
            {
                if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                    YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                YourProxy.Credentials = myCredentials;
                YourProxy.BypassProxyOnLocal = true;
                webRequest.Proxy = YourProxy;
            }

            using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
            {
                // Trimming removes surrounding whitespace, which would make ReadXml fail if it
                // came before the XML declaration.
                string res = sr.ReadToEnd().Trim();
                StringReader strr = new StringReader(res);
                DataSet ds = new DataSet();
                ds.ReadXml(XmlReader.Create(strr, new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null }));
                // Convert.ToDecimal parses with the current culture, so the decimal separator the
                // server sends must match that culture's separator.
                User.Balance = Convert.ToDecimal(ds.Tables[0].Rows[0].ItemArray[2].ToString());
            }
            // Differs from the first URL only in its final fragment, which selects the second
            // balance figure.
            url = Provider.GetSmsAPI() + Provider.GetBalanceLink + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(User.Password) + Constants.StateTwo;
            webRequest = WebRequest.Create(url);
            YourProxy = new WebProxy();
            if (proxy.UseProxy)
            {
                if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                    YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                YourProxy.Credentials = myCredentials;
                YourProxy.BypassProxyOnLocal = true;
                webRequest.Proxy = YourProxy;
            }

            using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
            {
                string res = sr.ReadToEnd().Trim();
                StringReader strr = new StringReader(res);
                DataSet ds = new DataSet();
                ds.ReadXml(XmlReader.Create(strr, new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null }));
                // Only stored on User; the method returns User.Balance, not this value.
                User.HangedBalance = Convert.ToDecimal(ds.Tables[0].Rows[0].ItemArray[2].ToString());
            }
            //End Get Balance info
            return User.Balance;
        }
        /// <summary>
        /// Returns the raw trimmed archive reply without parsing it. Page and maxperone are
        /// appended unencoded, while the text filters are URL-encoded. Empty defaults still add
        /// each parameter with an empty value. Exceptions propagate to the caller.
        /// </summary>
        public static string GetArchieve(string Page = "", string maxperone = "", string recivername = "", string msg = "", string sendername = "", string datetime = "")
        {
            string url = Provider.GetVoiceAPI() + Constants.Archive + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(User.Password);
            url = url + Constants.PageNumber + Page;
            url = url + Constants.MaxRowNumber + maxperone;
            url = url + Constants.Receiver + WebUtility.UrlEncode(recivername);
            url = url + Constants.Message + WebUtility.UrlEncode(msg);
            url = url + Constants.Sender + WebUtility.UrlEncode(sendername);
            url = url + Constants.Date + WebUtility.UrlEncode(datetime);
            url = url + Constants.SourceMobi;
            WebRequest webRequest = WebRequest.Create(url);
            WebProxy YourProxy = new WebProxy();
            if (proxy.UseProxy)
            {
                if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                    YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                YourProxy.Credentials = myCredentials;
                YourProxy.BypassProxyOnLocal = true;
                webRequest.Proxy = YourProxy;
            }
            using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
            {
                string res = sr.ReadToEnd().Trim();
                return res;
            }
        }
        /// <summary>
        /// Same as GetArchieve but calls the ArchiveLater endpoint and adds a second date bound
        /// through Constants.Date2.
        /// </summary>
        public static string GetArchieveLater(string Page = "", string maxperone = "", string recivername = "", string msg = "", string sendername = "", string datetime = "", string datetime2 = "")
        {
            string url = Provider.GetVoiceAPI() + Constants.ArchiveLater + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(User.Password);
            url = url + Constants.PageNumber + Page;
            url = url + Constants.MaxRowNumber + maxperone;
            url = url + Constants.Receiver + WebUtility.UrlEncode(recivername);
            url = url + Constants.Message + WebUtility.UrlEncode(msg);
            url = url + Constants.Sender + WebUtility.UrlEncode(sendername);
            url = url + Constants.Date + WebUtility.UrlEncode(datetime);
            url = url + Constants.Date2 + WebUtility.UrlEncode(datetime2);
            url = url + Constants.SourceMobi;
            WebRequest webRequest = WebRequest.Create(url);
            WebProxy YourProxy = new WebProxy();
            if (proxy.UseProxy)
            {
                if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                    YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                YourProxy.Credentials = myCredentials;
                YourProxy.BypassProxyOnLocal = true;
                webRequest.Proxy = YourProxy;
            }
            using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
            {
                string res = sr.ReadToEnd().Trim();
                return res;
            }
        }
        /// <summary>
        /// gsubid, Page and maxperone go into the URL unencoded, and only searchword is encoded. On
        /// failure the exception message is returned in place of the response, so callers cannot
        /// tell the two apart by type.
        /// </summary>
        public static string GetNumbers(string gsubid = "", string Page = "", string maxperone = "", string searchword = "")
        {
            try
            {
                string url = Provider.GetVoiceAPI() + Constants.GetNumbers + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(User.Password);
                url = url + Constants.PageNumber + Page;
                url = url + Constants.MaxRowNumber + maxperone;
                url = url + Constants.GSubId + gsubid;
                url = url + Constants.Search + WebUtility.UrlEncode(searchword);
                url = url + Constants.SourceMobi;
                WebRequest webRequest = WebRequest.Create(url);
                WebProxy YourProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                        YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    YourProxy.Credentials = myCredentials;
                    YourProxy.BypassProxyOnLocal = true;
                    webRequest.Proxy = YourProxy;
                }
                using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
                {
                    string res = sr.ReadToEnd().Trim();
                    return res;
                }
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        /// <summary>
        /// Sends the URL exactly as given, with no prefix added as chekURL does and no credentials
        /// appended. It applies the same proxy settings and returns the trimmed body, or the
        /// exception message on failure.
        /// </summary>
        public static string PublicFunction(string url)
        {
            WebRequest webRequest = null;
            WebProxy YourProxy = new WebProxy();
            string result = string.Empty;
            try
            {
                webRequest = WebRequest.Create(url);
                if (proxy.UseProxy)
                {
                    if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                        YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    YourProxy.Credentials = myCredentials;
                    YourProxy.BypassProxyOnLocal = true;
                    webRequest.Proxy = YourProxy;
                }
                using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
                {
                    string res = sr.ReadToEnd().Trim();
                    return res;
                }
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        /// <summary>
        /// Sends the current password the caller supplies, not User.Password, along with the new
        /// one. User.Password is not updated here, so later calls that use the stored credentials
        /// need it changed elsewhere.
        /// </summary>
        public static string ChangePassword(string CurrenpPassword, string NewPassword)
        {
            try
            {
                // Both passwords are URL-encoded so that reserved characters survive in the query
                // string.
                string url = Provider.GetVoiceAPI() + Constants.ChangePassword + WebUtility.UrlEncode(User.UserName) + Constants.Password + WebUtility.UrlEncode(CurrenpPassword);
                url = url + Constants.NewPassword + WebUtility.UrlEncode(NewPassword);
                url = url + Constants.SourceMobi;
                WebRequest webRequest = WebRequest.Create(url);
                WebProxy YourProxy = new WebProxy();
                if (proxy.UseProxy)
                {
                    if ((proxy.ProxyServer != string.Empty) && (proxy.ProxyPort != string.Empty))
                        YourProxy = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));
                    NetworkCredential myCredentials = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    YourProxy.Credentials = myCredentials;
                    YourProxy.BypassProxyOnLocal = true;
                    webRequest.Proxy = YourProxy;
                }
                using (StreamReader sr = new StreamReader(webRequest.GetResponse().GetResponseStream()))
                {
                    string res = sr.ReadToEnd().Trim();
                    return res;
                }
            }
            catch (Exception ex)
            {
                // Errors come back as plain message text in the same return value as a successful
                // server reply.
                return ex.Message;
            }
        }
    }
}
