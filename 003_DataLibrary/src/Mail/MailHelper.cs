using System;
using System.IO;
using System.Net;
using System.Net.Mail;
using System.Reflection;
using DataLibrary.HelperClasses;
using DataLibrary.Logger;
using UmbracoAbstractionLib.DataLibrary.Mail;

namespace DataLibrary.Mail
{
    /// <summary>
    /// Builds the SMTP client from the appSettings (MailInitializer) and sends mails, keeping a
    /// copy of each one as an .eml file.
    /// </summary>
    public static class MailHelper
    {
        /// <summary>
        /// The folder the .eml copies are written to (application folder\Mails when not set).
        /// </summary>
        public static string SaveFolder { get; set; }

        public static SmtpClient CreateSmtpClient(out MailSettings mailSettings, bool enableSsl)
        {
            MailInitializer.InitializeMailConfiguration(out mailSettings);
            SmtpClient smtpClient = new SmtpClient(mailSettings.SmtpServer, mailSettings.SmtpPort);
            smtpClient.EnableSsl = enableSsl;
            if (!string.IsNullOrEmpty(mailSettings.SmtpUser))
            {
                smtpClient.Credentials = new NetworkCredential(mailSettings.SmtpUser, mailSettings.SmtpPassword);
            }
            return smtpClient;
        }

        /// <summary>
        /// Saves a copy of the message and, unless logOnly, sends it; a failure is handed to
        /// logExceptionMessage (thrown when that is null).
        /// </summary>
        public static void SendMailAndSave(SmtpClient smtpClient, MailMessage message, bool logOnly,
                                           LogExceptionMessageDelegate logExceptionMessage)
        {
            try
            {
                SaveMail(message);
                if (!logOnly)
                {
                    smtpClient.Send(message);
                }
            }
            catch (Exception ex)
            {
                if (logExceptionMessage == null)
                {
                    throw ExceptionThrower.CreateException("Error in SendMailAndSave", ex);
                }
                logExceptionMessage(MethodBase.GetCurrentMethod(), ex);
            }
        }

        private static void SaveMail(MailMessage message)
        {
            string folder = SaveFolder ?? Path.Combine(PathHelper.ApplicationPath, "Mails");
            Directory.CreateDirectory(folder);
            using (SmtpClient pickupClient = new SmtpClient())
            {
                pickupClient.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
                pickupClient.PickupDirectoryLocation = folder;
                pickupClient.Send(message);
            }
        }
    }
}
