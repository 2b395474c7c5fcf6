/*
 * One e-mail message for EmailClient: addresses, subject, body and an optional text attachment.
 */
using System;
using System.Net.Mail;

namespace Melvevan.Libraries.VelviTia.EmailHelpers
{
    /// <summary>
    /// Plain data holder that EmailClient reads; IsValid is the only check it makes.
    /// </summary>
    public class Email
    {
        public string FromAddress { get; set; }
        public string ToAddress { get; set; }
        public string CcAddress { get; set; }
        public string BccAddress { get; set; }
        public string ReplyAddress { get; set; }
        public string Subject { get; set; }
        public string Body { get; set; }
        public bool IsHtml { get; set; }
        /// <summary>
        /// Normal unless the caller sets it.
        /// </summary>
        public MailPriority Priority { get; set; } = MailPriority.Normal;
        public string AttachmentData { get; set; }
        public string AttachmentName { get; set; }
        public string AttachmentContentType { get; set; }

        /// <summary>
        /// True only when FromAddress and ToAddress both parse as MailAddress. A null, empty or
        /// malformed address throws inside and gives false. The Cc, Bcc and reply addresses and the
        /// attachment are not checked.
        /// </summary>
        public bool IsValid()
        {
            try
            {
                return new MailAddress(FromAddress) != null && new MailAddress(ToAddress) != null;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
