using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace MainWindow.Tests
{
    /// <summary>
    /// Plays the user in modal windows: while the program waits in a dialog, a timer answers it. Alerts (Mono's
    /// message box form) are recorded by their text and answered with Answer; other dialogs go to OnDialog.
    /// </summary>
    internal sealed class Driver : IDisposable
    {
        internal readonly List<string> Alerts = new List<string>();
        internal string Answer = "OK";
        internal Action<Form> OnDialog;
        private readonly Timer m_objTimer = new Timer();

        internal Driver()
        {
            m_objTimer.Interval = 100;
            m_objTimer.Tick += delegate { Answer1(); };
            m_objTimer.Start();
        }

        private void Answer1()
        {
            foreach (Form objForm in Application.OpenForms.Cast<Form>().ToList())
            {
                if (!objForm.Visible || !objForm.Modal)
                    continue;
                if (objForm.GetType().Name == "MessageBoxForm")
                {
                    FieldInfo objText = objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    Alerts.Add((string)objText.GetValue(objForm));
                    foreach (Button objButton in All(objForm).OfType<Button>())
                        if (objButton.Text == Answer || objButton.Text == "&" + Answer) { objButton.PerformClick(); return; }
                    objForm.Close();
                }
                else if (OnDialog != null)
                    OnDialog(objForm);
            }
        }

        internal static IEnumerable<Control> All(Control p_objParent)
        {
            foreach (Control objChild in p_objParent.Controls)
            {
                yield return objChild;
                foreach (Control objGrand in All(objChild))
                    yield return objGrand;
            }
        }

        public void Dispose()
        {
            m_objTimer.Stop();
            m_objTimer.Dispose();
        }

        /// <summary>
        /// Runs a program the tests need (mkfs.vfat, mtools, ewfacquire) and fails on a non-zero exit.
        /// </summary>
        internal static void Run(string p_strProgram, string p_strArgs, string p_strFolder)
        {
            ProcessStartInfo objStart = new ProcessStartInfo(p_strProgram, p_strArgs) { WorkingDirectory = p_strFolder, UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            objStart.EnvironmentVariables["MTOOLS_SKIP_CHECK"] = "1";
            using (Process objProcess = Process.Start(objStart))
            {
                string strOut = objProcess.StandardOutput.ReadToEnd() + objProcess.StandardError.ReadToEnd();
                objProcess.WaitForExit();
                if (objProcess.ExitCode != 0)
                    throw new InvalidOperationException(p_strProgram + " " + p_strArgs + ": " + strOut);
            }
        }
    }

    /// <summary>
    /// One E01 of a 40 MiB FAT32 image, made once: DOCS holds NOTE.TXT, PIC.PNG and a deleted GONE.TXT; the root
    /// holds MAIL.PST and README.TXT.
    /// </summary>
    public sealed class Fat32Image : IDisposable
    {
        internal readonly string Path;

        public Fat32Image()
        {
            string strFolder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "mainwindow-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(strFolder);
            File.WriteAllText(System.IO.Path.Combine(strFolder, "note.txt"), "hello text file\n");
            File.WriteAllBytes(System.IO.Path.Combine(strFolder, "mail.pst"), new byte[3000]);
            using (FileStream objStream = File.Create(System.IO.Path.Combine(strFolder, "fat.img"))) objStream.SetLength(40 * 1024 * 1024);
            Driver.Run("mkfs.vfat", "-F 32 -S 512 -s 1 fat.img", strFolder);
            Driver.Run("mmd", "-i fat.img ::/docs", strFolder);
            Driver.Run("mcopy", "-i fat.img note.txt ::/docs/note.txt", strFolder);
            Driver.Run("mcopy", "-i fat.img mail.pst ::/docs/pic.png", strFolder);
            Driver.Run("mcopy", "-i fat.img note.txt ::/docs/gone.txt", strFolder);
            Driver.Run("mdel", "-i fat.img ::/docs/gone.txt", strFolder);
            Driver.Run("mcopy", "-i fat.img mail.pst ::/mail.pst", strFolder);
            Driver.Run("mcopy", "-i fat.img note.txt ::/readme.txt", strFolder);
            Driver.Run("ewfacquire", "-u -q -f encase6 -c deflate:fast -t Fat fat.img", strFolder);
            Path = System.IO.Path.Combine(strFolder, "Fat.E01");
        }

        public void Dispose()
        {
            try { Directory.Delete(System.IO.Path.GetDirectoryName(Path), true); }
            catch (IOException) { }
        }
    }
}
