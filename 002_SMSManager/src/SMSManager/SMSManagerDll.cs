/*
 * Manages the client side of a web-service SMS panel and keeps all of its settings in static,
 * process-wide state. GetAPI must run first: it normalizes Domain, checks the security code, and
 * posts to the panel to find the SMS and voice service base addresses. The RemoteSystem calls read
 * those addresses, plus the shared proxy settings, to build URL-encoded GET requests. Each call
 * returns the trimmed response text, or the exception message if it fails. Sender holds one
 * sender-line record, turning the panel's text fields into typed flags and a status.
 */
using System;
using System.IO;
using System.Text;
using System.Net;
using System.Data;
using System.Linq;
using System.Xml;

namespace SMSManager
{
    /// <summary>
    /// Shared connection state for the panel. Every member is static, so all callers in the process
    /// see the same domain, code check and API addresses.
    /// </summary>
    public class Provider
    {
        /// <summary>
        /// دامنه آدرس سرور پنل پیامک
        /// </summary>
        private static string _Domain = null;
        /// <summary>
        /// دامنه ای که برای ارسال پیامک استفاده می شود
        /// </summary>
        public static string Domain
        {
            get
            {
                return _Domain;
            }
            set
            {
                _Domain = value;
            }
        }

        /// <summary>
        /// Set on every GetAPI call, and true only when the code passed in matches the expected
        /// literal.
        /// </summary>
        internal static bool IsCodeValid = false;
        /// <summary>
        /// While this is true, an invalid code blocks GetAPI and makes every RemoteSystem method
        /// return the fixed error message without any network call.
        /// </summary>
        internal static bool RequireCode = true;
        /// <summary>
        /// GetAPI sets this to true on entry. It clears it when the code check fails, or when both
        /// API addresses end up as empty strings.
        /// </summary>
        public static bool CanContinue = true;
        /// <summary>
        /// Whether the logged-in account is an admin account, as the panel's account record says
        /// </summary>
        public static bool IsAdmin = false;
        public static bool IsTestMode = false;
        public static bool CustomTestMode = false;

        /// <summary>
        /// The SMS service base as discovered by GetAPI, always ending in "/" after a successful
        /// call.
        /// </summary>
        internal static string APIUri
        {
            get { return GetSmsAPI(); }
        }

        internal static string BaseServiceAddress
        {
            get { return (GetVoiceAPI() ?? string.Empty).TrimEnd('/'); }
        }

        /// <summary>
        /// Relative page path with an open UserName parameter; the user name must be appended after
        /// it.
        /// </summary>
        internal const string GetBalanceLink = "GetBalance.ashx?UserName=";


        /// <summary>
        /// Filled only by GetAPI: the domain plus the first column of the response row. GetAPI sets
        /// it to the empty string if the exchange fails.
        /// </summary>
        private static string _SmsAPI { set; get; }
        internal static string GetSmsAPI()
        {
            return _SmsAPI;
        }
        internal static void SetSmsAPI(string value)
        {
            _SmsAPI = value;
        }

        /// <summary>
        /// Filled from the second column of the same response row. RemoteSystem methods other than
        /// GetPage prefix their page names with this value.
        /// </summary>
        private static string _VoiceAPI { set; get; }
        internal static string GetVoiceAPI()
        {
            return _VoiceAPI;
        }
        internal static void SetVoiceAPI(string value)
        {
            _VoiceAPI = value;
        }



        /// <summary>
        /// Holds the last failure text from GetAPI, either the inactive-panel message or an
        /// exception message. It is never cleared on success.
        /// </summary>
        private static string _Error;
        public static string Error
        {
            get
            {
                return _Error;
            }
            set
            {
                _Error = value;
            }
        }


