/*
 * Exercises the browser helper library on a live WinForms thread: a WebBrowser subclass's security
 * callback, the per-program emulation value in the current user's registry, session and cookie
 * calls, page waits, callback timers and a province-name lookup. Controls and WinForms timers need
 * a message loop, which Pump and the waiter calls provide by running DoEvents on the test thread.
 * The registry test deletes the value it wrote in a finally block.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;
using WebBrowserLibrary.ExtendedWebBrowserControl;
using WebBrowserLibrary.Interfaces;
using WebBrowserLibrary.Internals;
using WebBrowserLibrary.Model;
using WebBrowserLibrary.Utility;
using Xunit;

namespace WebBrowserLibrary.Tests
{
    public class WebBrowserLibraryTests
    {
        /// <summary>
        /// Makes the protected OnDocumentCompleted callable, so a test can raise DocumentCompleted
        /// without loading a page.
        /// </summary>
        private class CompletingBrowser : WebBrowser
        {
            public void Complete()
            {
                OnDocumentCompleted(new WebBrowserDocumentCompletedEventArgs(Url));
            }
        }

        private static void Pump(int milliseconds)
        {
            // Keeps the queue pumping for the given time so timer ticks are delivered on this
            // thread; the 10 ms sleep avoids a busy spin.
            var watch = Stopwatch.StartNew();
            while (watch.ElapsedMilliseconds < milliseconds)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }

        [Fact]
        public void NoSslErrorsBrowserLetsCertificateProblemsThrough()
        {
            using (var form = new Form())
            {
                var browser = new WebBrowserNoSslErrors { Dock = DockStyle.Fill };
                form.Controls.Add(browser);
                form.Show();
                // The site comes from the protected factory method, reached by reflection, and is
                // cast so its security callback can be called directly.
                var site = (IHttpSecurity)typeof(ExtendedWebBrowserControl.WebBrowserBase).GetMethod("CreateWebBrowserSiteBase", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(browser, null);
                const uint invalidCertificateAuthority = 12045;
                // Answering 0 for an invalid certificate authority is what lets the problem
                // through.
                Assert.Equal(0, site.OnSecurityProblem(invalidCertificateAuthority));
            }
        }

        [Fact]
        public void PatchWritesTheEmulationVersionForThisProgram()
        {
            // The patcher must write its value under the running program's friendly name.
            string program = AppDomain.CurrentDomain.FriendlyName;
            try
            {
                BrowserVersionPatcher.Instance.PatchInternetExplorerVersion(IeVersion.Ie11Edge);
                using (var key = Registry.CurrentUser.OpenSubKey(BrowserVersionPatcherInternal.BrowserEmulationKey))
                    Assert.Equal(11001, key.GetValue(program));
            }
            finally
            {
                // key? covers a key that was never created; false stops DeleteValue from throwing
                // when the value is absent.
                using (var key = Registry.CurrentUser.OpenSubKey(BrowserVersionPatcherInternal.BrowserEmulationKey, true))
                    key?.DeleteValue(program, false);
            }
        }

        [Fact]
        public void EndsTheSessionAndSuppressesCookiePersistence()
        {
            Assert.True(BrowserVersionPatcher.Instance.EndBrowserSession());
            Assert.True(BrowserVersionPatcher.Instance.SupressCookiePersist());
        }

        [Fact]
        public void WaiterReturnsOnDocumentCompletedOrAfterTheSeconds()
        {
            using (var form = new Form())
            using (var browser = new CompletingBrowser())
            using (var completer = new Timer { Interval = 200 })
            {
                form.Controls.Add(browser);
                form.Show();
                // Completion is raised about 200 ms in, so the wait must last at least 150 ms and
                // end well before 5 s.
                completer.Tick += (s, e) => { completer.Stop(); browser.Complete(); };
                completer.Start();
                var watch = Stopwatch.StartNew();
                BrowserWaiter.Instance.WaitForPageLoad(browser);
                Assert.InRange(watch.ElapsedMilliseconds, 150, 5000);

                watch.Restart();
                // Nothing completes this time, so the wait runs its full second; 900 ms leaves
                // room for timer slack.
                BrowserWaiter.Instance.WaitForSeconds(browser, 1);
                Assert.InRange(watch.ElapsedMilliseconds, 900, 5000);
            }
        }

        [Fact]
        public void TimersFireOnceOrRepeatedlyWithTheirValue()
        {
            int once = 0, repeated = 0;
            string received = null;
            // As asserted below, the two-argument form fires once and disables itself, passing
            // false keeps it firing, and the generic form hands its value to the callback.
            var oneShot = new TimerUtilityInternal(1, () => once++);
            var repeating = new TimerUtilityInternal(1, () => repeated++, false);
            ITimerUtility<string> withValue = new TimerUtilityInternal<string>(1, v => received = v, "milano");
            // After 2.6 s of pumping, the repeating timer must have fired at least twice; it is
            // disposed before the checks so it stops.
            Pump(2600);
            repeating.Timer.Dispose();
            Assert.Equal(1, once);
            Assert.False(oneShot.Timer.Enabled);
            Assert.True(repeated >= 2);
            Assert.Equal("milano", received);
            Assert.False(withValue.Timer.Enabled);
        }

        [Fact]
        public void ProvinceNameGivesItsCode()
        {
            // Input is trimmed and matched regardless of case; a name with no match comes back
            // upper-cased as its own code.
            Assert.Equal("RE", ProvinciaUtility.GetSiglaProvincia("  Reggio Emilia "));
            Assert.Equal("MI", ProvinciaUtility.GetSiglaProvincia("MILANO"));
            Assert.Equal("XYZ", ProvinciaUtility.GetSiglaProvincia("xyz"));
        }

        [Fact]
        public void RavennaGivesRaAndEnnaGivesEn()
        {
            // Enna sits inside Ravenna, so these pin that each name gets its own code rather than
            // the shorter name matching inside the longer one.
            Assert.Equal("RA", ProvinciaUtility.GetSiglaProvincia("Ravenna"));
            Assert.Equal("EN", ProvinciaUtility.GetSiglaProvincia("Enna"));
        }
    }
}
