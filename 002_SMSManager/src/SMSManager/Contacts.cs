using System;
using System.CodeDom;
using System.Linq;
using System.Net;
using System.Text;
using System.IO;
using System.Net.Cache;

namespace SMSManager
{
    using System;

    public class Contacts
    {
        public static string Insert(string GroupID, string numbers , string returnType, string name="")
        {
            if (Provider.IsTestMode && !Provider.CustomTestMode)
                return "test" ; 

            string url = string.Empty;

            try
            {
                url = Provider.BaseServiceAddress + @"/index.php?spAPI=addContacts&username=" + User.UserName + @"&password=" + User.Password + @"&groupId=" + GroupID + @"&returnType=" + returnType + @"&numbers=" + numbers;

                if (name!=string.Empty)
                {
                    url = url + @"&name=" + name;
                }
                
                WebRequest myRequest = WebRequest.Create(url);

                WebProxy myProxy = new WebProxy();

                if (proxy.UseProxy == true && proxy.UseProxy == true )
                {
                    if (proxy.ProxyServer != string.Empty && proxy.ProxyPort != string.Empty)
                        myProxy = new WebProxy( proxy.ProxyServer , Convert.ToInt32( proxy.ProxyPort));

                    NetworkCredential myNetworkCredential = new NetworkCredential( proxy.ProxyUser , proxy.ProxyPassword) ;
                    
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
            catch (Exception)
            {
            }
            return string.Empty; 
        }

        public static string Add(string GroupID, string numbers, string returnType, string name = "")
        {
            try
            {
                string UserName = User.UserName;
                string Password = User.Password;
                string result = string.Empty;
                string data = string.Empty;
                StringBuilder sb = new StringBuilder();
                sb.Append(string.Format("spAPI={0}&userName={1}&password={2}", string.Empty, UserName, Password));
                sb.Append(GroupID);
                sb.Append(string.Format("&Numbers={0}", numbers));
                sb.Append(string.Format("&name={0}", name));
                sb.Append("&returnType=" + returnType);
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
                request.ContentLength = Encoding.UTF8.GetByteCount(data);
                request.ContentType = "application/x-www-form-urlencoded";
                try
                {
                    requestWriter = new StreamWriter(request.GetRequestStream());
                    requestWriter.Write(data);
                }
                catch (Exception)
                {
                }
                finally
                {
                    if (requestWriter != null)
                    {
                        requestWriter.Close();
                    }
                }
                HttpWebResponse response = (HttpWebResponse)request.GetResponse();
                StreamReader responseReader = null;
                responseReader = new StreamReader(response.GetResponseStream());
                result = responseReader.ReadToEnd();
                responseReader.Close();
                return result;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }


        public static string Delete(string ID, string returnType = "string")
        {
            if (Provider.IsTestMode && !Provider.CustomTestMode)
                return "test"; 

            string url = string.Empty;

            try
            {
                url = Provider.BaseServiceAddress + @"/index.php?spAPI=delContacts&username=" + User.UserName + @"&password=" +
                      User.Password + @"&Id=" +ID+@"&returnType=" + returnType;
                
                WebRequest myRequest = WebRequest.Create(url);

                WebProxy myProxy = new WebProxy();

                if (proxy.UseProxy == true && proxy.UseProxy == true)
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
            catch (Exception)
            {
            }
            return string.Empty;
        }
    }
}
