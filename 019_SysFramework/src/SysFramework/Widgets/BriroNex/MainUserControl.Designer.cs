namespace SysFramework.Widgets.BriroNex
{
    public partial class MainUserControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.splitContainerPreview = new SysFramework.Tools.NonFlickerSplitContainer();
            this.splitContainerPreview.SuspendLayout();

            this.SuspendLayout();
            // 
            // splitContainerPreview
            // 
            this.splitContainerPreview.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerPreview.Location = new System.Drawing.Point(0, 0);
            this.splitContainerPreview.Margin = new System.Windows.Forms.Padding(0);
            this.splitContainerPreview.Name = "splitContainerPreview";
            this.splitContainerPreview.Orientation = System.Windows.Forms.Orientation.Horizontal;

            // 
            // MainUserControl
            // 

            this.Controls.Add(this.splitContainerPreview);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "MainUserControl";
            this.Size = new System.Drawing.Size(689, 562);

            this.splitContainerPreview.Size = new System.Drawing.Size(689, 562);
            this.splitContainerPreview.SplitterDistance = 228;
            this.splitContainerPreview.TabIndex = 0;
            this.splitContainerPreview.ResumeLayout(false);

            this.ResumeLayout(false);

        }
        #endregion
    }
}
