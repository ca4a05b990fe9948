// The program's start and VB-style My.Application (as Visual Basic generates for a Windows Forms
// project): Main runs the application with frmRemoteSharing as its main form, and
// CommandLineArgs holds the arguments without the program path.
using System;
using Microsoft.VisualBasic.ApplicationServices;

namespace RemoteShare.My
{
    internal class MyApplication : WindowsFormsApplicationBase
    {
        [STAThread]
        internal static void Main(string[] args)
        {
            MyProject.Application.Run(args);
        }

        protected override void OnCreateMainForm()
        {
            MainForm = new frmRemoteSharing();
        }
    }

    internal static class MyProject
    {
        internal static MyApplication Application { get; } = new MyApplication();
    }
}
