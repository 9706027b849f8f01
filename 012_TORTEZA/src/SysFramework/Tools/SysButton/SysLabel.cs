using RuntimeSupport;
using System.Drawing;
using System.Windows.Forms;

namespace SysFramework.Tools.SysButton
{
    public class SysLabel : Label
    {
        /// <summary>
        /// The top-level control to move, found lazily on the first mouse down.
        /// </summary>
        Control m_parent = null;
        /// <summary>
        /// Cursor position in label coordinates when the left button went down.
        /// </summary>
        Point m_objMouseDownLocation;
        internal bool m_movable;

		public bool Movable {
            
            get { return m_movable; }
			set { m_movable = value; }
		}

		public SysLabel()
		{
			ModuleInitializer.Initialize();
		}
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			// The label moves with its parent, so e.X stays near the grab point and the offset
			// stays small. Clicking at X=10 and dragging to X=15 shifts the parent 5 pixels right.
			if (e.Button == MouseButtons.Left && m_parent != null && m_movable)
            {
                m_parent.Left += e.X - m_objMouseDownLocation.X;
                m_parent.Top += e.Y - m_objMouseDownLocation.Y;
            }
		}

        /// <summary>
        /// Walks up the Parent chain and keeps the outermost control. A null argument leaves
        /// m_parent unchanged.
        /// </summary>
        private void getParentForm(Control p_control)
        {
            if (p_control != null)
            {
                if (p_control.Parent == null)
                {
                    m_parent = p_control;
                }
                else
                {
                    getParentForm(p_control.Parent);
                }
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (m_movable)
            {
                // The parent is resolved only once. If the label is later placed in another form,
                // it keeps moving the old one.
                if (m_parent == null)
                {
                    this.getParentForm(Parent);
                }
                // Only the left button sets the grab point, which matches the button OnMouseMove
                // checks.
                if (e.Button == MouseButtons.Left)
                {
                    m_objMouseDownLocation = e.Location;
                }
            }
        }		
	}
}
