// Stand-in for DSOFramer, the Office document ActiveX control (dsoframer.ocx) and its Windows Forms wrapper
// AxDSOFramer.AxFramerControl. No Office host exists here: the control keeps the options and the opened
// file's path and paints that path; it renders nothing of the document.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DSOFramer
{
    public enum dsoActivationPolicy
    {
        dsoKeepUIActiveOnAppDeactive = 1
    }

    /// <summary>The COM class; creating it stands for "the control is registered".</summary>
    public class FramerControlClass
    {
    }
}

namespace AxDSOFramer
{
    public class AxFramerControl : Control, System.ComponentModel.ISupportInitialize
    {
        // The form designer brackets the control's setup with these (009 AttachmentPreview).
        public void BeginInit() { }
        public void EndInit() { }

        public bool Menubar { get; set; }
        public bool MenuAccelerators { get; set; }
        public bool Toolbars { get; set; }
        public bool Titlebar { get; set; }
        public DSOFramer.dsoActivationPolicy ActivationPolicy { get; set; }
        public AxHost.State OcxState { get; set; }

        /// <summary>Path of the document last opened.</summary>
        public string DocumentFullName { get; private set; }

        public void Open(object document)
        {
            DocumentFullName = Convert.ToString(document);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!string.IsNullOrEmpty(DocumentFullName))
                TextRenderer.DrawText(e.Graphics, "Office document (no Office host here): " + DocumentFullName, Font, new Point(8, 8), ForeColor);
        }
    }
}
