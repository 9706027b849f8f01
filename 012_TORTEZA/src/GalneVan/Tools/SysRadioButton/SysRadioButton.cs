namespace GalneVan.Tools.SysRadioButton
{
    using System.Windows.Forms;
    using GalneVan.CommonUtility;
    using GalneVan.Tools.SysPanel;

    /// <summary>
    /// Plain RadioButton subclass with no added behaviour; grouping follows the parent container.
    /// </summary>
    public class SysRadioButton : RadioButton
    {

    }
}