        /// <summary>
        /// Normalizes Domain, checks Seccode, then POSTs to the panel's API link page and stores
        /// the two service bases it returns. Domain must be non-null before the call, because it is
        /// lowercased outside the try block. Network, proxy-port and XML errors are caught and go
        /// to Error.
        /// </summary>
        public static void GetAPI(string Seccode)
        {
            string post_request = "";
            CanContinue = true;

            string scheme = Domain.ToLower().StartsWith("https://") ? "https://" : "http://";
            Domain = Domain.ToLower().Replace(scheme, string.Empty);
            int count = Domain.Count(c => c.ToString().Contains('.'));
            if (count < 2 && !Domain.ToLower().StartsWith("www."))
                Domain = "www." + Domain;

            if (!Domain.ToLower().StartsWith(scheme))
                Domain = scheme + Domain;


            if (Seccode == "YOUR_SECURITY_CODE")
                IsCodeValid = true;
            else
                IsCodeValid = false;

            // The early return leaves the stored API addresses as they were, so earlier values
            // stay in place.
            if (RequireCode && !IsCodeValid)
            {
                CanContinue = false;
                Error = "پنل وب سرویس فعال نمی باشد";
                return;
            }

            try
            {
                // The form body becomes "POSTGETAPI=POSTGETAPI". It is plain ASCII, so the UTF-8
                // byte count set as ContentLength matches what the writer sends.
                post_request = "POSTGETAPI";
                string xml_response = "";
                string post_request_parameter = "";
                StringBuilder sb = new StringBuilder();
                sb.Append("POSTGETAPI=" + post_request);
                post_request_parameter = sb.ToString();
                StreamWriter myWriter = null;

                // The trailing slash is kept in Domain itself, and GetPage depends on it when it
                // appends "GetPage.aspx" directly.
                if (!Domain.EndsWith("/"))
                    Domain = Domain + "/";

                string url = Domain + "SMANAGERAPI_SMS/APILINK.ASPX";
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
                WebProxy p = new System.Net.WebProxy();

                // Without UseProxy the request keeps the framework's default proxy. With it, a
                // proxy is built from the shared proxy settings, and a non-numeric port throws
                // here and is caught below.
                if (proxy.UseProxy)
                {
                    // If server or port is blank, an address-less WebProxy is used, which carries
                    // only the credentials.
                    if (proxy.ProxyServer != "" && proxy.ProxyPort != "")
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = networkCredential;
                    p.BypassProxyOnLocal = true;
                    request.Proxy = p;
                }

                request.Method = "POST";
                request.ContentLength = Encoding.UTF8.GetByteCount(post_request_parameter);
                request.ContentType = "application/x-www-form-urlencoded";
                try
                {
                    // The request stream must be written and closed before GetResponse is called.
                    // The finally block closes the writer even if Write throws.
                    myWriter = new StreamWriter(request.GetRequestStream());
                    myWriter.Write(post_request_parameter);
                }
                finally
                {
                    if (myWriter != null)
                        myWriter.Close();
                }
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                using (StreamReader sr = new StreamReader(response.GetResponseStream()))
                {
                    xml_response = sr.ReadToEnd();
                }

                StringReader stream = new StringReader(xml_response);
                XmlReaderSettings settings = new XmlReaderSettings();
                // DTDs are ignored and external resolution is turned off, so the reply is parsed
                // only as plain element data.
                settings.DtdProcessing = DtdProcessing.Ignore;
                settings.XmlResolver = null;
                XmlReader reader = XmlReader.Create(stream, settings);
                DataSet ds = new DataSet();
                // DataSet infers tables from the XML shape. The first row of the first table must
                // have at least two columns, or the indexing below throws and both addresses are
                // cleared.
                ds.ReadXml(reader);

                Provider.SetSmsAPI(Domain+ds.Tables[0].Rows[0].ItemArray[0].ToString() + "/");
                Provider.SetVoiceAPI(Domain + ds.Tables[0].Rows[0].ItemArray[1].ToString() + "/");
                
            }
            catch (Exception exp)
            {
                Provider.SetSmsAPI(string.Empty);
                Provider.SetVoiceAPI(string.Empty);
                Error = exp.Message;
            }

            // Compares against the empty string only, so CanContinue is cleared by the catch path
            // and not by null values.
            if (Provider.GetSmsAPI() == string.Empty && Provider.GetVoiceAPI() == string.Empty)
                CanContinue = false;
        }
    }
    /// <summary>
    /// Static proxy settings shared by every request in this file. They apply only while UseProxy
    /// is true.
    /// </summary>
    public class proxy
    {
        private static bool _UseProxy = false;
        public static bool UseProxy
        {
            get
            {
                return _UseProxy;
            }
            set
            {
                _UseProxy = value;
            }
        }

        private static string _ProxyServer = "";
        public static string ProxyServer
        {
            get
            {
                return _ProxyServer;
            }
            set
            {
                _ProxyServer = value;
            }
        }

        /// <summary>
        /// Kept as text and parsed with Convert.ToInt32 at request time, so an invalid value shows
        /// up as the request's error message.
        /// </summary>
        private static string _ProxyPort = "";
        public static string ProxyPort
        {
            get
            {
                return _ProxyPort;
            }
            set
            {
                _ProxyPort = value;
            }
        }

        private static string _ProxyUser = "";
        public static string ProxyUser
        {
            get
            {
                return _ProxyUser;
            }
            set
            {
                _ProxyUser = value;
            }
        }

