/*
 * Copies the files that Functions.GetApplicationDirectory points to into the folder of an earlier
 * install, which the user types in the text box. Update first checks that this folder exists; if
 * it does not, it only shows a hint in the status label. Otherwise it copies each file and reports
 * the count in the same label.
 */
using System;
using System.IO;
using System.Windows.Forms;

using Torsafen.Mail.Common;

namespace DravaNia
{
    /// <summary>
    /// Copies the files of this install into the folder of an earlier install.
    /// </summary>
    public class UpdatePreviousInstalls : Form
    {
        private TextBox txtFolder = new TextBox();
        private Button btnUpdate = new Button();
        private Button btnClose = new Button();
        private Label lblStatus = new Label();

        public UpdatePreviousInstalls()
        {
            Text = "Update previous installs";
            txtFolder.SetBounds(12, 12, 260, 20);
            btnUpdate.SetBounds(12, 40, 75, 23);
            btnUpdate.Text = "Update";
            btnUpdate.Click += btnUpdate_Click;
            btnClose.SetBounds(93, 40, 75, 23);
            btnClose.Text = "Close";
            btnClose.Click += (sender, e) => Close();
            lblStatus.SetBounds(12, 70, 260, 40);
            Controls.AddRange(new Control[] { txtFolder, btnUpdate, btnClose, lblStatus });
        }

        private void btnUpdate_Click(object sender, EventArgs e)
        {
            if (!Directory.Exists(txtFolder.Text))
            {
                lblStatus.Text = "Enter the folder of an earlier install.";
                return;
            }
            // Directory.GetFiles without a search option lists only files directly in the folder,
            // so subfolders are neither copied nor counted.
            string[] files = Directory.GetFiles(Functions.GetApplicationDirectory());
            foreach (string file in files)
            {
                // Passing true overwrites files with the same name, so Update can be run again;
                // with 3 files the label reads "3 files copied."
                File.Copy(file, Path.Combine(txtFolder.Text, Path.GetFileName(file)), true);
            }
            lblStatus.Text = files.Length + " files copied.";
        }
    }
}
