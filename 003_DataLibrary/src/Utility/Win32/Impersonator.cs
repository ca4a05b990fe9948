using System;
using System.Configuration;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Principal;
using DataLibrary.DataAccess.Utility;
using DataLibrary.UtilityClasses;
using DataLibrary.WebForms;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Impersonate a user to execute a particular task
    /// </summary>
    public class Impersonator
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Impersonator"/> class.
        /// </summary>
        public Impersonator()
        {
            // Logon type 2 is interactive logon and provider 0 is the default provider.
            m_Logon32LogonInteractive = 2;
            m_Logon32ProviderDefault = 0;
        }

        /// <summary>
        /// Gets or sets the impersonator value.
        /// </summary>
        /// <value>The impersonator value.</value>
        private static Impersonator ImpersonatorValue
        {
            // The instance lives in session state, so the static Impersonate and UndoImpersonation
            // must run in the same session.
            get { return (Impersonator)HttpContextInternal.Session["Impersonator"]; }
            set { HttpContextInternal.Session["Impersonator"] = value; }
        }

        /// <summary>
        /// The m_ logon32 logon interactive
        /// </summary>
        private readonly int m_Logon32LogonInteractive;

        /// <summary>
        /// The m_ logon32 provider default
        /// </summary>
        private readonly int m_Logon32ProviderDefault;

        /// <summary>
        /// The m_ impersonation context
        /// </summary>
        private WindowsImpersonationContext m_ImpersonationContext;

        /// <summary>
        /// Logons the user a.
        /// </summary>
        /// <param name="lpszUserName">Name of the LPSZ user.</param>
        /// <param name="lpszDomain">The LPSZ domain.</param>
        /// <param name="lpszPassword">The LPSZ password.</param>
        /// <param name="dwLogonType">Type of the dw logon.</param>
        /// <param name="dwLogonProvider">The dw logon provider.</param>
        /// <param name="phToken">The ph token.</param>
        /// <returns></returns>
        // ReSharper disable InconsistentNaming

        [DllImport("advapi32.dll", SetLastError = true, CharSet = CharSet.Ansi)]
        private static extern int LogonUserA(string lpszUsername,
            string lpszDomain,
            string lpszPassword,
            int dwLogonType,
            int dwLogonProvider,
            ref IntPtr phToken);

        /// <summary>
        /// Duplicates the token.
        /// </summary>
        /// <param name="existingTokenHandle">The existing token handle.</param>
        /// <param name="impersonationLevel">The impersonation level.</param>
        /// <param name="duplicateTokenHandle">The duplicate token handle.</param>
        /// <returns>System.Int32.</returns>
        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern int DuplicateToken(IntPtr existingTokenHandle, int impersonationLevel, ref IntPtr duplicateTokenHandle);

        /// <summary>
        /// Reverts to self.
        /// </summary>
        /// <returns>System.Int64.</returns>
        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern long RevertToSelf();

        /// <summary>
        /// Closes the handle.
        /// </summary>
        /// <param name="handle">The handle.</param>
        /// <returns></returns>
        [DllImport("kernel32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern long CloseHandle(IntPtr handle);

        /// <summary>
        /// Impersonates the specified user name.
        /// </summary>
        /// <param name="userName">Name of the user.</param>
        /// <param name="password">The password.</param>
        /// <param name="domain">The domain.</param>
        /// <returns><c>true</c> if the user was impersonated, <c>false</c> otherwise.</returns>
        public bool Impersonate(string userName, string password, string domain)
        {
            // Note the argument order: the private method takes domain before password.
            if (impersonateValidUser(userName, domain, password))
                return true;
            return false;
        }

        /// <summary>
        /// Initializes the impersonation.
        /// </summary>
        /// <param name="userName">Name of the user.</param>
        /// <param name="password">The password.</param>
        /// <param name="domainName">Name of the domain.</param>
        public static void InitializeImpersonation(out string userName, out string password, out string domainName)
        {
            userName = ConfigurationManager.AppSettings["UserName"];
            domainName = ConfigurationManager.AppSettings["DomainName"];
            // An empty domain setting means a local account on this machine.
            if (string.IsNullOrEmpty(domainName))
                domainName = Environment.MachineName;
            //get the original password string from web.config
            password = ConfigurationManager.AppSettings["Password"];
        }

        /// <summary>
        /// Impersonates this instance.
        /// </summary>
        public static void Impersonate()
        {
            string password, domainName;
            string userName;
            InitializeImpersonation(out userName, out password, out domainName);
            ImpersonatorValue = new Impersonator();
            // A failed logon stops the call instead of leaving it running as the current identity.
            if (!ImpersonatorValue.impersonateValidUser(userName, domainName, password))
                throw new InvalidOperationException("Logon failed for the configured user.");
        }

        /// <summary>
        /// Undoes the impersonation.
        /// </summary>
        public static void UndoImpersonation()
        {
            // Throws if Impersonate was not called earlier in this session.
            ImpersonatorValue.undoImpersonation();
        }

        /// <summary>
        /// Undoes the impersonate.
        /// </summary>
        public void UndoImpersonate()
        {
            undoImpersonation();
        }

        // ReSharper disable InconsistentNaming
        /// <summary>
        /// Impersonates the valid user.
        /// </summary>
        /// <param name="userName">Name of the user.</param>
        /// <param name="domain">The domain.</param>
        /// <param name="password">The password.</param>
        /// <returns></returns>
        private bool impersonateValidUser(string userName, string domain, string password)
        {
            // ReSharper restore InconsistentNaming
            IntPtr tokenHandle = IntPtr.Zero;
            IntPtr dupeTokenHandle = IntPtr.Zero;
            bool tokenValue = false;
            // Any current impersonation is dropped first; if RevertToSelf fails, nothing else is
            // tried and false is returned.
            if (Convert.ToBoolean(RevertToSelf()))
                if (LogonUserA(userName, domain, password, m_Logon32LogonInteractive, m_Logon32ProviderDefault, ref tokenHandle) != 0)
                    if (DuplicateToken(tokenHandle, 2, ref dupeTokenHandle) != 0)
                    {
                        WindowsIdentity newId = new WindowsIdentity(dupeTokenHandle);
                        // create a WindowsImpersonation Object class is a predefined .Net class in
                        // the System.Security.Principal namespace
                        m_ImpersonationContext = newId.Impersonate();
                        if (m_ImpersonationContext != null)
                        //check if impersonation is true...
                        {
                            tokenValue = true;
                        }
                    }
            // close handles
            if (!dupeTokenHandle.Equals(IntPtr.Zero))
                CloseHandle(dupeTokenHandle);
            if (!tokenHandle.Equals(IntPtr.Zero))
                CloseHandle(tokenHandle);
            return tokenValue;
        }

        /// <summary>
        /// Undoes the impersonation.
        /// </summary>
        private void undoImpersonation()
        {
            // Revert impersonation
            if (m_ImpersonationContext != null)
                m_ImpersonationContext.Undo();
        }

        /// <summary>
        /// Executes the command as user.
        /// </summary>
        /// <param name="commandName">Name of the command.</param>
        /// <param name="userName">Name of the user.</param>
        /// <param name="domainName">Name of the domain.</param>
        /// <param name="password">The password.</param>
        /// <param name="requestMilliseconds"></param>
        /// <param name="arguments">The arguments.</param>
        /// <returns></returns>
        public static string ExecuteCommandAsUser(string commandName, string userName, string domainName, string password, string requestMilliseconds, params string[] arguments)
        {
            string output = null;
            Impersonator impersonator = new Impersonator();
            // On logon failure the command is not run.
            if (!impersonator.Impersonate(userName, password, domainName))
                throw new InvalidOperationException("Logon failed for the given user.");
            try
            {
                Process process = new Process();
                ProcessStartInfo processStartInfo = process.StartInfo;
                processStartInfo.FileName = commandName;
                if (arguments != null)
                    processStartInfo.Arguments = string.Join(" ", arguments);
                processStartInfo.CreateNoWindow = false;
                processStartInfo.UserName = userName;
                processStartInfo.Domain = domainName;
                SecureString securePassword = new SecureString();
                foreach (char c in password ?? string.Empty)
                    securePassword.AppendChar(c);
                processStartInfo.Password = securePassword;
                int wait = GetWaitTime(requestMilliseconds);
                // The wait comes from GetWaitTime: -1 unless set in config or by the request.
                output = ProcessLauncherRedirector.LaunchProcessRedirectingStandardOutputError(processStartInfo, wait);
            }
            finally
            {
                impersonator.UndoImpersonate();
            }
            return output;
        }

        /// <summary>
        /// Gets the wait time.
        /// </summary>
        /// <param name="requestMilliseconds">The request milliseconds.</param>
        /// <returns></returns>
        private static int GetWaitTime(object requestMilliseconds)
        {
            // The request value overrides the config value; a setting that does not parse turns
            // wait into 0, not -1.
            int wait = -1;
            if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["milliseconds"]))
                int.TryParse(ConfigurationManager.AppSettings["milliseconds"], out wait);
            if (!string.IsNullOrEmpty(DbConvert.ToString(requestMilliseconds)))
                int.TryParse(DbConvert.ToString(requestMilliseconds), out wait);
            return wait;
        }
    }
}
