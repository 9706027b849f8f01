using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace SysFramework.Tools
{
    /// <summary>
    /// Buttons an alert offers.
    /// </summary>
    public enum Choice
    {
        OK,
        Ok,
        YesNo,
        YESNOCANCEL
    }

    /// <summary>
    /// Icon an alert shows.
    /// </summary>
    public enum IconType
    {
        Information,
        Warning,
        Question
    }

    /// <summary>
    /// What the program needs from the machine; each flag set to true is checked.
    /// </summary>
    public class Requisite
    {
        public bool AccessToFileSystem;
    }

    /// <summary>
    /// Alerts, the about box and the prerequisite check shared by the programs.
    /// </summary>
    public static class SysUtil
    {
        /// <summary>
        /// Shows a message box with the given title, text, buttons and icon and returns the button pressed.
        /// </summary>
        public static DialogResult ShowAlert(string p_strTitle, string p_strMessage, Choice p_enumChoice, IconType p_enumIcon)
        {
            MessageBoxButtons l_objButtons = MessageBoxButtons.OK;
            if (p_enumChoice == Choice.YesNo)
                l_objButtons = MessageBoxButtons.YesNo;
            else if (p_enumChoice == Choice.YESNOCANCEL)
                l_objButtons = MessageBoxButtons.YesNoCancel;

            MessageBoxIcon l_objIcon = MessageBoxIcon.Information;
            if (p_enumIcon == IconType.Warning)
                l_objIcon = MessageBoxIcon.Warning;
            else if (p_enumIcon == IconType.Question)
                l_objIcon = MessageBoxIcon.Question;

            return MessageBox.Show(p_strMessage, p_strTitle, l_objButtons, l_objIcon);
        }

        /// <summary>
        /// Same as above; the title is the company followed by the product name with its version.
        /// </summary>
        public static DialogResult ShowAlert(string p_strCompany, string p_strProductWithVersion, string p_strMessage, Choice p_enumChoice, IconType p_enumIcon)
        {
            return ShowAlert(p_strCompany + " " + p_strProductWithVersion, p_strMessage, p_enumChoice, p_enumIcon);
        }

        /// <summary>
        /// Shows the about box: product title, version, company and a link to the website.
        /// </summary>
        public static void ShowAboutUs(string p_strCompany, string p_strTitle, string p_strVersion, string p_strWebsite)
        {
            using (Form l_objForm = new Form())
            {
                l_objForm.Text = "About " + p_strTitle;
                l_objForm.FormBorderStyle = FormBorderStyle.FixedDialog;
                l_objForm.StartPosition = FormStartPosition.CenterScreen;
                l_objForm.MinimizeBox = l_objForm.MaximizeBox = l_objForm.ShowInTaskbar = false;
                l_objForm.ClientSize = new Size(360, 150);

                Label l_objLabel = new Label();
                l_objLabel.Name = "lblAbout";
                l_objLabel.SetBounds(12, 12, 336, 70);
                l_objLabel.Text = p_strTitle + Environment.NewLine + "Version " + p_strVersion + Environment.NewLine + "\u00a9 " + p_strCompany;

                LinkLabel l_objLink = new LinkLabel();
                l_objLink.Name = "lnkWebsite";
                l_objLink.SetBounds(12, 86, 336, 20);
                l_objLink.Text = p_strWebsite;
                l_objLink.LinkClicked += delegate
                {
                    try { Process.Start(p_strWebsite); }
                    catch (Exception) { }
                };

                Button l_objOk = new Button();
                l_objOk.Text = "OK";
                l_objOk.DialogResult = DialogResult.OK;
                l_objOk.SetBounds(273, 115, 75, 25);

                l_objForm.Controls.AddRange(new Control[] { l_objLabel, l_objLink, l_objOk });
                l_objForm.AcceptButton = l_objOk;
                l_objForm.ShowDialog();
            }
        }

        /// <summary>
        /// Checks each requisite that is set. With p_bOnlyFailures (the check at start) an alert is shown only
        /// when a check fails; otherwise (the menu item) the result is shown either way. Returns true when all pass.
        /// </summary>
        public static bool CheckPrerequisite(Requisite p_objRequisite, bool p_bOnlyFailures)
        {
            string l_strFailed = "";
            if (p_objRequisite.AccessToFileSystem)
            {
                // The program writes its previews beside itself, so it needs to create, write and delete a file there.
                string l_strDir = Path.GetDirectoryName(Assembly.GetEntryAssembly() != null ? Assembly.GetEntryAssembly().Location : Assembly.GetExecutingAssembly().Location);
                string l_strFile = Path.Combine(l_strDir, "prerequisite_" + Guid.NewGuid().ToString("N") + ".tmp");
                try
                {
                    File.WriteAllText(l_strFile, "check");
                    File.ReadAllText(l_strFile);
                    File.Delete(l_strFile);
                }
                catch (Exception objExc)
                {
                    l_strFailed += "No access to the file system at " + l_strDir + ": " + objExc.Message + Environment.NewLine;
                }
            }

            bool l_bResult = l_strFailed.Length == 0;
            if (!l_bResult)
                ShowAlert("Check Pre-requisite", l_strFailed, Choice.OK, IconType.Warning);
            else if (!p_bOnlyFailures)
                ShowAlert("Check Pre-requisite", "All pre-requisites are met.", Choice.OK, IconType.Information);
            return l_bResult;
        }
    }
}
