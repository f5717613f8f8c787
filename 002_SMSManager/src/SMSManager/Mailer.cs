/*
 * Holds the fields of one outgoing message and sends it through Gmail's SMTP server, using the
 * sender address as the login name. The caller sets From, To, Password, Subject and Body before
 * calling SendGMail.
 */
using System.Net.Mail;
using System.Net;
using System.Net.NetworkInformation;
using System.Security.Cryptography;

namespace SMSManager
{
    public class Mailer
    {
        private string _from; 
        private string _to; 
        private string _password;
        private string _subject; 
        private string _body;
        public string From { get { return _from; } set { _from = value; } }
        public string To { get { return _to; } set { _to = value; } }
        public string Password { get { return _password; } set { _password = value; } }
        public string Subject { get { return _subject; } set { _subject = value; } }
        public string Body { get { return _body; } set { _body = value; } }

        /// <summary>
        /// Connects to smtp.gmail.com on port 587 with SSL enabled and sends the body as HTML. It
        /// reports only success or failure: any exception, from a malformed address to a rejected
        /// login, yields false. To goes to MailAddressCollection.Add, which also accepts several
        /// comma-separated addresses.
        /// </summary>
        public bool SendGMail()
        {
            bool result = false;
            try
            {
                using (MailMessage message = new MailMessage())
                using (SmtpClient smtpClient = new SmtpClient("smtp.gmail.com"))
                {
                    message.From = new MailAddress(From);
                    message.To.Add(To);
                    message.Subject = Subject;
                    message.Body = Body;
                    smtpClient.Port = 587; 
                    smtpClient.Credentials = new NetworkCredential(From, Password);
                    smtpClient.EnableSsl = true;
                    message.IsBodyHtml = true;
                    smtpClient.Send(message);
                    return result = true;
                }
            }
            catch
            {
                result = false;
            }
            return result;
        }
    }
}
