using System;
using System.Net;
using System.IO;
using System.Data;
using System.Xml;
namespace Altevo.Products.Desktop
{
	public class AutoUpdate
	{
		public static string CheckUpdate (string Prog_Number, string CurrentVersion, out int DownloadType, out string notes)
		{
			string str1 = string.Empty;
			string str2 = string.Empty;
			try {
				str1 = StringTable.Get(343569629);
				System.Text.StringBuilder localStringBuilder = new System.Text.StringBuilder();
				localStringBuilder.Append(StringTable.Get(343568894) + str1);
				localStringBuilder.Append("<" + "Prog_Number" + ">" + Prog_Number);
				string str5 = localStringBuilder.ToString();
				StreamWriter localStreamWriter = null;
				HttpWebRequest localHttpWebRequest = (HttpWebRequest)WebRequest.Create("https://service.example/eReload5/webservice/BeAware.asmx");
				WebProxy localWebProxy = new WebProxy();
				if (SMSManager.proxy.UseProxy)
				{
					if (SMSManager.proxy.ProxyServer != string.Empty && SMSManager.proxy.ProxyPort != string.Empty)
						localWebProxy = new WebProxy(SMSManager.proxy.ProxyServer, Convert.ToInt32(SMSManager.proxy.ProxyPort));
					NetworkCredential localNetworkCredential = new NetworkCredential(SMSManager.proxy.ProxyUser, SMSManager.proxy.ProxyPassword);
					localWebProxy.Credentials = localNetworkCredential;
					localWebProxy.BypassProxyOnLocal = true;
					localHttpWebRequest.Proxy = localWebProxy;
				}
				localHttpWebRequest.Method = "POST";
				localHttpWebRequest.ContentLength = System.Text.Encoding.UTF8.GetByteCount(str5);
				localHttpWebRequest.ContentType = "application/x-www-form-urlencoded";
				try
				{
					localStreamWriter = new StreamWriter(localHttpWebRequest.GetRequestStream());
					localStreamWriter.Write(str5);
				}
				finally
				{
					if (localStreamWriter != null)
						localStreamWriter.Close();
				}
				string str8;
				using (HttpWebResponse localHttpWebResponse = (HttpWebResponse)localHttpWebRequest.GetResponse())
				using (StreamReader localStreamReader = new StreamReader(localHttpWebResponse.GetResponseStream()))
				{
					str8 = localStreamReader.ReadToEnd();
				}
				StringReader localStringReader = new StringReader(str8);
				DataSet localDataSet = new DataSet();
				XmlReaderSettings localReaderSettings = new XmlReaderSettings();
				localReaderSettings.DtdProcessing = DtdProcessing.Prohibit;
				localReaderSettings.XmlResolver = null;
				localDataSet.ReadXml(XmlReader.Create(localStringReader, localReaderSettings));
				if (localDataSet.Tables.Count > 0)
				{
					string str9 = localDataSet.Tables[0].Rows[0].ItemArray[3].ToString();
					if (str9 != CurrentVersion)
					{
						DownloadType = int.Parse(localDataSet.Tables[0].Rows[0].ItemArray[7].ToString());
						str1 = localDataSet.Tables[0].Rows[0].ItemArray[4].ToString();
						str2 = localDataSet.Tables[0].Rows[0].ItemArray[8].ToString();
					}
					else
					{
						DownloadType = 0;
						str1 = string.Empty;
					}
				}
				else {
					DownloadType = 0;
					str1 = string.Empty;
				}
			}
			catch (Exception)
			{
				DownloadType = 0;
				notes = string.Empty;
				return string.Empty;
			}
			notes = str2;
			return str1;
		}
	}
}
