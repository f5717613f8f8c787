/*
 * Holds the literal pieces of the panel's query strings. Constants has the Login, ChangePassword,
 * Archive, ArchiveLater and GetNumbers handlers, and Strings has the page names for sending,
 * counting and managing senders. Each handler piece in Constants ends in "?UserName=", and each
 * parameter piece starts with its own ampersand. A query is therefore built by adding a handler,
 * then each piece followed by its value.
 */
namespace SMSManager
{
    /// <summary>
    /// Pieces of the panel's query URLs, joined by Functions after the API address that GetAPI sets
    /// </summary>
    internal static class Constants
    {
        internal const string addressHTTP = "http://";
        internal const string Authentication = "Login.ashx?UserName=";
        internal const string Password = "&Password=";
        internal const string NewPassword = "&NewPassword=";
        internal const string SourceMobi = "&Source=mobi";
        internal const string StateTwo = "&State=2";
        internal const string ChangePassword = "ChangePassword.ashx?UserName=";
        internal const string Archive = "Archive.ashx?UserName=";
        internal const string ArchiveLater = "ArchiveLater.ashx?UserName=";
        internal const string GetNumbers = "GetNumbers.ashx?UserName=";
        internal const string PageNumber = "&Page=";
        internal const string MaxRowNumber = "&MaxRows=";
        internal const string Receiver = "&Receiver=";
        internal const string Message = "&Message=";
        internal const string Sender = "&Sender=";
        internal const string Date = "&Date=";
        internal const string Date2 = "&Date2=";
        internal const string GSubId = "&GSubId=";
        internal const string Search = "&Search=";
    }

    /// <summary>
    /// Page names of the panel's sending and sender calls
    /// </summary>
    internal static class Strings
    {
        internal const string SendSMSURL = "SendSMS.aspx";
        internal const string CountSMSURL = "CountSMS.aspx";
        internal const string SendSMSXmlURL = "SendSMSXml.aspx";
        internal const string SendersURL = "Senders.ashx";
        /// <summary>
        /// These two are mode parameters, not pages: they start with an ampersand, so they can only
        /// follow a query that is already open.
        /// </summary>
        internal const string GetSendersURL = "&mode=GetSenders";
        internal const string GetActivatedURL = "&mode=GetActivated";
        internal const string AddSenderURL = "AddSender.ashx";
        internal const string DeleteSenderURL = "DeleteSender.ashx";
        /// <summary>
        /// The constant keeps the "Defualt" spelling of Senders.SetDefualtSender, while the page it
        /// names is SetDefaultSender.ashx, so search for both spellings when renaming.
        /// </summary>
        internal const string SetDefualtSenderURL = "SetDefaultSender.ashx";
        internal const string ActivateSenderURL = "ActivateSender.ashx";
    }
}
