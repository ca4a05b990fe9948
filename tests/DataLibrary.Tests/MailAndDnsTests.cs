/*
 * Sends one mail through MailSender and one through SmtpClientEx, which also saves a copy as an
 * .eml file, and reads MX records through DnsUtil. None of the three tests replaces the network,
 * so each needs the SMTP and DNS servers named in the class summary to be running.
 */
using System;
using System.IO;
using System.Net.Mail;
using DataLibrary.DNS;
using DataLibrary.Mail;
using DataLibrary.Utility;
using UmbracoAbstractionLib.DataLibrary.Mail;
using Xunit;

namespace DataLibrary.Tests
{
    /// <summary>
    /// Mail goes to the SMTP server on this machine (DATALIBRARY_SMTP_SERVER, default 127.0.0.1:25;
    /// App.config smtpServer for SmtpClientEx); MX records come from the DNS server in App.config
    /// "DnsServer", which must answer MX datalibrary.test with mail.datalibrary.test.
    /// </summary>
    public class MailAndDnsTests
    {
        /// <summary>
        /// Read once, when the class is first used; when the variable is unset the loopback address
        /// is used.
        /// </summary>
        private static readonly string SmtpServer = Environment.GetEnvironmentVariable("DATALIBRARY_SMTP_SERVER") ?? "127.0.0.1";

        [Fact]
        public void MailSenderSendsTextWithAttachment()
        {
            // The test has no assertion, so it passes as long as construction and SendText throw
            // nothing.
            MailSender sender = new MailSender("datalibrary@localhost", "root@localhost", "DataLibrary test", SmtpServer,
                null, null, "note.txt", "attached text", false, 25);

            sender.SendText("body text");
        }

        [Fact]
        public void SmtpClientExSendsThroughConfiguredServerAndKeepsCopy()
        {
            string folder = Path.Combine(Path.GetTempPath(), "DataLibraryMails_" + Guid.NewGuid().ToString("N"));
            // SaveFolder is static, so it is pointed at a folder unique to this run and set back
            // to null in finally, keeping later sends from writing copies here.
            MailHelper.SaveFolder = folder;
            try
            {
                Exception failure = null;
                // Sending errors arrive in the callback; keeping the exception lets the assertion
                // below show it.
                new SmtpClientEx().SendMail(new MailMessage("datalibrary@localhost", "root@localhost", "DataLibrary test", "body"),
                    (method, ex) => failure = ex);

                Assert.Null(failure);
                // The test never creates the folder, so SendMail has to create it and write
                // exactly one .eml copy there.
                Assert.Single(Directory.GetFiles(folder, "*.eml"));
            }
            finally
            {
                MailHelper.SaveFolder = null;
                Directory.Delete(folder, true);
            }
        }

        [Fact]
        public void DnsUtilReadsMxRecords()
        {
            // Compares the whole sequence, so an extra or missing MX host fails the test as well
            // as a wrong one.
            Assert.Equal(new[] { "mail.datalibrary.test" }, DnsUtil.GetMXRecords("datalibrary.test"));
        }
    }
}
