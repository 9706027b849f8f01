// Stand-in for the CG NavigationBar control (Outlook-style navigation bar), an outside product that can't be
// had here. Only what the main window uses: panels with a title, image and footer image, one selected panel
// shown above a button per panel, Click raised after a button changes the selection, and a renderer's colours.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace CG.Controls.NavigationBar
{
    /// <summary>
    /// Colours the bar is painted with.
    /// </summary>
    public class Office2007NavigationBarRenderer
    {
        public Color BorderColor { get; set; } = Color.FromArgb(101, 147, 207);
        public Color PanelBackColor { get; set; } = Color.White;
        public Color ButtonBackColor { get; set; } = Color.FromArgb(227, 239, 255);
        public Color SelectedButtonBackColor { get; set; } = Color.FromArgb(255, 213, 141);
    }

    /// <summary>
    /// One page of the bar; its Text is its title, PanelImage its button image.
    /// </summary>
    public class ExNavigationPanel : Panel
    {
        public Image PanelImage { get; set; }
        public Image FooterImage { get; set; }
        public bool InFooter { get; set; }
    }

    /// <summary>
    /// The bar: the selected panel fills the space between the title strip and the panel buttons.
    /// </summary>
    public class ExNavigationBar : Control
    {
        private const int HeaderHeight = 25;
        private const int ButtonHeight = 32;
        private ExNavigationPanel m_objSelectedPanel;

        public ExNavigationBar()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw, true);
            Renderer = new Office2007NavigationBarRenderer();
            PanelsVisible = int.MaxValue;
            Expanded = true;
        }

        public Office2007NavigationBarRenderer Renderer { get; set; }
        public bool Expanded { get; set; }
        public int PanelsVisible { get; set; }
        public bool ShowExpandsionIndicator { get; set; }
        public bool SplitterLocked { get; set; }

        public ExNavigationPanel SelectedPanel
        {
            get { return m_objSelectedPanel; }
            set
            {
                m_objSelectedPanel = value;
                PerformLayout();
                Invalidate();
            }
        }

        /// <summary>
        /// The panels in the order they were added, the first added at the top of the button stack.
        /// </summary>
        private List<ExNavigationPanel> Panels
        {
            get
            {
                List<ExNavigationPanel> l_lstPanels = new List<ExNavigationPanel>();
                foreach (Control l_objControl in Controls)
                    if (l_objControl is ExNavigationPanel)
                        l_lstPanels.Add((ExNavigationPanel)l_objControl);
                return l_lstPanels.GetRange(0, Math.Min(Math.Max(PanelsVisible, 0), l_lstPanels.Count));
            }
        }

        private Rectangle ButtonBounds(int p_intIndex, int p_intCount)
        {
            return new Rectangle(0, Height - (p_intCount - p_intIndex) * ButtonHeight, Width, ButtonHeight);
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            PerformLayout();
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            List<ExNavigationPanel> l_lstPanels = Panels;
            foreach (Control l_objControl in Controls)
            {
                ExNavigationPanel l_objPanel = l_objControl as ExNavigationPanel;
                if (l_objPanel == null)
                    continue;
                bool l_bShown = l_objPanel == m_objSelectedPanel;
                l_objPanel.Visible = l_bShown;
                if (l_bShown)
                {
                    l_objPanel.BackColor = Renderer.PanelBackColor;
                    l_objPanel.SetBounds(1, HeaderHeight, Math.Max(Width - 2, 0), Math.Max(Height - HeaderHeight - l_lstPanels.Count * ButtonHeight, 0));
                }
            }
            base.OnLayout(levent);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics l_objGraphics = e.Graphics;
            l_objGraphics.Clear(Renderer.PanelBackColor);
            using (Pen l_objBorder = new Pen(Renderer.BorderColor))
            using (SolidBrush l_objButtonBrush = new SolidBrush(Renderer.ButtonBackColor))
            using (SolidBrush l_objSelectedBrush = new SolidBrush(Renderer.SelectedButtonBackColor))
            using (Font l_objBold = new Font(Font, FontStyle.Bold))
            {
                Rectangle l_rectHeader = new Rectangle(0, 0, Width - 1, HeaderHeight - 1);
                l_objGraphics.FillRectangle(l_objButtonBrush, l_rectHeader);
                if (m_objSelectedPanel != null)
                    TextRenderer.DrawText(l_objGraphics, m_objSelectedPanel.Text, l_objBold, l_rectHeader, ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);

                List<ExNavigationPanel> l_lstPanels = Panels;
                for (int l_intIndex = 0; l_intIndex < l_lstPanels.Count; l_intIndex++)
                {
                    Rectangle l_rectButton = ButtonBounds(l_intIndex, l_lstPanels.Count);
                    l_objGraphics.FillRectangle(l_lstPanels[l_intIndex] == m_objSelectedPanel ? l_objSelectedBrush : l_objButtonBrush, l_rectButton);
                    l_objGraphics.DrawRectangle(l_objBorder, l_rectButton.X, l_rectButton.Y, l_rectButton.Width - 1, l_rectButton.Height - 1);
                    int l_intTextLeft = 6;
                    if (l_lstPanels[l_intIndex].PanelImage != null)
                    {
                        l_objGraphics.DrawImage(l_lstPanels[l_intIndex].PanelImage, l_rectButton.X + 6, l_rectButton.Y + (ButtonHeight - 24) / 2, 24, 24);
                        l_intTextLeft = 36;
                    }
                    TextRenderer.DrawText(l_objGraphics, l_lstPanels[l_intIndex].Text, l_objBold,
                        new Rectangle(l_rectButton.X + l_intTextLeft, l_rectButton.Y, l_rectButton.Width - l_intTextLeft, ButtonHeight), ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
                }
                l_objGraphics.DrawRectangle(l_objBorder, 0, 0, Width - 1, Height - 1);
            }
        }

        /// <summary>
        /// A click on a panel button selects that panel first, then raises Click, so Click handlers read the new SelectedPanel.
        /// Clicks elsewhere on the bar raise nothing.
        /// </summary>
        protected override void OnMouseClick(MouseEventArgs e)
        {
            List<ExNavigationPanel> l_lstPanels = Panels;
            for (int l_intIndex = 0; l_intIndex < l_lstPanels.Count; l_intIndex++)
            {
                if (ButtonBounds(l_intIndex, l_lstPanels.Count).Contains(e.Location))
                {
                    SelectedPanel = l_lstPanels[l_intIndex];
                    base.OnClick(EventArgs.Empty);
                    break;
                }
            }
            base.OnMouseClick(e);
        }

        protected override void OnClick(EventArgs e)
        {
            // Raised from OnMouseClick once the selection has changed.
        }
    }
}
