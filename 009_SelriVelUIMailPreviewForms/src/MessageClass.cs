using System.IO;
using System.Reflection;

namespace SelriVel.UI.MailViewer.Forms
{
    /// <summary>
    /// Shared state of the attachment preview form: its error log, the no-preview image (the
    /// program's Images/NoPreviewAvailable.gif, copied beside the assembly by
    /// CreateNOpreviewAvailable) and the copy-done flag.
    /// </summary>
    internal static class MessageClass
    {
        private static readonly string m_strAssemblyFolder = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);

        /// <summary>Error log.</summary>
        internal static Logger.ExceptionLogger m_objLogFile = new Logger.ExceptionLogger("");

        /// <summary>The no-preview image beside the assembly, as CreateNOpreviewAvailable writes it.</summary>
        internal static string str_Image_NoPreviewAvailableFilePath = Path.Combine(m_strAssemblyFolder, "NoPreviewAvailable.gif");

        /// <summary>False while an attachment is being copied for preview (showProcess), true once the form has loaded it.</summary>
        internal static bool obj_isCopyDone = true;

        /// <summary>Bytes of the no-preview GIF shipped in the program's Images folder.</summary>
        internal static byte[] NoPreviewAvailableBytes
        {
            get { return File.ReadAllBytes(Path.Combine(Path.Combine(m_strAssemblyFolder, "Images"), "NoPreviewAvailable.gif")); }
        }
    }
}
