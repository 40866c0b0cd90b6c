/*
 * xUnit tests drive the Installer steps through the forms the tests expect them to open. Run
 * subscribes to Application.Idle so that, while a step's dialog loop runs, the first open form of
 * the requested type is handed to a callback and then closed. Run also captures console output for
 * the assertions. The tests check the counter category, the printed messages, and the folders the
 * forms change.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Torsafen.Mail.Common;
using Xunit;

namespace DravaNia.Tests
{
    public class InstallerTests
    {
        // Runs step; when form T opens, act drives it and it is closed. Returns what was printed.
        private static string Run<T>(Action step, Action<T> act = null) where T : Form
        {
            // The handler is declared as null first so that the lambda can refer to itself when it
            // unsubscribes.
            EventHandler idle = null;
            idle = (sender, e) =>
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault();
                // Idle fires again and again, so the handler waits until the form appears in
                // Application.OpenForms.
                if (form == null) return;
                // Unsubscribing before act runs keeps later Idle events from driving the same form
                // a second time.
                Application.Idle -= idle;
                act(form);
                form.Close();
            };
            Application.Idle += idle;
            TextWriter console = Console.Out;
            StringWriter output = new StringWriter();
            Console.SetOut(output);
            step();
            // If no matching form ever opened, this removes the handler so it cannot fire during
            // later tests.
            Application.Idle -= idle;
            Console.SetOut(console);
            return output.ToString();
        }

        private static void Click(Form form, string text)
        {
            // Single throws unless exactly one button on the form has this caption.
            form.Controls.OfType<Button>().Single(b => b.Text == text).PerformClick();
        }

        private static string NewFolder()
        {
            return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        }

        [Fact]
        public void InstallRegistersCountersAndUpdatesAnEarlierInstall()
        {
            string folder = NewFolder(), empty = null;
            string printed = Run<UpdatePreviousInstalls>(() => new Installer().Install(new Hashtable()), form =>
            {
                // The first click, with the text box still empty, tests the missing-folder branch
                // before the real update.
                Click(form, "Update");
                empty = form.Controls.OfType<Label>().Single().Text;
                form.Controls.OfType<TextBox>().Single().Text = folder;
                Click(form, "Update");
            });
            Assert.True(PerformanceCounterCategory.Exists("Torsafen Mail"));
            Assert.Contains(": Install", printed);
            Assert.Equal("Enter the folder of an earlier install.", empty);
            Assert.Contains(Path.Combine(folder, "DravaNia.dll"), Directory.GetFiles(folder));
        }

        [Fact]
        public void UninstallRemovesCountersAndOffersTheApplicationFolder()
        {
            // The counters are installed first so that Uninstall has a category to remove.
            Performance.InstallCounters();
            string offered = null;
            string printed = Run<UninstallOptions>(() => new Installer().Uninstall(new Hashtable()), form =>
            {
                offered = form.ApplicationPath;
                Click(form, "OK");
            });
            Assert.False(PerformanceCounterCategory.Exists("Torsafen Mail"));
            Assert.Contains(": Uninstall", printed);
            Assert.Equal(Functions.GetApplicationDirectory(), offered);
            // Clicking OK without ticking the box must leave the application folder in place.
            Assert.True(Directory.Exists(offered));

            string folder = NewFolder();
            // This second dialog is pointed at a fresh temp folder with the box ticked, so the
            // real application folder is never deleted.
            Run<UninstallOptions>(() => new UninstallOptions { ApplicationPath = folder }.ShowDialog(), form =>
            {
                form.Controls.OfType<CheckBox>().Single().Checked = true;
                Click(form, "OK");
            });
            Assert.False(Directory.Exists(folder));
        }

        [Fact]
        public void CommitAndRollbackSendTheirMessages()
        {
            // Run<Form> matches any form type; only the printed message is checked here.
            Assert.Contains(": Commit", Run<Form>(() => new Installer().Commit(new Hashtable())));
            Assert.Contains(": Rollback", Run<Form>(() => new Installer().Rollback(new Hashtable())));
        }
    }
}
