using System;
using System.Drawing;
using System.Windows.Forms;
using SysFramework.Tools.SysTableLayout;
using SysFramework.Tools.SysPanel;
using Color = System.Drawing.Color;

namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    ///     Represents the advertisement view of the project.
    /// </summary>
    public partial class PromotingView : Form
    {
        /// <summary>
        ///     Initializes an instance of <c>PromotingView</c> class.
        /// </summary>
        public PromotingView()
        {
            // Builds the table layout, panel and embedded browser, and sets the browser's start
            // page, so the page request begins as part of construction.
            InitializeComponent();
        }
        /// <summary>
        ///     Overrides <c>Dispose</c> method.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // components is null unless the designer registered container-owned components, so the
            // check is required.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // Runs in every case so the base form releases its own handle and child controls.
            base.Dispose(disposing);
        }

        /// <summary>
        ///     Loaded evnet handler for <c>PromotingView</c> control.
        /// </summary>
        private void PromotingView_Load(object sender, EventArgs e)
        {
        }
    }
}
