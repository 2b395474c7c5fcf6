/*
 * Sends mail through EmailClient to a local SMTP server and reads the delivered message back from
 * the folder the server writes to. Invalid input is also checked: a bad sender address and an
 * empty host must be rejected before anything is sent.
 */
using System;
using System.IO;
using System.Linq;
using System.Net.Mail;
using System.Threading;
using Melvevan.Libraries.VelviTia.EmailHelpers;
using Xunit;

namespace VelviTia.Tests
{
    /// <summary>
    /// Needs the SMTP server that .ci/run starts on this machine:
    /// /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:8025 -c aiosmtpd.handlers.Mailbox /tmp/velvitia-mail
    /// (Debian package python3-aiosmtpd). It keeps every message it receives in that Maildir, which
    /// it creates itself when the folder does not exist yet.
    /// </summary>
    public class EmailClientTests
    {
        /// <summary>
        /// These constants must match the address, port and Maildir the local server is started
        /// with.
        /// </summary>
        private const string Host = "127.0.0.1";
        private const int Port = 8025;
        private const string Maildir = "/tmp/velvitia-mail";

        [Fact]
        public void Send_DeliversMessageWithAttachmentToLocalSmtpServer()
        {
            string subject = "Plot report " + Guid.NewGuid().ToString("N");
            var client = new EmailClient(Host, Port, null, null, false);
            EmailResultEventArgs result = null;
            // The SendingComplete arguments are captured so their Status can be checked after Send
            // returns.
            client.SendingComplete += (s, e) => result = e;
            var email = new Email
            {
                FromAddress = "plots@example.org",
                ToAddress = "analyst@example.org",
                CcAddress = "lead@example.org",
                Subject = subject,
                Body = "Depth plot attached.",
                AttachmentData = "DEPT,DT\n1670,123.45\n",
                AttachmentName = "curves.csv",
                AttachmentContentType = "text/csv"
            };

            try
            {
                Assert.True(client.Send(email));
            }
            catch (SmtpException ex)
            {
                throw new Exception($"The SMTP server at {Host}:{Port} is absent or refused the message. Start it as .ci/run does: "
                    + $"/usr/bin/python3 -m aiosmtpd -n -l {Host}:{Port} -c aiosmtpd.handlers.Mailbox {Maildir}", ex);
            }

            Assert.True(result.Status);
            string message = null;
            // Polls up to 50 times at 100 ms intervals (about five seconds) for the "new"
            // subfolder; the unique subject picks this run's message among any left from earlier
            // runs.
            for (int i = 0; i < 50 && message == null; i++, Thread.Sleep(100))
                message = Directory.GetFiles(Path.Combine(Maildir, "new")).Select(File.ReadAllText).FirstOrDefault(t => t.Contains(subject));
            Assert.NotNull(message);
            Assert.Contains("lead@example.org", message);
            Assert.Contains("curves.csv", message);
        }

        [Fact]
        public void Send_InvalidEmail_IsRefusedBeforeSending()
        {
            var client = new EmailClient(Host, Port, null, null, false);

            // The invalid sender address is rejected with a plain Exception carrying this exact
            // message, before any server is contacted.
            var ex = Assert.Throws<Exception>(() => client.Send(new Email { FromAddress = "not an address", ToAddress = "a@example.org" }));
            Assert.Equal("Email object is not valid", ex.Message);
            // An empty host is refused by the constructor.
            Assert.Throws<ArgumentNullException>(() => new EmailClient("", Port, null, null, false));
        }
    }
}
