using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Readers.Tests;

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
    }

    /// <summary>
    /// One E01 of a 40 MiB FAT32 image, made once (with the Readers tests' TestImages): DOCS holds NOTE.TXT,
    /// PIC.PNG and a deleted GONE.TXT; the root holds MAIL.PST and README.TXT.
    /// </summary>
    public sealed class Fat32Image : IDisposable
    {
        internal readonly string Path;

        public Fat32Image()
        {
            string strFolder = TestImages.NewFolder();
            File.WriteAllText(System.IO.Path.Combine(strFolder, "note.txt"), "hello text file\n");
            File.WriteAllBytes(System.IO.Path.Combine(strFolder, "mail.pst"), new byte[3000]);
            File.WriteAllBytes(System.IO.Path.Combine(strFolder, "pic.png"), new byte[20000]);
            using (FileStream objStream = File.Create(System.IO.Path.Combine(strFolder, "fat.img"))) objStream.SetLength(40 * 1024 * 1024);
            TestImages.Run(strFolder, "mkfs.vfat", "-F 32 -S 512 -s 1 fat.img");
            TestImages.Run(strFolder, "mmd", "-i fat.img ::/docs");
            TestImages.Run(strFolder, "mcopy", "-i fat.img note.txt ::/docs/note.txt");
            TestImages.Run(strFolder, "mcopy", "-i fat.img pic.png ::/docs/pic.png");
            TestImages.Run(strFolder, "mcopy", "-i fat.img note.txt ::/docs/gone.txt");
            TestImages.Run(strFolder, "mdel", "-i fat.img ::/docs/gone.txt");
            TestImages.Run(strFolder, "mcopy", "-i fat.img mail.pst ::/mail.pst");
            TestImages.Run(strFolder, "mcopy", "-i fat.img note.txt ::/readme.txt");
            Path = TestImages.MakeE01(System.IO.Path.Combine(strFolder, "fat.img"), "Fat", "-c deflate:fast");
        }

        public void Dispose()
        {
            try { Directory.Delete(System.IO.Path.GetDirectoryName(Path), true); }
            catch (IOException) { }
        }
    }
}
