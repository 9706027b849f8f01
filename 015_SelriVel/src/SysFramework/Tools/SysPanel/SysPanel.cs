using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace SysFramework.Tools.SysPanel
{
	/// <summary>
	/// Panel that, when Movable is set, lets the user drag its top-level ancestor window by holding
	/// the left mouse button on it.
	/// </summary>
	public class SysPanel : Panel
	{

		#region SysPanel Class Data Members

		private Control							m_parent;
		private Point							PanelMouseDownLocation;
		private bool							isDoubleBuffer;
		internal bool							m_movable;
		public	bool							f_blnCurvedge;

		#endregion

		#region Properties

		public enum MyEnum
		{
			Default,
			Black,
			Red,
			Blue,
			Green
		}

		private MyEnum m_enumPanelBorderColor;

		public bool DoubleBuffer
		{
			get{return isDoubleBuffer;}
			set
			{
				this.isDoubleBuffer = value;
				// Both styles are switched together, so painting happens only in WM_PAINT into an
				// off-screen buffer, which reduces flicker.
				this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, isDoubleBuffer); 
			}
		}

		public bool Movable
		{
			get{return m_movable;}
			set{m_movable = value;} 
			
		}
		#endregion Properties

		#region Constructor

		public SysPanel()
		{
			m_parent =null;
		}
				

		public MyEnum PanelBorderColor
		{
			get { return this.m_enumPanelBorderColor;}
			set { this.m_enumPanelBorderColor=value;}
		}


		#endregion Constructor

		#region Properties

		[ Browsable( true )]
		public bool IsCurledEdge
		{
			get { return f_blnCurvedge;}
			set { f_blnCurvedge=value;}
		}

		#endregion

		#region Overriding Methods

		// This Methos gets the parent Control
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown (e);

			if(m_movable)
			{
				// The window is looked up on the first press rather than in the constructor,
				// because Parent is not yet set there. Once found it is kept and never looked up
				// again.
				if (m_parent == null)
					getParentForm(this.Parent);

				if(e.Button == MouseButtons.Left)
					PanelMouseDownLocation = e.Location;
			}
		}

		/// <summary>
		/// Walks up the Parent chain and stores the control that has no Parent. A null argument
		/// leaves m_parent unchanged, so no dragging happens.
		/// </summary>
		private void getParentForm(Control p_control)
		{
			if(p_control != null)
			{
				if(p_control.Parent == null)
				{
					m_parent = p_control;
				}
				else
					getParentForm(p_control.Parent);
			}
		}

		/// <summary>
		/// Raises MouseMove, then drags the window while the left button is held.
		/// </summary>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (e.Button == MouseButtons.Left && m_parent != null && m_movable)
			{
				// e is relative to the panel, which moves with the window, so the grab point stays
				// under the pointer. For example, pressing at (10,5) and moving to (14,2) shifts
				// the window by +4 and -3.
				m_parent.Left += e.X - PanelMouseDownLocation.X;
				m_parent.Top += e.Y - PanelMouseDownLocation.Y;
			}
		}

		#endregion

	}

}
