/*
 * Builds a MailSettings from appSettings, starting from port 25 and null for every other field,
 * and overwrites a field only when its key is present and non-empty.
 */
using System.Configuration;
using UmbracoAbstractionLib.DataLibrary.Mail;

public class MailInitializer
{
    /// <summary>
    /// Always assigns a new object to the out parameter and never reads an earlier instance.
    /// </summary>
    public static void InitializeMailConfiguration(out MailSettings mailSettings)
    {
        mailSettings = new MailSettings();
        mailSettings.SmtpPort = 25;
        mailSettings.MailFrom = null;
        mailSettings.MailTo = null;
        mailSettings.SmtpServer = null;
        mailSettings.SmtpUser = null;
        mailSettings.SmtpPassword = null;
        mailSettings.MailBcc = null;

        // A missing or empty key keeps the default, so an unset smtpServer leaves SmtpServer null.
        if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["smtpServer"]))
        {
            mailSettings.SmtpServer = ConfigurationManager.AppSettings["smtpServer"];
        }
        if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["smtpPort"]))
        {
            // Non-numeric text throws FormatException, and values above 32767 throw
            // OverflowException, e.g. "70000".
            mailSettings.SmtpPort = System.Convert.ToInt16(ConfigurationManager.AppSettings["smtpPort"]);
        }
        if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["smtpUser"]))
        {
            mailSettings.SmtpUser = ConfigurationManager.AppSettings["smtpUser"];
        }
        if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["smtpPassword"]))
        {
            mailSettings.SmtpPassword = ConfigurationManager.AppSettings["smtpPassword"];
        }
        if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["mailFrom"]))
        {
            mailSettings.MailFrom = ConfigurationManager.AppSettings["mailFrom"];
        }
        if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["mailTo"]))
        {
            mailSettings.MailTo = ConfigurationManager.AppSettings["mailTo"];
        }
        if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["mailBcc"]))
        {
            // Splits on commas without trimming: "x, y" gives "x" and " y", keeping the leading
            // space.
            mailSettings.MailBcc = ConfigurationManager.AppSettings["mailBcc"].Split(',');
        }
    }
}
