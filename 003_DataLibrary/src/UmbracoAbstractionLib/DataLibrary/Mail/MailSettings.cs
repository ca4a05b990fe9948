namespace UmbracoAbstractionLib.DataLibrary.Mail
{
    /// <summary>
    /// The mail server and addresses MailInitializer reads from appSettings.
    /// </summary>
    public class MailSettings
    {
        public string SmtpServer { get; set; }

        public int SmtpPort { get; set; }

        public string SmtpUser { get; set; }

        public string SmtpPassword { get; set; }

        public string MailFrom { get; set; }

        public string MailTo { get; set; }

        public string[] MailBcc { get; set; }
    }
}
