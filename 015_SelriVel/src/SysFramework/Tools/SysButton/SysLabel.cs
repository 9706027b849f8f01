using System.Windows.Forms;
using System.Drawing;

namespace SysFramework.Tools.SysButton
{
    /// <summary>
    /// Label that, when Movable is set, lets the user drag its top-level parent by pressing and
    /// moving the left mouse button over it.
    /// </summary>
    public class SysLabel : Label
    {
        #region Fields

        private Control m_parent;
        private Point m_objMouseDownLocation;

        internal bool m_movable;

        #endregion

        #region Properties

        public bool Movable
        {
            get
            {
                return m_movable;
            }
            set 
            {
                m_movable = value;
            }
        }

        #endregion

        #region Constructor

        public SysLabel()
        {
            m_parent = null;
        }

        #endregion

        #region Functions

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // Moves the parent by how far the mouse moved since the press, in label coordinates;
            // nothing moves until a press has found the parent.
            if ((e.Button == MouseButtons.Left) && (m_parent != null) && (m_movable))
            {
                m_parent.Left += e.X - m_objMouseDownLocation.X;
                m_parent.Top += e.Y - m_objMouseDownLocation.Y;
            }
        }

        /// <summary>
        /// Get parent form of this label.
        /// </summary>
        /// <param name="p_control">control whose top-level parent is searched.</param>
        private void getParentForm(Control p_control)
        {
            if (p_control != null)
            {
                // The top-level control is the first one in the chain whose Parent is null.
                if (p_control.Parent == null)
                {
                    m_parent = p_control;
                }
                else
                    getParentForm(p_control.Parent);
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (m_movable)
            {
                // The parent is found once and cached; if the label is moved to another window
                // later, the old parent is still the one dragged.
                if (m_parent == null)
                    getParentForm(this.Parent);

                if ((e.Button == MouseButtons.Left))
                    m_objMouseDownLocation = e.Location;
            }
        }

        #endregion
    }
}
