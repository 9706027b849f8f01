using System;
using System.Windows.Forms;

namespace SysFramework.Tools.SysTreeView
{
    public class SysTreeView : TreeView
    {
        public SysTreeView()
        {
            // Double buffering plus UserPaint makes WinForms raise OnPaint on a buffered Graphics
            // instead of letting the native control paint directly.
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.UserPaint, true);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // With UserPaint set, the native tree view does not draw itself, so OnPaint has it
            // render its client area into the buffer's device context.
            if (GetStyle(ControlStyles.UserPaint))
            {
                // Let the base class draw the control into the paint buffer.
                Message m = new Message();
                m.HWnd = Handle;
                m.Msg = 792; // WM_PRINTCLIENT
                m.WParam = e.Graphics.GetHdc();
                m.LParam = (IntPtr)4; // PRF_CLIENT
                DefWndProc(ref m);
                // The HDC must be released before base.OnPaint, because Graphics cannot be used
                // while its HDC is held.
                e.Graphics.ReleaseHdc(m.WParam);
            }
            base.OnPaint(e);  // raise the Paint event
        }

        protected override void WndProc(ref Message m)
        {
            switch (m.Msg)
            {
                // prevent flickering

                case 20: // WM_ERASEBKGND
                    // Reports the background as already erased. The double-buffered paint covers
                    // the whole client area, so skipping the erase removes the flash.
                    m.Result = new IntPtr(1);
                    break;

                case 15: // WM_PAINT
                    base.WndProc(ref m);
                    break;

                default:
                    base.WndProc(ref m);
                    break;

            }
        }

    }
}
