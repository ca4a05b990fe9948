/*
 * Tells whether mail should really be sent: true unless the DoLogOnly app setting equals "true" in
 * any letter case.
 */
using System;
using System.Configuration;
using System.Net.Mail;

namespace DataLibrary.Mail
{
    public class MailConfigurationHelper
    {

        public static  bool CheckIfSendEmails()
        {
            return string.IsNullOrEmpty(ConfigurationManager.AppSettings["DoLogOnly"]) || ConfigurationManager.AppSettings["DoLogOnly"].ToLower() != "true";
        }



    }
}
