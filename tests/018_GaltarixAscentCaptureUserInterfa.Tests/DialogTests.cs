/*
 * Exercises the user-interface dialogs: the about box's caption and labels, the wait form's cancel
 * and close behaviour while a worker delegate runs, and saving and restoring check states through
 * the registry. Private controls are reached by reflection through Field. The wait-form tests
 * start a WinForms timer before ShowDialog, so its clicks happen while the modal dialog is open.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace Galtarix.AscentCapture.UserInterface.Tests
{
    public class DialogTests
    {
        /// <summary>
        /// Reads a private instance field by name; a wrong name makes GetField return null, so the
        /// call then throws NullReferenceException instead of failing an assertion.
        /// </summary>
        private static T Field<T>(object oOwner, string strName)
        {
            return (T)oOwner.GetType().GetField(strName, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(oOwner);
        }

        [Fact]
        public void AboutBoxShowsTheProductTheLibraryVersionAndTheCopyrightYears()
        {
            using (AboutBoxForm oForm = new AboutBoxForm(156416))
            {
                // The expected version is the ProductVersion of the assembly file that holds
                // AboutBoxForm, so the label must follow that file's version resource.
                string strVersion = FileVersionInfo.GetVersionInfo(typeof(AboutBoxForm).Assembly.Location).ProductVersion;
                Assert.Equal("About Galtarix Capture", oForm.Text);
                Assert.Equal("Version " + strVersion, Field<Label>(oForm, "lblVersion").Text);
                Assert.Contains("1994-" + DateTime.Now.Year, Field<Label>(oForm, "lblCopyright").Text);
            }
        }

        [Fact]
        public void WaitFormCancelsOnceAndClosesWhenTheWorkerEnds()
        {
            using (WaitForm oForm = new WaitForm())
            using (ManualResetEvent oStop = new ManualResetEvent(false))
            {
                int nCancels = 0;
                oForm.CancelEvent += (s, e) => { nCancels++; oStop.Set(); };
                Button oCancel = Field<Button>(oForm, "cmdCancel");
                // A WinForms timer ticks on the thread's message loop, so it fires only once
                // ShowDialog is pumping; it stops itself on the first tick, and the second click
                // checks that a repeat cancel raises no second event.
                System.Windows.Forms.Timer oTimer = new System.Windows.Forms.Timer { Interval = 200 };
                oTimer.Tick += (s, e) => { oTimer.Stop(); oCancel.PerformClick(); oCancel.PerformClick(); };
                oTimer.Start();

                // The worker waits up to 10 seconds for the cancel handler to set oStop; the test
                // expects ShowDialog to return once the worker ends and the form to be hidden by
                // then.
                oForm.ShowDialog(null, () => oStop.WaitOne(10000));

                Assert.Equal(1, nCancels);
                Assert.False(oForm.Visible);
            }
        }

        [Fact]
        public void WaitFormStaysOpenAfterCancelUntilTheWorkerEnds()
        {
            using (WaitForm oForm = new WaitForm())
            using (ManualResetEvent oStop = new ManualResetEvent(false))
            {
                bool bWorkerDone = false;
                oForm.CancelEvent += (s, e) => oStop.Set();
                Button oCancel = Field<Button>(oForm, "cmdCancel");
                System.Windows.Forms.Timer oTimer = new System.Windows.Forms.Timer { Interval = 200 };
                oTimer.Tick += (s, e) => { oTimer.Stop(); oCancel.PerformClick(); };
                oTimer.Start();

                // After the cancel the worker still sleeps 500 ms before setting bWorkerDone, so
                // the flag is only true here if the dialog waited for the worker rather than
                // closing on the click.
                oForm.ShowDialog(null, () => { oStop.WaitOne(10000); Thread.Sleep(500); bWorkerDone = true; });

                Assert.True(bWorkerDone);
            }
        }

        [Fact]
        public void DialogPersistRestoresTheCheckStatesSavedForTheForm()
        {
            using (Form oForm = new Form { Name = "DialogPersistTest" })
            {
                GroupBox oGroup = new GroupBox();
                CheckBox oCheck = new CheckBox { Name = "chkKeep", Checked = true };
                RadioButton oFirst = new RadioButton { Name = "optFirst" };
                RadioButton oSecond = new RadioButton { Name = "optSecond", Checked = true };
                oGroup.Controls.AddRange(new Control[] { oCheck, oFirst, oSecond });
                oForm.Controls.Add(oGroup);

                try
                {
                    // The state is saved and then changed before the restore, so the final
                    // assertions can only pass if RetrieveStates put back the saved values.
                    new DialogPersist("Galtarix.UserInterface.Tests").SaveStates(oForm);
                    oCheck.Checked = false;
                    oFirst.Checked = true;
                    new DialogPersist("Galtarix.UserInterface.Tests").RetrieveStates(oForm);

                    Assert.True(oCheck.Checked);
                    Assert.False(oFirst.Checked);
                    Assert.True(oSecond.Checked);
                }
                finally
                {
                    // Removes the registry key the states were stored under; passing false keeps a
                    // missing key from throwing in the cleanup.
                    Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\Galtarix Image Products\Ascent Capture\Galtarix.UserInterface.Tests", false);
                }
            }
        }
    }
}