        private static string _ProxyPassword = "";
        public static string ProxyPassword
        {
            get
            {
                return _ProxyPassword;
            }
            set
            {
                _ProxyPassword = value;
            }
        }
    }
    /// <summary>
    /// Wraps panel pages called by HTTP GET. Each method checks the code gate, encodes every
    /// argument, applies the shared proxy, and returns the trimmed response body. On failure it
    /// returns the exception message, so callers get one string either way and must interpret it
    /// themselves.
    /// </summary>
    public class RemoteSystem
    {
        /// <summary>
        /// Null becomes an empty parameter. Otherwise reserved characters are percent-encoded, e.g.
        /// "a&amp;b c" becomes "a%26b%20c", so a value cannot break out into another parameter.
        /// </summary>
        private static string EncodeQueryValue(string value)
        {
            return value == null ? string.Empty : Uri.EscapeDataString(value);
        }

        #region GetPage

        /// <summary>
        /// Unlike the other methods, this one is built on Provider.Domain rather than the voice API
        /// base, so it relies on GetAPI having added the trailing slash.
        /// </summary>
        public static string GetPage(string hascode, string username, string password)
        {
            string result = string.Empty;
            if (Provider.RequireCode && !Provider.IsCodeValid)
                return "پنل وب سرویس فعال نمی باشد";

            try
            {
                string url = Provider.Domain + "GetPage.aspx" + "?Hascode=" + EncodeQueryValue(hascode) + "&UserName=" + EncodeQueryValue(username) + "&Password=" + EncodeQueryValue(password) + "&POSTGETPAGE=POSTGETPAGE";
                WebRequest request = WebRequest.Create(url);
                WebProxy p = new System.Net.WebProxy();

                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != "" && proxy.ProxyPort != "")
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = networkCredential;
                    p.BypassProxyOnLocal = true;
                    request.Proxy = p;
                }

                using (StreamReader reader = new StreamReader(request.GetResponse().GetResponseStream()))
                {
                    result = reader.ReadToEnd().Trim();
                    return result;
                }
            }
            catch (Exception ex) { result = ex.Message; }

