using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;



using TORTEZA.SysMessagingItems;

using Microsoft.Win32;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>
    /// Read-only view that shows a message's raw header text in a borderless rich text box filling
    /// the control.
    /// </summary>
    class MessageHeaderView : ViewUserControl
    {
        private string CLASS_NAME;
        private System.ComponentModel.IContainer components = null;

        private Weldazo.Windows.Forms.RichTextBox txtMessageHeader;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.txtMessageHeader = new Weldazo.Windows.Forms.RichTextBox();
            this.SuspendLayout();
            // 
            // txtMessageHeader
            // 
            this.txtMessageHeader.BackColor = System.Drawing.Color.White;
            this.txtMessageHeader.BorderStyle = System.Windows.Forms.BorderStyle.None;
         
            this.txtMessageHeader.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtMessageHeader.Location = new System.Drawing.Point(0, 0);
            this.txtMessageHeader.Margin = new System.Windows.Forms.Padding(0);
            this.txtMessageHeader.Name = "txtMessageHeader";
            this.txtMessageHeader.ReadOnly = true;
            this.txtMessageHeader.Size = new System.Drawing.Size(150, 150);
            this.txtMessageHeader.TabIndex = 0;
            this.txtMessageHeader.Text = "";
            // 
            // MessageHeaderView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(190,218,255);
            this.Controls.Add(this.txtMessageHeader);
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "MessageHeaderView";
           
            this.ResumeLayout(false);

        }

        public MessageHeaderView()
        {
            CLASS_NAME = "MessageHeaderView";
            try
            {
                // The hard-coded name set just above stays in place for the log call if reading
                // the runtime type name throws.
                CLASS_NAME = Convert.ToString(this.GetType().Name);
                InitializeComponent();
                this.Dock = System.Windows.Forms.DockStyle.Fill;
            }
            catch (System.Exception ex)
            {
                // Failures are logged rather than rethrown, so a control whose layout failed can
                // still be constructed and added.
                MainUserControl.LogError(CLASS_NAME, "Constructor", ex);
            }
        }

        protected override void createPresenter()
        {
            try
            {
                this.ObjViewPresenter = new Presenter.MessageHeaderViewPresenter();
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "createPresenter", ex);
            }
        }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            bool bolRetVal = false;
            try
            {
                // The text box is hidden before the null check, so a null input leaves the
                // no-preview image showing with no stale header text.
                this.SetNoPreviewImage();
                this.txtMessageHeader.Visible = false;
                if (p_viewDetails == null)
                {
                    return bolRetVal;
                }

                this.txtMessageHeader.Visible = true;
                // Convert.ToString turns any object into text, so a non-string value shows its
                // ToString form rather than failing the cast.
                this.txtMessageHeader.Text = Convert.ToString(p_viewDetails);
                bolRetVal = true;
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "LoadViewDetails", ex);
            }
            finally
            {
                // Clearing the parameter only affects this method's copy; the caller's
                // object is not touched.
                p_viewDetails = null;
            }
            return bolRetVal;
        }

        internal override void ResetControl()
        {
            try
            {
                // Hidden and emptied before the base reset, so a reset pane never shows the
                // previous message's header.
                this.txtMessageHeader.Visible = false;
                this.txtMessageHeader.Text = string.Empty;
                base.ResetControl();
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "ResetControl", ex);
            }
        }
    }
}
