/*
 * Asks an update service whether a build differs from CurrentVersion for a program number. It
 * reports the download URL, a download type and the release notes when one does. It sends the same
 * style of request as Activation.IsActivated, with the same proxy handling, and reads the XML
 * reply into a DataSet. When the versions match, or no table comes back, it returns an empty
 * string with DownloadType 0. Any exception gives an empty string, 0 and empty notes.
 */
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
			string url = string.Empty;
			string updateNotes = string.Empty;
			try {
				// url first holds a looked-up value for the request body and is later reused as
				// the return value.
				url = StringTable.Get(343569629);
				System.Text.StringBuilder localStringBuilder = new System.Text.StringBuilder();
				localStringBuilder.Append(StringTable.Get(343568894) + url);
				localStringBuilder.Append("<Prog_Number>" + Prog_Number);
				string requestBody = localStringBuilder.ToString();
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
				localHttpWebRequest.ContentLength = System.Text.Encoding.UTF8.GetByteCount(requestBody);
				localHttpWebRequest.ContentType = "application/x-www-form-urlencoded";
				try
				{
					localStreamWriter = new StreamWriter(localHttpWebRequest.GetRequestStream());
					localStreamWriter.Write(requestBody);
				}
				finally
				{
					if (localStreamWriter != null)
						localStreamWriter.Close();
				}
				string response;
				// Both using blocks dispose the response and the reader even when reading fails.
				using (HttpWebResponse localHttpWebResponse = (HttpWebResponse)localHttpWebRequest.GetResponse())
				using (StreamReader localStreamReader = new StreamReader(localHttpWebResponse.GetResponseStream()))
				{
					response = localStreamReader.ReadToEnd();
				}
				StringReader localStringReader = new StringReader(response);
				DataSet localDataSet = new DataSet();
				XmlReaderSettings localReaderSettings = new XmlReaderSettings();
				localReaderSettings.DtdProcessing = DtdProcessing.Prohibit;
				localReaderSettings.XmlResolver = null;
				localDataSet.ReadXml(XmlReader.Create(localStringReader, localReaderSettings));
				if (localDataSet.Tables.Count > 0)
				{
					string latestVersion = localDataSet.Tables[0].Rows[0].ItemArray[3].ToString();
					// This is plain string inequality, not an ordering, so an older version counts
					// as an update too; "1.2" and "1.10" also count as different.
					if (latestVersion != CurrentVersion)
					{
						// Columns 7, 4 and 8 are read by position; a non-numeric column 7 makes
						// int.Parse throw, and the catch then returns empty results.
						DownloadType = int.Parse(localDataSet.Tables[0].Rows[0].ItemArray[7].ToString());
						url = localDataSet.Tables[0].Rows[0].ItemArray[4].ToString();
						updateNotes = localDataSet.Tables[0].Rows[0].ItemArray[8].ToString();
					}
					else
					{
						// updateNotes stays empty on this path, so notes comes back empty as well.
						DownloadType = 0;
						url = string.Empty;
					}
				}
				else {
					DownloadType = 0;
					url = string.Empty;
				}
			}
			catch (Exception)
			{
				DownloadType = 0;
				notes = string.Empty;
				return string.Empty;
			}
			// The out parameter notes is set only here or in the catch, and both paths assign it
			// before returning.
			notes = updateNotes;
			return url;
		}
	}
}
