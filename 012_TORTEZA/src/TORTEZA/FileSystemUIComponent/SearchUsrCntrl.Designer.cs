namespace TORTEZA.FileSystemUIComponent
{
    partial class SearchUsrCntrl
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.nonFlickerSplitContainer = new SysFramework.Tools.NonFlickerSplitContainer();
            this.tblLayoutPnlTop = new System.Windows.Forms.TableLayoutPanel();
            this.panelSearchInput = new System.Windows.Forms.Panel();
            this.groupBoxDateFilter = new SysFramework.Tools.SysButton.SysGroupBox();
            this.sysTableLayoutPanelGroupbx = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelToDate = new SysFramework.Tools.SysPanel.SysPanel();
            this.dateTimePickerTo = new System.Windows.Forms.DateTimePicker();
            this.sysPanelTo = new SysFramework.Tools.SysPanel.SysPanel();
            this.lblTo = new SysFramework.Tools.SysButton.SysLabel();
            this.sysPanelFromDate = new SysFramework.Tools.SysPanel.SysPanel();
            this.dateTimePickerFrom = new System.Windows.Forms.DateTimePicker();
            this.sysPanelFrom = new SysFramework.Tools.SysPanel.SysPanel();
            this.lblFrom = new SysFramework.Tools.SysButton.SysLabel();
            this.sysPanelFilterType = new SysFramework.Tools.SysPanel.SysPanel();
            this.comboBxFilterType = new System.Windows.Forms.ComboBox();
            this.sysPanelDate = new SysFramework.Tools.SysPanel.SysPanel();
            this.lblDate = new SysFramework.Tools.SysButton.SysLabel();
            this.dataGridView = new SysFramework.Tools.SysDataGridView.SysPropertyGridView();
            this.sysTableLayoutPanelMiddleTop = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelRightMiddle = new SysFramework.Tools.SysPanel.SysPanel();
            this.txtBxSearch = new System.Windows.Forms.TextBox();
            this.sysPanelSearchBtn = new SysFramework.Tools.SysPanel.SysPanel();
            this.btnSearch = new System.Windows.Forms.Button();
            this.webBrowser = new System.Windows.Forms.WebBrowser();
            this.nonFlickerSplitContainer.Panel1.SuspendLayout();
            this.nonFlickerSplitContainer.Panel2.SuspendLayout();
            this.nonFlickerSplitContainer.SuspendLayout();
            this.tblLayoutPnlTop.SuspendLayout();
            this.panelSearchInput.SuspendLayout();
            this.groupBoxDateFilter.SuspendLayout();
            this.sysTableLayoutPanelGroupbx.SuspendLayout();
            this.sysPanelToDate.SuspendLayout();
            this.sysPanelTo.SuspendLayout();
            this.sysPanelFromDate.SuspendLayout();
            this.sysPanelFrom.SuspendLayout();
            this.sysPanelFilterType.SuspendLayout();
            this.sysPanelDate.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView)).BeginInit();
            this.sysTableLayoutPanelMiddleTop.SuspendLayout();
            this.sysPanelRightMiddle.SuspendLayout();
            this.sysPanelSearchBtn.SuspendLayout();
            this.SuspendLayout();
            // 
            // nonFlickerSplitContainer
            // 
            this.nonFlickerSplitContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.nonFlickerSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.nonFlickerSplitContainer.IsSplitterFixed = true;
            this.nonFlickerSplitContainer.Location = new System.Drawing.Point(0, 0);
            this.nonFlickerSplitContainer.Margin = new System.Windows.Forms.Padding(0);
            this.nonFlickerSplitContainer.Name = "nonFlickerSplitContainer";
            this.nonFlickerSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // nonFlickerSplitContainer.Panel1
            // 
            this.nonFlickerSplitContainer.Panel1.BackColor = System.Drawing.SystemColors.Control;
            this.nonFlickerSplitContainer.Panel1.Controls.Add(this.tblLayoutPnlTop);
            // 
            // nonFlickerSplitContainer.Panel2
            // 
            this.nonFlickerSplitContainer.Panel2.BackColor = System.Drawing.SystemColors.Control;
            this.nonFlickerSplitContainer.Panel2.Controls.Add(this.webBrowser);
            this.nonFlickerSplitContainer.Size = new System.Drawing.Size(921, 765);
            this.nonFlickerSplitContainer.SplitterDistance = 370;
            this.nonFlickerSplitContainer.TabIndex = 1;
            // 
            // tblLayoutPnlTop
            // 
            this.tblLayoutPnlTop.ColumnCount = 1;
            this.tblLayoutPnlTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblLayoutPnlTop.Controls.Add(this.panelSearchInput, 0, 0);
            this.tblLayoutPnlTop.Controls.Add(this.dataGridView, 0, 2);
            this.tblLayoutPnlTop.Controls.Add(this.sysTableLayoutPanelMiddleTop, 0, 1);
            this.tblLayoutPnlTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblLayoutPnlTop.Location = new System.Drawing.Point(0, 0);
            this.tblLayoutPnlTop.Margin = new System.Windows.Forms.Padding(10);
            this.tblLayoutPnlTop.Name = "tblLayoutPnlTop";
            this.tblLayoutPnlTop.RowCount = 3;
            this.tblLayoutPnlTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 24.34783F));
            this.tblLayoutPnlTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.69565F));
            this.tblLayoutPnlTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 62.17391F));
            this.tblLayoutPnlTop.Size = new System.Drawing.Size(919, 368);
            this.tblLayoutPnlTop.TabIndex = 2;
            // 
            // panelSearchInput
            // 
            this.panelSearchInput.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelSearchInput.AutoSize = true;
            this.panelSearchInput.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelSearchInput.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.panelSearchInput.Controls.Add(this.groupBoxDateFilter);
            this.panelSearchInput.Location = new System.Drawing.Point(0, 0);
            this.panelSearchInput.Margin = new System.Windows.Forms.Padding(0);
            this.panelSearchInput.Name = "panelSearchInput";
            this.panelSearchInput.Size = new System.Drawing.Size(919, 89);
            this.panelSearchInput.TabIndex = 2;
            // 
            // groupBoxDateFilter
            // 
            this.groupBoxDateFilter.Controls.Add(this.sysTableLayoutPanelGroupbx);
            this.groupBoxDateFilter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBoxDateFilter.Location = new System.Drawing.Point(0, 0);
            this.groupBoxDateFilter.Margin = new System.Windows.Forms.Padding(0);
            this.groupBoxDateFilter.Name = "groupBoxDateFilter";
            this.groupBoxDateFilter.Padding = new System.Windows.Forms.Padding(2);
            this.groupBoxDateFilter.Size = new System.Drawing.Size(919, 89);
            this.groupBoxDateFilter.TabIndex = 0;
            this.groupBoxDateFilter.TabStop = false;
            // 
            // sysTableLayoutPanelGroupbx
            // 
            this.sysTableLayoutPanelGroupbx.ColumnCount = 6;
            this.sysTableLayoutPanelGroupbx.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.868853F));
            this.sysTableLayoutPanelGroupbx.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.57924F));
            this.sysTableLayoutPanelGroupbx.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.81967F));
            this.sysTableLayoutPanelGroupbx.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.18033F));
            this.sysTableLayoutPanelGroupbx.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.775956F));
            this.sysTableLayoutPanelGroupbx.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.3224F));
            this.sysTableLayoutPanelGroupbx.Controls.Add(this.sysPanelToDate, 5, 0);
            this.sysTableLayoutPanelGroupbx.Controls.Add(this.sysPanelTo, 4, 0);
            this.sysTableLayoutPanelGroupbx.Controls.Add(this.sysPanelFromDate, 3, 0);
            this.sysTableLayoutPanelGroupbx.Controls.Add(this.sysPanelFrom, 2, 0);
            this.sysTableLayoutPanelGroupbx.Controls.Add(this.sysPanelFilterType, 1, 0);
            this.sysTableLayoutPanelGroupbx.Controls.Add(this.sysPanelDate, 0, 0);
            this.sysTableLayoutPanelGroupbx.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelGroupbx.Location = new System.Drawing.Point(2, 15);
            this.sysTableLayoutPanelGroupbx.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelGroupbx.Name = "sysTableLayoutPanelGroupbx";
            this.sysTableLayoutPanelGroupbx.RowCount = 1;
            this.sysTableLayoutPanelGroupbx.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanelGroupbx.Size = new System.Drawing.Size(915, 72);
            this.sysTableLayoutPanelGroupbx.TabIndex = 0;
            // 
            // sysPanelToDate
            // 
            this.sysPanelToDate.Controls.Add(this.dateTimePickerTo);
            this.sysPanelToDate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelToDate.DoubleBuffer = false;
            this.sysPanelToDate.IsCurledEdge = false;
            this.sysPanelToDate.Location = new System.Drawing.Point(664, 0);
            this.sysPanelToDate.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelToDate.Movable = false;
            this.sysPanelToDate.Name = "sysPanelToDate";
            this.sysPanelToDate.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelToDate.Size = new System.Drawing.Size(251, 72);
            this.sysPanelToDate.TabIndex = 5;
            // 
            // dateTimePickerTo
            // 
            this.dateTimePickerTo.CalendarFont = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dateTimePickerTo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dateTimePickerTo.Enabled = false;
            this.dateTimePickerTo.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dateTimePickerTo.Location = new System.Drawing.Point(0, 0);
            this.dateTimePickerTo.Margin = new System.Windows.Forms.Padding(10);
            this.dateTimePickerTo.Name = "dateTimePickerTo";
            this.dateTimePickerTo.Size = new System.Drawing.Size(251, 22);
            this.dateTimePickerTo.TabIndex = 8;
            // 
            // sysPanelTo
            // 
            this.sysPanelTo.Controls.Add(this.lblTo);
            this.sysPanelTo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelTo.DoubleBuffer = false;
            this.sysPanelTo.IsCurledEdge = false;
            this.sysPanelTo.Location = new System.Drawing.Point(603, 0);
            this.sysPanelTo.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelTo.Movable = false;
            this.sysPanelTo.Name = "sysPanelTo";
            this.sysPanelTo.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelTo.Size = new System.Drawing.Size(61, 72);
            this.sysPanelTo.TabIndex = 4;
            // 
            // lblTo
            // 
            this.lblTo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTo.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTo.Location = new System.Drawing.Point(0, 0);
            this.lblTo.Movable = false;
            this.lblTo.Name = "lblTo";
            this.lblTo.Size = new System.Drawing.Size(61, 22);
            this.lblTo.TabIndex = 0;
            this.lblTo.Text = "To :";
            this.lblTo.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lblTo.UseCompatibleTextRendering = true;
            // 
            // sysPanelFromDate
            // 
            this.sysPanelFromDate.Controls.Add(this.dateTimePickerFrom);
            this.sysPanelFromDate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelFromDate.DoubleBuffer = false;
            this.sysPanelFromDate.IsCurledEdge = false;
            this.sysPanelFromDate.Location = new System.Drawing.Point(338, 0);
            this.sysPanelFromDate.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelFromDate.Movable = false;
            this.sysPanelFromDate.Name = "sysPanelFromDate";
            this.sysPanelFromDate.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelFromDate.Size = new System.Drawing.Size(265, 72);
            this.sysPanelFromDate.TabIndex = 3;
            // 
            // dateTimePickerFrom
            // 
            this.dateTimePickerFrom.CalendarFont = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dateTimePickerFrom.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dateTimePickerFrom.Enabled = false;
            this.dateTimePickerFrom.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dateTimePickerFrom.Location = new System.Drawing.Point(0, 0);
            this.dateTimePickerFrom.Margin = new System.Windows.Forms.Padding(10);
            this.dateTimePickerFrom.Name = "dateTimePickerFrom";
            this.dateTimePickerFrom.Size = new System.Drawing.Size(265, 22);
            this.dateTimePickerFrom.TabIndex = 7;
            // 
            // sysPanelFrom
            // 
            this.sysPanelFrom.Controls.Add(this.lblFrom);
            this.sysPanelFrom.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelFrom.DoubleBuffer = false;
            this.sysPanelFrom.IsCurledEdge = false;
            this.sysPanelFrom.Location = new System.Drawing.Point(240, 0);
            this.sysPanelFrom.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelFrom.Movable = false;
            this.sysPanelFrom.Name = "sysPanelFrom";
            this.sysPanelFrom.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelFrom.Size = new System.Drawing.Size(98, 72);
            this.sysPanelFrom.TabIndex = 2;
            // 
            // lblFrom
            // 
            this.lblFrom.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblFrom.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFrom.Location = new System.Drawing.Point(0, 0);
            this.lblFrom.Movable = false;
            this.lblFrom.Name = "lblFrom";
            this.lblFrom.Size = new System.Drawing.Size(98, 22);
            this.lblFrom.TabIndex = 0;
            this.lblFrom.Text = "From : ";
            this.lblFrom.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lblFrom.UseCompatibleTextRendering = true;
            // 
            // sysPanelFilterType
            // 
            this.sysPanelFilterType.Controls.Add(this.comboBxFilterType);
            this.sysPanelFilterType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelFilterType.DoubleBuffer = false;
            this.sysPanelFilterType.IsCurledEdge = false;
            this.sysPanelFilterType.Location = new System.Drawing.Point(71, 0);
            this.sysPanelFilterType.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelFilterType.Movable = false;
            this.sysPanelFilterType.Name = "sysPanelFilterType";
            this.sysPanelFilterType.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelFilterType.Size = new System.Drawing.Size(169, 72);
            this.sysPanelFilterType.TabIndex = 1;
            // 
            // comboBxFilterType
            // 
            this.comboBxFilterType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBxFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBxFilterType.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBxFilterType.FormattingEnabled = true;
            this.comboBxFilterType.Location = new System.Drawing.Point(0, 0);
            this.comboBxFilterType.Margin = new System.Windows.Forms.Padding(10);
            this.comboBxFilterType.Name = "comboBxFilterType";
            this.comboBxFilterType.Size = new System.Drawing.Size(169, 21);
            this.comboBxFilterType.TabIndex = 10;
            this.comboBxFilterType.SelectedIndexChanged += new System.EventHandler(this.comboBxFilterType_SelectedIndexChanged);
            // 
            // sysPanelDate
            // 
            this.sysPanelDate.Controls.Add(this.lblDate);
            this.sysPanelDate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelDate.DoubleBuffer = false;
            this.sysPanelDate.IsCurledEdge = false;
            this.sysPanelDate.Location = new System.Drawing.Point(0, 0);
            this.sysPanelDate.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelDate.Movable = false;
            this.sysPanelDate.Name = "sysPanelDate";
            this.sysPanelDate.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelDate.Size = new System.Drawing.Size(71, 72);
            this.sysPanelDate.TabIndex = 0;
            // 
            // lblDate
            // 
            this.lblDate.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblDate.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDate.Location = new System.Drawing.Point(0, 0);
            this.lblDate.Movable = false;
            this.lblDate.Name = "lblDate";
            this.lblDate.Size = new System.Drawing.Size(64, 22);
            this.lblDate.TabIndex = 0;
            this.lblDate.Text = "On";
            this.lblDate.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lblDate.UseCompatibleTextRendering = true;
            // 
            // dataGridView
            // 
            this.dataGridView.AllowUserToAddRows = false;
            this.dataGridView.AllowUserToDeleteRows = false;
            this.dataGridView.AllowUserToResizeRows = false;
            this.dataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView.BackgroundColor = System.Drawing.Color.White;
            this.dataGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.AliceBlue;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView.DeletedDTColumnName = "";
            this.dataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView.EnableHeadersVisualStyles = false;
            this.dataGridView.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(190)))), ((int)(((byte)(218)))), ((int)(((byte)(255)))));
            this.dataGridView.IsMainTainDeletedProperty = false;
            this.dataGridView.IsMainTainUnReadProperty = false;
            this.dataGridView.Location = new System.Drawing.Point(3, 142);
            this.dataGridView.Name = "dataGridView";
            this.dataGridView.PagingSize = 0;
            this.dataGridView.ReadDTColumnName = "";
            this.dataGridView.ReadOnly = true;
            this.dataGridView.RowHeadersVisible = false;
            this.dataGridView.RowTemplate.Height = 24;
            this.dataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView.Size = new System.Drawing.Size(913, 223);
            this.dataGridView.TabIndex = 3;
            this.dataGridView.VirtualMode = true;
            this.dataGridView.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dataGridView_RowsAdded);
            this.dataGridView.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellClick_1);
            // 
            // sysTableLayoutPanelMiddleTop
            // 
            this.sysTableLayoutPanelMiddleTop.BackColor = System.Drawing.Color.White;
            this.sysTableLayoutPanelMiddleTop.ColumnCount = 5;
            this.sysTableLayoutPanelMiddleTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.407407F));
            this.sysTableLayoutPanelMiddleTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.83224F));
            this.sysTableLayoutPanelMiddleTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.337691F));
            this.sysTableLayoutPanelMiddleTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.189543F));
            this.sysTableLayoutPanelMiddleTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.23312F));
            this.sysTableLayoutPanelMiddleTop.Controls.Add(this.sysPanelRightMiddle, 1, 0);
            this.sysTableLayoutPanelMiddleTop.Controls.Add(this.sysPanelSearchBtn, 3, 0);
            this.sysTableLayoutPanelMiddleTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelMiddleTop.Location = new System.Drawing.Point(0, 89);
            this.sysTableLayoutPanelMiddleTop.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelMiddleTop.Name = "sysTableLayoutPanelMiddleTop";
            this.sysTableLayoutPanelMiddleTop.RowCount = 1;
            this.sysTableLayoutPanelMiddleTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanelMiddleTop.Size = new System.Drawing.Size(919, 50);
            this.sysTableLayoutPanelMiddleTop.TabIndex = 4;
            // 
            // sysPanelRightMiddle
            // 
            this.sysPanelRightMiddle.BackColor = System.Drawing.Color.White;
            this.sysPanelRightMiddle.Controls.Add(this.txtBxSearch);
            this.sysPanelRightMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelRightMiddle.DoubleBuffer = false;
            this.sysPanelRightMiddle.IsCurledEdge = false;
            this.sysPanelRightMiddle.Location = new System.Drawing.Point(68, 0);
            this.sysPanelRightMiddle.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelRightMiddle.Movable = false;
            this.sysPanelRightMiddle.Name = "sysPanelRightMiddle";
            this.sysPanelRightMiddle.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelRightMiddle.Size = new System.Drawing.Size(485, 50);
            this.sysPanelRightMiddle.TabIndex = 2;
            // 
            // txtBxSearch
            // 
            this.txtBxSearch.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.txtBxSearch.Enabled = false;
            this.txtBxSearch.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtBxSearch.Location = new System.Drawing.Point(0, 28);
            this.txtBxSearch.Margin = new System.Windows.Forms.Padding(10);
            this.txtBxSearch.Name = "txtBxSearch";
            this.txtBxSearch.Size = new System.Drawing.Size(485, 22);
            this.txtBxSearch.TabIndex = 0;
            this.txtBxSearch.Click += new System.EventHandler(this.txtBxSearch_Click);
            // 
            // sysPanelSearchBtn
            // 
            this.sysPanelSearchBtn.Controls.Add(this.btnSearch);
            this.sysPanelSearchBtn.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelSearchBtn.DoubleBuffer = false;
            this.sysPanelSearchBtn.IsCurledEdge = false;
            this.sysPanelSearchBtn.Location = new System.Drawing.Point(602, 0);
            this.sysPanelSearchBtn.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelSearchBtn.Movable = false;
            this.sysPanelSearchBtn.Name = "sysPanelSearchBtn";
            this.sysPanelSearchBtn.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelSearchBtn.Size = new System.Drawing.Size(66, 50);
            this.sysPanelSearchBtn.TabIndex = 3;
            // 
            // btnSearch
            // 
            this.btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSearch.Font = new System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSearch.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.scan;
            this.btnSearch.Location = new System.Drawing.Point(0, 0);
            this.btnSearch.Margin = new System.Windows.Forms.Padding(0);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(66, 50);
            this.btnSearch.TabIndex = 1;
            this.btnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSearch.UseCompatibleTextRendering = true;
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // webBrowser
            // 
            this.webBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.webBrowser.Location = new System.Drawing.Point(0, 0);
            this.webBrowser.Margin = new System.Windows.Forms.Padding(0);
            this.webBrowser.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser.Name = "webBrowser";
            this.webBrowser.ScriptErrorsSuppressed = true;
            this.webBrowser.Size = new System.Drawing.Size(919, 389);
            this.webBrowser.TabIndex = 0;
            // 
            // SearchUsrCntrl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.nonFlickerSplitContainer);
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "SearchUsrCntrl";
            this.Size = new System.Drawing.Size(921, 765);
            this.nonFlickerSplitContainer.Panel1.ResumeLayout(false);
            this.nonFlickerSplitContainer.Panel2.ResumeLayout(false);
            this.nonFlickerSplitContainer.ResumeLayout(false);
            this.tblLayoutPnlTop.ResumeLayout(false);
            this.tblLayoutPnlTop.PerformLayout();
            this.panelSearchInput.ResumeLayout(false);
            this.groupBoxDateFilter.ResumeLayout(false);
            this.sysTableLayoutPanelGroupbx.ResumeLayout(false);
            this.sysPanelToDate.ResumeLayout(false);
            this.sysPanelTo.ResumeLayout(false);
            this.sysPanelFromDate.ResumeLayout(false);
            this.sysPanelFrom.ResumeLayout(false);
            this.sysPanelFilterType.ResumeLayout(false);
            this.sysPanelDate.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView)).EndInit();
            this.sysTableLayoutPanelMiddleTop.ResumeLayout(false);
            this.sysPanelRightMiddle.ResumeLayout(false);
            this.sysPanelRightMiddle.PerformLayout();
            this.sysPanelSearchBtn.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
        private SysFramework.Tools.NonFlickerSplitContainer nonFlickerSplitContainer;
        private System.Windows.Forms.TableLayoutPanel tblLayoutPnlTop;
        private System.Windows.Forms.WebBrowser webBrowser;
        private System.Windows.Forms.Panel panelSearchInput;
        private System.Windows.Forms.Button btnSearch;
        private System.Windows.Forms.TextBox txtBxSearch;
        private SysFramework.Tools.SysDataGridView.SysPropertyGridView dataGridView;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelMiddleTop;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelRightMiddle;
        private SysFramework.Tools.SysButton.SysGroupBox groupBoxDateFilter;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelGroupbx;
        private System.Windows.Forms.DateTimePicker dateTimePickerFrom;
        private System.Windows.Forms.ComboBox comboBxFilterType;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelDate;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelFilterType;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelToDate;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelTo;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelFromDate;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelFrom;
        private System.Windows.Forms.DateTimePicker dateTimePickerTo;
        private SysFramework.Tools.SysButton.SysLabel lblDate;
        private SysFramework.Tools.SysButton.SysLabel lblFrom;
        private SysFramework.Tools.SysButton.SysLabel lblTo;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelSearchBtn;






    }
}
