#region NameSpaces

using System.Windows.Forms;

#endregion

namespace SysFramework.Tools.SysProgressBar
{
    /// <summary>
    /// Gives the framework its own ProgressBar type. It has no added members.
    /// </summary>
    public class SysProgressBar:ProgressBar
    {

    }
}
