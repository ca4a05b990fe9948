/*
 * Declares a confirmation callback and two callbacks taking a destination and an original file
 * name, only one returning bool.
 */
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using System.Net.Mail;


namespace DataLibrary.Utility
{
    public delegate bool AskConfirmDelegate(string message);
    public delegate bool CheckIfExistsDelegate(string destFileName,string originalFileName);
    public delegate void DoJobIfExistsDelegate(string destFileName, string originalFileName);
}