            return result;
        }

        #endregion GetPage

        #region CloseOpenSite

        /// <summary>
        /// Sends the state argument as the Net parameter to SetSitePerm.aspx on the voice API base.
        /// If GetAPI never set that base, the URL is relative and request creation fails into the
        /// returned message.
        /// </summary>
        public static string CloseOpenSite(string hascode, string username, string password, string code, string state)
        {
            string result = string.Empty;
            if (Provider.RequireCode && !Provider.IsCodeValid)
                return "پنل وب سرویس فعال نمی باشد";

            try
            {
                string url = Provider.GetVoiceAPI() + "SetSitePerm.aspx" + "?Hascode=" + EncodeQueryValue(hascode) + "&UserName=" + EncodeQueryValue(username) + "&Password=" + EncodeQueryValue(password) + "&Code=" + EncodeQueryValue(code) + "&Net=" + EncodeQueryValue(state) + "&POSTGETDATA=POSTGETDATA";
                WebRequest request = WebRequest.Create(url);
                WebProxy p = new System.Net.WebProxy();

                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != "" && proxy.ProxyPort != "")
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = networkCredential;
                    p.BypassProxyOnLocal = true;
                    request.Proxy = p;
                }

                using (StreamReader reader = new StreamReader(request.GetResponse().GetResponseStream()))
                {
                    result = reader.ReadToEnd().Trim();
                    return result;
                }
            }
            catch (Exception ex) { result = ex.Message; }

            return result;
        }

        #endregion CloseOpenSite

        #region AddSender

        /// <summary>
        /// Registers a sender for the given user through AddSender.aspx, passing the caller's
        /// credentials and code with every request.
        /// </summary>
        public static string AddSender(string hascode, string username, string password, string code, string user, string sender)
        {
            string result = string.Empty;
            if (Provider.RequireCode && !Provider.IsCodeValid)
                return "پنل وب سرویس فعال نمی باشد";

            try
            {
                string url = Provider.GetVoiceAPI() + "AddSender.aspx" + "?Hascode=" + EncodeQueryValue(hascode) + "&UserName=" + EncodeQueryValue(username) + "&Password=" + EncodeQueryValue(password) + "&Code=" + EncodeQueryValue(code) + "&User=" + EncodeQueryValue(user) + "&Sender=" + EncodeQueryValue(sender) + "&POSTGETDATA=POSTGETDATA";
                WebRequest request = WebRequest.Create(url);
                WebProxy p = new WebProxy();

                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != "" && proxy.ProxyPort != "")
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = networkCredential;
                    p.BypassProxyOnLocal = true;
                    request.Proxy = p;
                }

                using (StreamReader reader = new StreamReader(request.GetResponse().GetResponseStream()))
                {
                    result = reader.ReadToEnd().Trim();
                    return result;
                }
            }
            catch (Exception ex) { result = ex.Message; }

            return result;
        }

        #endregion AddSender

        #region Charge

        /// <summary>
        /// The amount is sent as text exactly as given, after URL encoding, so any numeric format
        /// checks happen on the server side.
        /// </summary>
        public static string Charge(string hascode, string username, string password, string code, string user, string amount)
        {
            string result = string.Empty;
            if (Provider.RequireCode && !Provider.IsCodeValid)
                return "پنل وب سرویس فعال نمی باشد";

            try
            {
                string url = Provider.GetVoiceAPI() + "ChargUser.aspx" + "?Hascode=" + EncodeQueryValue(hascode) + "&UserName=" + EncodeQueryValue(username) + "&Password=" + EncodeQueryValue(password) + "&Code=" + EncodeQueryValue(code) + "&User=" + EncodeQueryValue(user) + "&Amount=" + EncodeQueryValue(amount) + "&POSTGETDATA=POSTGETDATA";
                WebRequest request = WebRequest.Create(url);
                WebProxy p = new System.Net.WebProxy();

                if (proxy.UseProxy)
                {
                    if (proxy.ProxyServer != "" && proxy.ProxyPort != "")
                        p = new WebProxy(proxy.ProxyServer, Convert.ToInt32(proxy.ProxyPort));

                    NetworkCredential networkCredential = new NetworkCredential(proxy.ProxyUser, proxy.ProxyPassword);
                    p.Credentials = networkCredential;
                    p.BypassProxyOnLocal = true;
                    request.Proxy = p;
                }

                using (StreamReader reader = new StreamReader(request.GetResponse().GetResponseStream()))
                {
                    result = reader.ReadToEnd().Trim();
                    return result;
                }
            }
            catch (Exception ex) { result = ex.Message; }

            return result;
        }

        #endregion Charge
    }
    /// <summary>
    /// One sender line as the panel reports it. The constructor derives IsNumber, ISDefult and
    /// Status from the raw text fields.
    /// </summary>
    public class Sender
    {
        #region properties
        private int id;
        private string sendername;
        private string state;
        private string activeState;
        private bool isDefult;
        private bool isNumber;
        private Senders.SenderStatus status;


        public int ID
        {
            get
            {
                return id;
            }
            set
            {
                this.id = value;
            }
        }

        public string SenderName
        {
            get
            {
                return this.sendername;
            }
            set
            {
                this.sendername = value;
            }
        }
        public string State
        {
            get
            {
                return this.state;
            }
            set
            {
                state = value;
            }
        }
        public string ActiveState
        {
            get
            {
                return this.activeState;
            }
            set
            {
                this.activeState = value;
            }
        }
        public bool ISDefult
        {
            get
            {
                return this.isDefult;
            }
            set
            {
                this.isDefult = value;
            }
        }
        public bool IsNumber
        {
            get
            {
                return this.isNumber;
            }
            set
            {
                this.isNumber = value;
            }
        }
        public Senders.SenderStatus Status
        {
            get
            {
                return this.status;
            }
            set
            {
                this.status = value;
            }
        }
        #endregion properties

        /// <summary>
        /// The state argument must be non-null, because ToLower on null throws a
        /// NullReferenceException.
        /// </summary>
        public Sender(int id, string sendername, string state, string activestate, string isdefault)
        {
            ID = id;
            SenderName = sendername;
            ActiveState = activestate;

            // IsNumber is true when the name parses as a 64-bit integer, e.g. "10001234" gives
            // true and "Shop" gives false. Digit strings too long for a long also give false, and
            // a null or empty name leaves it false.
            if (!string.IsNullOrEmpty(sendername))
            {
                long x;
                IsNumber = long.TryParse(sendername, out x);
            }

            // Exact, case-sensitive match with the text bool.ToString produces: "True" sets the
            // flag, while "true" or "1" leave it false.
            if (isdefault == "True")
                ISDefult = true;
            else
                ISDefult = false;

            // Each of the three recognized labels sets its matching status and replaces state with
            // the text assigned in that branch. Any other value leaves Status at the enum default
            // and stores state unchanged.
            switch (state.ToLower())
            {
                case "فعال":
                    Status = Senders.SenderStatus.Activated;
                    state = "فعال";
                    break;
                case "غیرفعال":
                    Status = Senders.SenderStatus.DeActivated;
                    state = "غیر فعال";
                    break;
                case "جدید":
                    Status = Senders.SenderStatus.New;
                    state = "جدید";
                    break;
            }
            State = state;
        }

    }
}
