/*
 * Sends single email messages over SMTP with System.Net.Mail, either blocking or awaitable. Send
 * and SendAsync reject a null or invalid Email. They then build a MailMessage and a configured
 * SmtpClient for that one send and dispose both afterwards. SendingStarted fires just before
 * transmission. SendingComplete is raised directly after a blocking send succeeds and also from
 * the client's SendCompleted callback. The latest client is kept in _smtp so CancelSendAsync can
 * reach it.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Net.Mail;
using System.Text;
using System.Threading.Tasks;

namespace Melvevan.Libraries.VelviTia.EmailHelpers
{
    public class EmailResultEventArgs : EventArgs
    {
        public bool Status { get; set; }
        public String Message { get; set; }
    }

    public class EmailClient
    {
        public event EventHandler SendingStarted;
        public event EventHandler<EmailResultEventArgs> SendingComplete;

        /// <summary>
        /// Refers to the client of the most recent send; it is replaced on every send, and that
        /// client is disposed when its using block ends.
        /// </summary>
        SmtpClient _smtp = null;

        /// <summary>
        /// The server must be non-empty and the port positive; username and password may be empty,
        /// in which case no credentials are set on the client.
        /// </summary>
        public EmailClient(String smtpServer, Int32 smtpPort, String smtpUsername, String smtpPassword, bool smtpSsl)
        {
            if (String.IsNullOrEmpty(smtpServer))
                throw new ArgumentNullException("smtpServer");

            if (smtpPort <= 0)
                throw new ArgumentOutOfRangeException("smtpPort");

            SMTPServer = smtpServer;
            SMTPUsername = smtpUsername;
            SMTPPassword = smtpPassword;
            SMTPPort = smtpPort;
            UseSSL = smtpSsl;
        }

        private String SMTPServer { get; set; }
        private Int32 SMTPPort { get; set; }
        private String SMTPUsername { get; set; }
        private String SMTPPassword { get; set; }
        private Boolean UseSSL { get; set; }

        #region " Public Methods "

        /// <summary>
        /// Returns true on success only; an SMTP failure surfaces as an exception from
        /// SmtpClient.Send rather than as a false result.
        /// </summary>
        public Boolean Send(Email email)
        {
            if (email == null)
                throw new ArgumentNullException("email");

            if (!email.IsValid())
                throw new Exception("Email object is not valid");

            return SendMessage(email);
        }

        /// <summary>
        /// Because the method is async, validation exceptions surface when the returned task is
        /// awaited.
        /// </summary>
        public async Task<Boolean> SendAsync(Email email)
        {
            if (email == null)
                throw new ArgumentNullException("email");

            if (!email.IsValid())
                throw new Exception("Email object is not valid");

            return await SendMessageAsync(email);

        }

        /// <summary>
        /// Has an effect only while _smtp refers to a client with a pending asynchronous send.
        /// </summary>
        public void CancelSendAsync()
        {
            if (_smtp != null)
                _smtp.SendAsyncCancel();
        }

        #endregion " Public Methods "

        #region " Public Statics "

        /// <summary>
        /// Walks the whole InnerException chain by reassigning the local ex, so the caller's
        /// reference is unchanged. For an exception A wrapping B, the text is the header, a blank
        /// line, A, a blank line, B, a blank line, another blank line and then the SSL note.
        /// </summary>
        public static string GetFormattedEmailException(Exception ex)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("An error occurred when trying to send the Email : ");
            sb.AppendLine();
            sb.AppendLine(ex.Message);
            if (ex.InnerException != null)
            {
                sb.AppendLine();
                while (ex.InnerException != null)
                {
                    sb.AppendLine(ex.InnerException.Message);
                    sb.AppendLine();
                    ex = ex.InnerException;
                }
            }

            sb.AppendLine();
            sb.AppendLine("Please note, Implicit SSL (generally port 465) is not supported, and we suggest");
            sb.AppendLine("to use Explicit SSL on port 25 or 587 depending on your SMTP Provider.");

            return sb.ToString();
        }

        #endregion " Public Statics "

        #region " Private Methods "

        private Boolean SendMessage(Email email)
        {
            if (email == null)
                throw new ArgumentNullException("email");

            // The stacked using blocks dispose the client before the message, and SendingComplete
            // is raised only after both are released. If Send throws, no SendingComplete is raised
            // and no value is returned.
            using (MailMessage msg = GenerateMailMessage(email))
            using (_smtp = GenerateClient())
            {
                SendingStarted?.Invoke(this, new EventArgs());

                _smtp.Send(msg);
            }

            SendingComplete?.Invoke(this, new EmailResultEventArgs() { Status = true, Message = "Email Sent Successfully" });

            return true;
        }

        private async Task<Boolean> SendMessageAsync(Email email)
        {
            if (email == null)
                throw new ArgumentNullException("email");

            using (MailMessage msg = GenerateMailMessage(email))
            using (_smtp = GenerateClient())
            {
                SendingStarted?.Invoke(this, new EventArgs());

                await _smtp.SendMailAsync(msg);
            }

            return true;
        }

        /// <summary>
        /// Recipient strings go to MailAddressCollection.Add, which accepts a comma-separated list;
        /// CC, BCC and reply-to are added only when non-empty.
        /// </summary>
        private MailMessage GenerateMailMessage(Email email)
        {

            MailMessage msg = new MailMessage();
            msg.From = new MailAddress(email.FromAddress);
            msg.To.Add(email.ToAddress);
            msg.Subject = email.Subject;
            msg.Priority = email.Priority;
            msg.Body = email.Body;
            msg.IsBodyHtml = email.IsHtml;

            if (!string.IsNullOrEmpty(email.CcAddress))
                msg.CC.Add(email.CcAddress);

            if (!string.IsNullOrEmpty(email.BccAddress))
                msg.Bcc.Add(email.BccAddress);

            if (!String.IsNullOrEmpty(email.ReplyAddress))
                msg.ReplyToList.Add(email.ReplyAddress);

            // Only add an attachment if we have the relevant data
            if (!string.IsNullOrEmpty(email.AttachmentData))
            {
                // The attachment text is written as UTF-8 bytes into a memory stream owned by the
                // attachment, which is disposed along with the message.
                byte[] byteData = Encoding.UTF8.GetBytes(email.AttachmentData);
                MemoryStream ms = new MemoryStream(byteData);

                msg.Attachments.Add(new System.Net.Mail.Attachment(ms, email.AttachmentName, email.AttachmentContentType));
            }

            return msg;
        }

        private SmtpClient GenerateClient()
        {
            // Every send gets a fresh client with SSL and the completion callback set up;
            // credentials are attached only when a username is given.
            SmtpClient client = new SmtpClient(SMTPServer, SMTPPort);
            client.EnableSsl = UseSSL;
            client.SendCompleted += new SendCompletedEventHandler(SendCompletedCallback);

            if (!String.IsNullOrEmpty(SMTPUsername))
            {
                client.UseDefaultCredentials = false;
                client.Credentials = new NetworkCredential(SMTPUsername, SMTPPassword, null);
            }

            return client;
        }

        private void SendCompletedCallback(object sender, AsyncCompletedEventArgs e)
        {

            // Cancellation is checked before Error, so a cancelled send reports the cancellation
            // message.
            if (e.Cancelled)
            {
                SendingComplete?.Invoke(this, new EmailResultEventArgs() { Status = false, Message = "The operation was cancelled" });
            }
            else if (e.Error != null)
            {
                string sb = GetFormattedEmailException(e.Error);

                SendingComplete?.Invoke(this, new EmailResultEventArgs() { Status = false, Message = sb.ToString() });
            }
            else
            {
                SendingComplete?.Invoke(this, new EmailResultEventArgs() { Status = true, Message = "Email Sent Successfully" });
            }

        }

        #endregion " Private Methods "

    }
}
