/*
 * Declares an interface for writing a mail message to a file in a custom format, built either from
 * a MailMessage or from its separate parts.
 */
using System.Net.Mail;
using System.Collections.Generic;

namespace DataLibrary.Utility.Generic
{
    public interface IMessageSaver
    {
        void SaveAsCustomFormat(MailMessage message, string fileName);
        /// <summary>
        /// Takes attachments as an AttachmentCollection, whereas the next overload takes them as a
        /// string list plus a string dictionary of linked resources.
        /// </summary>
        void SaveAsCustomFormat(string subject, string newFileName, string mailBody, string mailFrom, List<string> tos, List<string> bccs, AttachmentCollection attachments, AlternateViewCollection alternateViews);
        void SaveAsCustomFormat(string subject, string newFileName, string mailBody, string mailFrom, List<string> tos, List<string> bccs, List<string> attachments, Dictionary<string, string> linkedResources, AlternateViewCollection alternateViews);
    }
}
