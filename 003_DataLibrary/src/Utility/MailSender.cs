/*
 * Sends a plain-text mail with an optional single attachment over SMTP. An instance keeps every
 * setting from its constructor for SendText(body). The static overloads take the settings per
 * call, encode a string attachment as ASCII bytes and end in SendTextInternal, which also
 * blind-copies the sender. Send reads a whole text file and mails it as the body.
 */
using System.IO;
using System.Net;
using System.Net.Mail;
using System.Text;

namespace DataLibrary.Utility
{
	public class MailSender
	{
		private string m_AttachContent;
		private string m_AttachName;
		private int m_Port = 25;
		private bool m_EnableSsl;
		private string m_FromAddress;
		private string m_Password;
		private string m_SmtpServer;
		private string m_Subject;
		private string m_ToAddress;
		private string m_UserName;

		public MailSender(string fromAddress, string toAddress, string subject, string smtpServer, string userName, string password, string attachName, string attachContent, bool enebleSSL, int port)
		{
			m_FromAddress = fromAddress;
			m_ToAddress = toAddress;
			m_Subject = subject;
			m_SmtpServer = smtpServer;
			m_UserName = userName;
			m_Password = password;
			m_AttachName = attachName;
			this.m_AttachContent = attachContent;
			m_EnableSsl = enebleSSL;
			m_Port = port;
		}

		public void SendText(string bodyText)
		{
			SendText(bodyText, m_FromAddress, m_ToAddress, m_Subject, m_SmtpServer, m_UserName, m_Password, m_AttachName, m_AttachContent, this.m_EnableSsl, this.m_Port);
		}

		public static void SendText(string bodyText, string fromAddress, string toAddress, string subject, string smtpServer, string userName, string password,
			string attachName, string attachContent, bool enableSsl, int port)
		{
			// Encoding.ASCII turns every non-ASCII character into '?'.
			SendText(bodyText, fromAddress, toAddress, subject, smtpServer, userName, password, attachName, attachContent == null ? null : Encoding.ASCII.GetBytes(attachContent), enableSsl, port);
		}

		public static void SendText(string bodyText, string fromAddress, string toAddress, string subject, string smtpServer, string userName, string password,
	string attachName, byte[] attachContent, bool enableSsl, int port)
		{
			SendTextInternal(bodyText, fromAddress, toAddress, subject, smtpServer, userName, password, attachName, attachContent, enableSsl, port);
		}

		private static void SendTextInternal(string bodyText, string fromAddress, string toAddress, string subject, string smtpServer, string userName, string password,
			string attachName, byte[] attachContent, bool enableSsl, int port)
		{
			// The sender is also added as Bcc, so every mail goes to the sender too.
			MailMessage mailMessage = new MailMessage(fromAddress, toAddress, subject, bodyText);
			mailMessage.Bcc.Add(fromAddress);
			SmtpClient mailClient = GetMailServer(smtpServer, userName, password, enableSsl, port);
			MemoryStream mailMemoryStream = new MemoryStream();
			Attachment mailAttachemnt = null;
			// An attachment is built only when attachName is set, and then attachContent must not
			// be null, since MemoryStream rejects a null buffer. The MIME type is always
			// Application/Text.
			if (attachName != null)
			{
				mailMemoryStream = new MemoryStream(attachContent);
				mailAttachemnt = new Attachment(mailMemoryStream, attachName, "Application/Text");
			}
			if (mailAttachemnt != null)
			{
				mailMessage.Attachments.Add(mailAttachemnt);
			}
			mailClient.Send(mailMessage);
			// The stream is closed only after Send returns.
			if (attachName != null)
			{
				mailMemoryStream.Close();
			}
		}

		#region static methods
		/// <summary>
		/// Credentials are attached even when userName and password are null, and mail goes
		/// directly to the server over the network.
		/// </summary>
		public static SmtpClient GetMailServer(string smtpServer, string userName, string password, bool enableSsl, int port)
		{
			return new SmtpClient(smtpServer)
			{
				EnableSsl = enableSsl,
				Port = port,
				Credentials = new NetworkCredential(userName, password),
				DeliveryMethod = SmtpDeliveryMethod.Network
			};
		}

		/// <summary>
		/// The file's text becomes the body, while attachName and attachContent still control the
		/// attachment.
		/// </summary>
		public static void Send(string fileName, string fromAddress, string toAddress, string subject, string smtpServer, string userName, string password, string attachName, string attachContent, bool enableSsl, int port)
		{
			StreamReader fileReader = File.OpenText(fileName);
			string fileContent = fileReader.ReadToEnd();
			fileReader.Close();
			SendText(fileContent, fromAddress, toAddress, subject, smtpServer, userName, password, attachName, attachContent, enableSsl, port);
		}
		#endregion
	}
}
