/*
 * Declares two callbacks: one takes a MailMessage and a file name, the other one string.
 */
using System;
using System.Net.Mail;

namespace DataLibrary.Utility.Generic
{
    public delegate void SaveAsEmlDelegate(MailMessage message, string fileName);
    public delegate void FolderCreateDelegate(String s1);
}
