using System;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using MailStub;
using Xunit;

namespace SMSManager.Tests
{
    /// <summary>Mailer.SendGMail against the SMTP stand-in on port 587 of this machine. The run must be one where
    /// smtp.gmail.com is 127.0.0.1 and the stand-in's certificate ($MAIL_CERT) is trusted: stubs/Mail/mailns.sh.</summary>
    public sealed class MailerTests : IDisposable
    {
        readonly string dir = Path.Combine(Path.GetTempPath(), "mail-tests-" + Guid.NewGuid().ToString("N"));
        readonly SmtpServer server;

        public MailerTests()
        {
            string certificate = Environment.GetEnvironmentVariable("MAIL_CERT");
            Assert.False(string.IsNullOrEmpty(certificate), "MAIL_CERT is not set: run the tests under stubs/Mail/mailns.sh");
            // The certificate file is opened with an empty password, so the PFX named by MAIL_CERT
            // must have none.
            server = new SmtpServer(587, new X509Certificate2(certificate, ""), "school@gmail.com", "app-pass", dir);
            server.Start();
        }

        public void Dispose()
        {
            server.Stop();
            Directory.Delete(dir, true);
        }

        static Mailer Mail(string password)
        {
            return new Mailer
            {
                From = "school@gmail.com", To = "parent@example.com", Password = password,
                Subject = "Exam results", Body = "<p>The results of the term exams are ready.</p>",
            };
        }

        [Fact]
        public void SendGMail_logs_in_and_sends_the_message_a_wrong_password_gives_false()
        {
            Assert.False(Mail("wrong").SendGMail());
            Assert.Empty(Directory.GetFiles(dir));

            Assert.True(Mail("app-pass").SendGMail());
            string kept = File.ReadAllText(Assert.Single(Directory.GetFiles(dir)));
            Assert.Contains("To: parent@example.com", kept);
            Assert.Contains("Subject: Exam results", kept);
            Assert.Contains("<p>The results of the term exams are ready.</p>", kept);
        }
    }
}
