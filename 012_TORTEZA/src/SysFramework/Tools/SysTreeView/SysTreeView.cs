using RuntimeSupport;
using System;
using System.Windows.Forms;

namespace SysFramework.Tools.SysTreeView
{
	public class SysTreeView : TreeView
	{
		public SysTreeView()
		{
			ModuleInitializer.Initialize();
			// Double buffering plus skipping the erase step removes the flicker the native tree
			// view shows on redraw.
			this.SetStyle(ControlStyles.AllPaintingInWmPaint |
				ControlStyles.OptimizedDoubleBuffer, true);
			
			// With UserPaint set, WinForms calls OnPaint, and OnPaint asks the native control to
			// draw itself into the buffered graphics.
			SetStyle(ControlStyles.UserPaint, true);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			if (this.GetStyle(ControlStyles.UserPaint))
			{
				// Send WM_PRINTCLIENT message
				Message m = new Message();
				m.HWnd = this.Handle;
				// WM_PRINTCLIENT. LParam 4 is PRF_CLIENT, which draws only the client area.
				m.Msg = 0x318;
				m.WParam = e.Graphics.GetHdc();
				m.LParam = (IntPtr)4;
				this.DefWndProc(ref m);
				// The HDC must be released before base.OnPaint uses the same Graphics again.
				e.Graphics.ReleaseHdc(m.WParam);
			}

			base.OnPaint(e);
		}

		protected override void WndProc(ref Message m)
		{
			switch (m.Msg)
			{
				// Reporting the background as erased stops a separate clear before each paint.
				// That clear is what causes the flicker.
				case 0x14: // WM_ERASEBKGND
					m.Result = (IntPtr)1;
					return;
				default:
					base.WndProc(ref m);
					break;
			}
		}
	}

}
