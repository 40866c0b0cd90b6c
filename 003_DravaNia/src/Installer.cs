/*
 * Hooks the DravaNia assembly into installer runs. Each phase reports its name with the four-part
 * assembly version through SendMessage. Install also registers performance counters and shows a
 * dialog. Uninstall also removes the counters and shows a dialog. Install, Commit and Rollback
 * call the base step first, while Uninstall does its own work before the base step.
 */
using System;
using Torsafen.Common.Messaging;

using System.Windows.Forms;

using Torsafen.Mail.Common;

namespace DravaNia
{
    /// <summary>
    /// RunInstaller(true) lets installer tools find and run this class.
    /// </summary>
    [System.ComponentModel.RunInstaller(true)]
    public class Installer : System.Configuration.Install.Installer
    {
        [System.Diagnostics.DebuggerNonUserCode]
        public Installer()
        {
        }

        public override void Install(System.Collections.IDictionary SavedState)
        {
            base.Install(SavedState);
            Performance.InstallCounters();
            SendMessage.SendMessage("DravaNia " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(4), "Install");
            UpdatePreviousInstalls f = new UpdatePreviousInstalls();
            // ShowDialog is modal, so the install waits until this window closes.
            f.ShowDialog();
        }

        // Override the 'Commit' method.
        public override void Commit(System.Collections.IDictionary SavedState)
        {
            base.Commit(SavedState);
            SendMessage.SendMessage("DravaNia " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(4), "Commit");
        }

        // Override the 'Rollback' method.
        public override void Rollback(System.Collections.IDictionary SavedState)
        {
            base.Rollback(SavedState);
            SendMessage.SendMessage("DravaNia " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(4), "Rollback");
        }

        // Override the 'Uninstall' method.
        public override void Uninstall(System.Collections.IDictionary SavedState)
        {
            SendMessage.SendMessage("DravaNia " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(4), "Uninstall");
            Performance.UnInstallCounters();
            UninstallOptions uOpt = new UninstallOptions();
            // The dialog gets the application directory before it is shown.
            uOpt.ApplicationPath = Functions.GetApplicationDirectory();
            uOpt.ShowDialog();

            // The base uninstall runs last, after the counters are removed and the dialog has
            // closed.
            base.Uninstall(SavedState);
        }
    }
}
