// Stand-in for DevComponents DotNetBar (commercial Windows Forms control suite, DevComponents.DotNetBar2.dll):
// a small working replacement built on the plain Windows Forms controls, with only the members the fast
// search panel (015 FilterUserControl) calls.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>Corner shape of a control's border.</summary>
    public enum eCornerType { Square }

    /// <summary>Colour scheme of a ButtonX.</summary>
    public enum eButtonColor { Flat, BlueWithBackground }

    /// <summary>Visual style of a control.</summary>
    public enum eDotNetBarStyle { StyleManagerControlled }

    /// <summary>
    /// Border settings of a control: Class names a border style, CornerType its corners.
    /// </summary>
    public class ElementStyle
    {
        public string Class { get; set; }
        public eCornerType CornerType { get; set; }
    }

    /// <summary>
    /// Button with an image and a colour scheme; BlueWithBackground paints DotNetBar's light blue face.
    /// </summary>
    public class ButtonX : Button
    {
        private eButtonColor m_enumColorTable = eButtonColor.Flat;

        public eButtonColor ColorTable
        {
            get { return m_enumColorTable; }
            set
            {
                m_enumColorTable = value;
                FlatStyle = FlatStyle.Flat;
                FlatAppearance.BorderColor = Color.FromArgb(101, 147, 207);
                BackColor = value == eButtonColor.BlueWithBackground ? Color.FromArgb(221, 236, 254) : SystemColors.Control;
            }
        }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    /// <summary>Text box with a DotNetBar border description; drawn with a flat single-line border.</summary>
    public class TextBoxX : TextBox
    {
        private readonly ElementStyle m_objBorder = new ElementStyle();

        public TextBoxX()
        {
            BorderStyle = BorderStyle.FixedSingle;
        }

        public ElementStyle Border
        {
            get { return m_objBorder; }
        }
    }

    /// <summary>Check box with a DotNetBar background style and visual style.</summary>
    public class CheckBoxX : CheckBox
    {
        private readonly ElementStyle m_objBackgroundStyle = new ElementStyle();

        public ElementStyle BackgroundStyle
        {
            get { return m_objBackgroundStyle; }
        }

        public eDotNetBarStyle Style { get; set; }
    }
}

namespace DevComponents.DotNetBar.Validator
{
    /// <summary>
    /// Highlights the focused control: a control registered with SetHighlightOnFocus gets a light
    /// orange back colour while it has the focus and its own colour back when it loses it.
    /// </summary>
    public class Highlighter
    {
        private readonly Dictionary<Control, Color> m_objSavedColors = new Dictionary<Control, Color>();

        /// <summary>Form or user control whose controls are highlighted.</summary>
        public Control ContainerControl { get; set; }

        /// <summary>Kept as given; the stand-in has no licensing.</summary>
        public string LicenseKey { get; set; }

        /// <summary>Colour of the focused control.</summary>
        private static readonly Color FocusHighlightColor = Color.FromArgb(250, 209, 135);

        public void SetHighlightOnFocus(Control p_objControl, bool p_bHighlight)
        {
            p_objControl.Enter -= Control_Enter;
            p_objControl.Leave -= Control_Leave;
            if (!p_bHighlight)
                return;
            p_objControl.Enter += Control_Enter;
            p_objControl.Leave += Control_Leave;
        }

        private void Control_Enter(object sender, System.EventArgs e)
        {
            Control l_objControl = (Control)sender;
            m_objSavedColors[l_objControl] = l_objControl.BackColor;
            l_objControl.BackColor = FocusHighlightColor;
        }

        private void Control_Leave(object sender, System.EventArgs e)
        {
            Control l_objControl = (Control)sender;
            Color l_objColor;
            if (m_objSavedColors.TryGetValue(l_objControl, out l_objColor))
            {
                l_objControl.BackColor = l_objColor;
                m_objSavedColors.Remove(l_objControl);
            }
        }
    }
}
