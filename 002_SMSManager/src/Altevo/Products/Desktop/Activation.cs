/*
 * Asks a remote web service whether a program number is activated for a given domain, and returns
 * true only when the service's reply says "active". The domain is normalised first, then joined
 * with the program number into a tagged request body. That body is posted over HTTP, through a
 * proxy when the shared SMSManager.proxy settings ask for one. The XML reply is loaded into a
 * DataSet, and the fourth column of its first row is checked. Any exception raised along the way
 * ends in false.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.IO;
using System.Data;
using System.Xml;

namespace Altevo.Products.Desktop
{
    public class Activation
    {
        public static bool IsActivated(string Prog_Number, string Domain)
        {
            string URL = "";
            System.Text.StringBuilder localStringBuilder = new System.Text.StringBuilder();

            bool result = false;
            try
            {
                if (Domain.EndsWith("/"))
                {
                    Domain = Domain.Remove(Domain.Length - 1, 1);
                }

                if (Domain.Contains("http://"))
                {
                    Domain = Domain.Replace("http://", string.Empty);
                }

                URL = StringTable.Get(343568390);

                // The body is built as the looked-up prefix plus URL, then "<Prog_Number>" and the
                // number, then "<Domain>" and the domain, with no closing tags.
                localStringBuilder.Append(StringTable.Get(343568894) + URL);
                localStringBuilder.Append("<Prog_Number>" + Prog_Number);
                localStringBuilder.Append("<Domain>" + Domain);

                String soapbodyEnvelope = localStringBuilder.ToString();
                StreamWriter requestWriter = null;

                HttpWebRequest webRequest = (HttpWebRequest)WebRequest.Create("http://service.example/eReload5/webservice/webwrapbeaware.asmx");
                WebProxy wp = new WebProxy();
                //Set Proxy
                if (SMSManager.proxy.UseProxy)
                {
                    // If the server or port is empty, wp stays a default WebProxy but still gets
                    // the credentials; a non-numeric port makes Convert.ToInt32 throw, which gives
                    // false.
                    if (SMSManager.proxy.ProxyServer != string.Empty && SMSManager.proxy.ProxyPort != string.Empty)
                    {
                        wp = new WebProxy(SMSManager.proxy.ProxyServer, Convert.ToInt32(SMSManager.proxy.ProxyPort));
                    }

                    NetworkCredential credential = new NetworkCredential(SMSManager.proxy.ProxyUser, SMSManager.proxy.ProxyPassword);
                    //The next line, defines that the credentials of the proxy
                    wp.Credentials = credential;
                    wp.BypassProxyOnLocal = true;

                    webRequest.Proxy = wp;
                }

                webRequest.Method = "POST";
                // The length is counted in UTF-8 bytes, matching the encoding StreamWriter uses by
                // default, so the header agrees with what is written.
                webRequest.ContentLength = System.Text.Encoding.UTF8.GetByteCount(soapbodyEnvelope);
                webRequest.ContentType = "application/x-www-form-urlencoded";
                try
                {
                    requestWriter = new StreamWriter(webRequest.GetRequestStream());
                    requestWriter.Write(soapbodyEnvelope);
                }
                catch (Exception e)
                {

                }
                finally
                {
                    // Closing the writer flushes and ends the request body, which must happen
                    // before GetResponse is called.
                    if (requestWriter != null)
                        requestWriter.Close();
                }

                HttpWebResponse webResponse = (HttpWebResponse)webRequest.GetResponse();

                StreamReader responseReader = null;

                //Response XML
                responseReader = new StreamReader(webResponse.GetResponseStream());
                string result1 = responseReader.ReadToEnd();
                responseReader.Close();
                StringReader xmlResult = new StringReader(result1);
                DataSet whatReturn = new DataSet();
                XmlReaderSettings readerSettings = new XmlReaderSettings();
                // Prohibiting DTDs makes ReadXml throw on any reply that contains one, and the
                // outer catch turns that into false.
                readerSettings.DtdProcessing = DtdProcessing.Prohibit;
                readerSettings.XmlResolver = null;
                whatReturn.ReadXml(XmlReader.Create(xmlResult, readerSettings));
                int count = whatReturn.Tables.Count;
                // Only the table count is checked; a table with no rows makes Rows[0] throw, which
                // also gives false.
                if (count > 0)
                {
                    string output = whatReturn.Tables[0].Rows[0].ItemArray[3].ToString();
                    // The compare is case-insensitive, so "Active" and "ACTIVE" also count as
                    // activated.
                    if (output.ToLower() == "active")
                    {
                        result = true;
                    }
                }

            }
            catch (Exception e)
            {
                result = false;
            }
            return result;
        }
    }
}
