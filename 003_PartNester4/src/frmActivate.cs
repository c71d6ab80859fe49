/*
 * Loads any stored user name and key into the dialog and shows the current level. On Activate,
 * blank fields are refused and the key is checked against the user name for the desktop edition.
 * Only a positive level is accepted: the registry is written first, then modMisc.ProgramLevel is
 * updated, and finally the open main form receives the same clsKeyGen instance.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    /// <summary>
    /// Takes the user name and key, checks them with clsKeyGen.GetProgramElevel as frmMain_Load
    /// does, and stores them in HKCU\Software\PN (User_Name, User_Key) only when they give a level.
    /// </summary>
    public partial class frmActivate
    {
        private const string KeyPath = @"HKEY_CURRENT_USER\Software\PN";

        private void frmActivate_Load(object sender, EventArgs e)
        {
            // "Free" is the default when a value is missing, so it is shown as an empty box; a
            // name or key that really is "Free" also appears blank.
            string regUser = Conversions.ToString(My.MyProject.Computer.Registry.GetValue(KeyPath, "User_Name", "Free"));
            string regKey = Conversions.ToString(My.MyProject.Computer.Registry.GetValue(KeyPath, "User_Key", "Free"));
            txtUserName.Text = regUser == "Free" ? "" : regUser;
            txtUserKey.Text = regKey == "Free" ? "" : regKey;
            lblStatus.Text = modMisc.ProgramLevel > 0 ? "Activated (level " + modMisc.ProgramLevel + ")." : "Free version.";
        }

        private void btnActivate_Click(object sender, EventArgs e)
        {
            string user = txtUserName.Text.Trim();
            string key = txtUserKey.Text.Trim();
            if (user == "" || key == "")
            {
                lblStatus.Text = "Enter the user name and the key.";
                return;
            }

            var keyGen = new clsKeyGen();
            int level;
            try
            {
                // Any exception from decoding counts as level 0, so a malformed key takes the same
                // path as a wrong one.
                level = keyGen.GetProgramElevel(key, user, Conversions.ToString(frmMain.EDITION.DESKTOP_EDITION));
            }
            catch (Exception)
            {
                // A key that does not decode (wrong parts, no date) is a wrong key.
                level = 0;
            }

            if (level <= 0)
            {
                lblStatus.Text = "The key does not fit this user name. The program stays at the free level.";
                return;
            }

            // Saved only after a positive level, so a failed attempt keeps the previously stored
            // name and key.
            My.MyProject.Computer.Registry.SetValue(KeyPath, "User_Name", user);
            My.MyProject.Computer.Registry.SetValue(KeyPath, "User_Key", key);
            modMisc.ProgramLevel = level;
            frmMain main = My.MyProject.Forms.m_frmMain;
            // If the main form was never created or has already closed, only the global level
            // changes.
            if (main != null && !main.IsDisposed)
                main.myKeyGen = keyGen;
            lblStatus.Text = "Activated (level " + level + ").";
        }
    }
}
