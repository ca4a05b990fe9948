/*
 * An SmtpClient subclass whose SendMail routes messages through MailHelper and reports failures
 * through CustomLogger by default.
 */
using System.Net.Mail;
using DataLibrary.Logger;
using DataLibrary.Mail;

namespace UmbracoAbstractionLib.DataLibrary.Mail
{
    public class SmtpClientEx : SmtpClient
    {
        public SmtpClientEx()
        {
        }

        public SmtpClientEx(string host) : base(host)
        {
        }

        public SmtpClientEx(string host, int port) : base(host, port)
        {
        }

        public void SendMail(MailMessage message)
        {
            // Uses CustomLogger.LogExceptionMessage as the failure callback.
            SendMail(message, CustomLogger.LogExceptionMessage);
        }

        public void SendMail(MailMessage message, LogExceptionMessageDelegate logExceptionMessage)
        {
            // Sends with a separate client built by Create, not with this instance's host or port;
            // the flag passed is the negation of CheckIfSendEmails.
            MailHelper.SendMailAndSave(Create(), message, !MailConfigurationHelper.CheckIfSendEmails(),
                logExceptionMessage);
        }

        private static SmtpClient Create()
        {
            MailSettings mailSettings;
            return MailHelper.CreateSmtpClient(out mailSettings, false);
        }
    }
}
