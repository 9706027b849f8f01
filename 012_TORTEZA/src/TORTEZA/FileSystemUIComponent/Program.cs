using System;
using System.Windows.Forms;
using TORTEZA.FileSystemUIComponent.View;

namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    /// The program's start: the splash (which configures logging), then the main window.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // The splash fades in and out and closes itself.
            using (Splash objSplash = new Splash())
            {
                objSplash.ShowDialog();
            }
            Application.Run(new FileSystemUIComponent());
        }
    }
}
