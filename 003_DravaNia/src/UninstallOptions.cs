/*
 * Shows a dialog that offers to delete the folder in ApplicationPath and everything under it. The
 * caller must set ApplicationPath before the form loads, because OnLoad builds the checkbox
 * caption from it. OK deletes the folder only when the box is ticked, then closes the form.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace DravaNia
{
    /// <summary>
    /// Offers to delete the application folder and all files left in it.
    /// </summary>
    public class UninstallOptions : Form
    {
        private CheckBox chkDelete = new CheckBox();
        private Button btnOK = new Button();

        public string ApplicationPath { get; set; }

        public UninstallOptions()
        {
            Text = "Uninstall options";
            Width = 500;
            chkDelete.SetBounds(12, 12, 460, 40);
            btnOK.SetBounds(12, 60, 75, 23);
            btnOK.Text = "OK";
            btnOK.Click += btnOK_Click;
            Controls.AddRange(new Control[] { chkDelete, btnOK });
        }

        protected override void OnLoad(EventArgs e)
        {
            chkDelete.Text = "Delete " + ApplicationPath + " and all files left in it";
            base.OnLoad(e);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (chkDelete.Checked)
            {
                // If the recursive delete throws, the Close call below is skipped and the form
                // stays open.
                Directory.Delete(ApplicationPath, true);
            }
            Close();
        }
    }
}
