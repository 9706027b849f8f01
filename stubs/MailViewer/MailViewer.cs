// Stand-in for the outside mail viewer programs OutlookViewer.exe, OSTViewer.exe and EDBViewer.exe, which the
// main window starts for a .pst, .ost or .edb file found in a disk image. It takes its one argument back apart
// with the project's ObjectConverter (image path, type, serialized SysFile), prints which file of which image
// it was asked to open (also to Logs/MailViewer.log beside it), and shows the same in a window. It does not read mail.
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using TORTEZA.FileSystemItems;

namespace MailViewer
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] p_arrArgs)
        {
            string l_strViewer = Path.GetFileNameWithoutExtension(Assembly.GetEntryAssembly().Location);
            string l_strArgument = p_arrArgs.Length > 0 ? p_arrArgs[0] : null;
            ObjectConverter l_objConverter = new ObjectConverter();
            SysFile l_objFile = l_objConverter.StringToObject(l_strArgument) as SysFile;
            if (l_objFile == null)
            {
                Console.Error.WriteLine(l_strViewer + ": the argument names no file of an image.");
                return 1;
            }

            // ObjectToString writes spaces in the image path as %20.
            string l_strImage = l_objConverter.GetSourceFilePath(l_strArgument).Replace("%20", " ");
            string l_strInImage = l_objFile.FilePath != null && l_objFile.FilePath.Count > 0 ? string.Join(", ", l_objFile.FilePath) : l_objFile.Name;
            string l_strReport = l_strViewer + " asked to open " + l_objFile.Name + " (" + l_strInImage + ", " + l_objFile.ActualSize
                + " bytes" + (l_objFile.Deleted ? ", deleted" : "") + ") of image " + l_strImage;
            Console.WriteLine(l_strReport);
            // The same line goes to Logs/MailViewer.log beside the program, where the program's own log lies.
            string l_strLogs = Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "Logs");
            Directory.CreateDirectory(l_strLogs);
            File.AppendAllText(Path.Combine(l_strLogs, "MailViewer.log"), l_strReport + Environment.NewLine);

            Application.EnableVisualStyles();
            using (Form l_objForm = new Form())
            {
                l_objForm.Text = l_strViewer + " - " + l_objFile.Name;
                l_objForm.ClientSize = new System.Drawing.Size(520, 120);
                TextBox l_objText = new TextBox();
                l_objText.Multiline = true;
                l_objText.ReadOnly = true;
                l_objText.Dock = DockStyle.Fill;
                l_objText.Text = "Viewer: " + l_strViewer + Environment.NewLine + "File: " + l_objFile.Name + " (" + l_strInImage + ")"
                    + Environment.NewLine + "Size: " + l_objFile.ActualSize + " bytes" + (l_objFile.Deleted ? ", deleted" : "")
                    + Environment.NewLine + "Image: " + l_strImage;
                l_objForm.Controls.Add(l_objText);
                Application.Run(l_objForm);
            }
            return 0;
        }
    }
}
