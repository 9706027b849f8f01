namespace TORTEZA.FileSystemUIComponent
{
    partial class AddFileView
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddFileView));
            this.sysTableLayoutPanelMain = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelTop = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysLabelTitle = new SysFramework.Tools.SysButton.SysLabel();
            this.sysPictureBoxTitle = new SysFramework.Tools.SysPictureBox.SysPictureBox();
            this.sysPanelMiddle = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysGroupBoxMiddle = new SysFramework.Tools.SysButton.SysGroupBox();
            this.sysTableLayoutPanelBottom = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysTableLayoutPanelBottomBottom = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelCancel = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysButtonCancel = new SysFramework.Tools.SysButton.SysButton();
            this.sysPanelOK = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysButtonOK = new SysFramework.Tools.SysButton.SysButton();
            this.sysTableLayoutPanelBottomTop = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelFolderOption = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysRadioButtonFolder = new SysFramework.Tools.SysRadioButton.SysRadioButton();
            this.sysTableLayoutPanelBottomTopMiddle = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelOptionDesc = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysLabelSelectionModeInfo = new SysFramework.Tools.SysButton.SysLabel();
            this.sysPanelFileOption = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysRadioButtonFile = new SysFramework.Tools.SysRadioButton.SysRadioButton();
            this.sysPanelSelectionMode = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysLabelSelectionMode = new SysFramework.Tools.SysButton.SysLabel();
            this.sysTableLayoutPanelBottomMiddle = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelBrowse = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysButtonBrowse = new SysFramework.Tools.SysButton.SysButton();
            this.sysPanelTextbox = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysTextBoxPath = new SysFramework.Tools.SysTableLayout.SysTextBox();
            this.sysPanelFilters = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysGroupBoxFilters = new SysFramework.Tools.SysButton.SysGroupBox();
            this.sysTableLayoutPanelGroup = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysPanelGroup = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysDataGridViewFilters = new SysFramework.Tools.SysDataGridView.SysDataGridView();
            this.sysTableLayoutPanelGroupTop = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysRadioButtonAll = new SysFramework.Tools.SysRadioButton.SysRadioButton();
            this.sysLabelAllDesc = new SysFramework.Tools.SysButton.SysLabel();
            this.sysLabelSelectedDesc = new SysFramework.Tools.SysButton.SysLabel();
            this.sysRadioButtonSelected = new SysFramework.Tools.SysRadioButton.SysRadioButton();
            this.sysTableLayoutPanelMain.SuspendLayout();
            this.sysPanelTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sysPictureBoxTitle)).BeginInit();
            this.sysPanelMiddle.SuspendLayout();
            this.sysGroupBoxMiddle.SuspendLayout();
            this.sysTableLayoutPanelBottom.SuspendLayout();
            this.sysTableLayoutPanelBottomBottom.SuspendLayout();
            this.sysPanelCancel.SuspendLayout();
            this.sysPanelOK.SuspendLayout();
            this.sysTableLayoutPanelBottomTop.SuspendLayout();
            this.sysPanelFolderOption.SuspendLayout();
            this.sysTableLayoutPanelBottomTopMiddle.SuspendLayout();
            this.sysPanelOptionDesc.SuspendLayout();
            this.sysPanelFileOption.SuspendLayout();
            this.sysPanelSelectionMode.SuspendLayout();
            this.sysTableLayoutPanelBottomMiddle.SuspendLayout();
            this.sysPanelBrowse.SuspendLayout();
            this.sysPanelTextbox.SuspendLayout();
            this.sysPanelFilters.SuspendLayout();
            this.sysGroupBoxFilters.SuspendLayout();
            this.sysTableLayoutPanelGroup.SuspendLayout();
            this.sysPanelGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sysDataGridViewFilters)).BeginInit();
            this.sysTableLayoutPanelGroupTop.SuspendLayout();
            this.SuspendLayout();
            // 
            // sysTableLayoutPanelMain
            // 
            this.sysTableLayoutPanelMain.ColumnCount = 1;
            this.sysTableLayoutPanelMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanelMain.Controls.Add(this.sysPanelTop, 0, 0);
            this.sysTableLayoutPanelMain.Controls.Add(this.sysPanelMiddle, 0, 2);
            this.sysTableLayoutPanelMain.Controls.Add(this.sysPanelFilters, 0, 1);
            this.sysTableLayoutPanelMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelMain.Location = new System.Drawing.Point(0, 0);
            this.sysTableLayoutPanelMain.Name = "sysTableLayoutPanelMain";
            this.sysTableLayoutPanelMain.RowCount = 3;
            this.sysTableLayoutPanelMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.806818F));
            this.sysTableLayoutPanelMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.45454F));
            this.sysTableLayoutPanelMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.73864F));
            this.sysTableLayoutPanelMain.Size = new System.Drawing.Size(554, 353);
            this.sysTableLayoutPanelMain.TabIndex = 0;
            // 
            // sysPanelTop
            // 
            this.sysPanelTop.BackgroundImage = global::TORTEZA.FileSystemUIComponent.Properties.Resources.TitleBack;
            this.sysPanelTop.Controls.Add(this.sysLabelTitle);
            this.sysPanelTop.Controls.Add(this.sysPictureBoxTitle);
            this.sysPanelTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelTop.DoubleBuffer = false;
            this.sysPanelTop.IsCurledEdge = false;
            this.sysPanelTop.Location = new System.Drawing.Point(0, 0);
            this.sysPanelTop.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelTop.Movable = true;
            this.sysPanelTop.Name = "sysPanelTop";
            this.sysPanelTop.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelTop.Size = new System.Drawing.Size(554, 31);
            this.sysPanelTop.TabIndex = 0;
            // 
            // sysLabelTitle
            // 
            this.sysLabelTitle.AutoSize = true;
            this.sysLabelTitle.BackColor = System.Drawing.Color.Transparent;
            this.sysLabelTitle.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysLabelTitle.ForeColor = System.Drawing.Color.White;
            this.sysLabelTitle.Location = new System.Drawing.Point(27, 6);
            this.sysLabelTitle.Movable = true;
            this.sysLabelTitle.Name = "sysLabelTitle";
            this.sysLabelTitle.Size = new System.Drawing.Size(117, 15);
            this.sysLabelTitle.TabIndex = 1;
            this.sysLabelTitle.Text = "Select Scan Options";
            // 
            // sysPictureBoxTitle
            // 
            this.sysPictureBoxTitle.BackColor = System.Drawing.Color.Transparent;
            this.sysPictureBoxTitle.BackgroundImage = global::TORTEZA.FileSystemUIComponent.Properties.Resources.prinovex;
            this.sysPictureBoxTitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.sysPictureBoxTitle.Location = new System.Drawing.Point(3, 5);
            this.sysPictureBoxTitle.Name = "sysPictureBoxTitle";
            this.sysPictureBoxTitle.Size = new System.Drawing.Size(19, 18);
            this.sysPictureBoxTitle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sysPictureBoxTitle.TabIndex = 0;
            this.sysPictureBoxTitle.TabStop = false;
            // 
            // sysPanelMiddle
            // 
            this.sysPanelMiddle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(228)))), ((int)(((byte)(237)))), ((int)(((byte)(254)))));
            this.sysPanelMiddle.Controls.Add(this.sysGroupBoxMiddle);
            this.sysPanelMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelMiddle.DoubleBuffer = false;
            this.sysPanelMiddle.IsCurledEdge = false;
            this.sysPanelMiddle.Location = new System.Drawing.Point(0, 191);
            this.sysPanelMiddle.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelMiddle.Movable = false;
            this.sysPanelMiddle.Name = "sysPanelMiddle";
            this.sysPanelMiddle.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelMiddle.Size = new System.Drawing.Size(554, 162);
            this.sysPanelMiddle.TabIndex = 1;
            // 
            // sysGroupBoxMiddle
            // 
            this.sysGroupBoxMiddle.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.sysGroupBoxMiddle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(228)))), ((int)(((byte)(237)))), ((int)(((byte)(254)))));
            this.sysGroupBoxMiddle.Controls.Add(this.sysTableLayoutPanelBottom);
            this.sysGroupBoxMiddle.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.sysGroupBoxMiddle.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysGroupBoxMiddle.Location = new System.Drawing.Point(0, 0);
            this.sysGroupBoxMiddle.Margin = new System.Windows.Forms.Padding(50);
            this.sysGroupBoxMiddle.Name = "sysGroupBoxMiddle";
            this.sysGroupBoxMiddle.Size = new System.Drawing.Size(554, 162);
            this.sysGroupBoxMiddle.TabIndex = 0;
            this.sysGroupBoxMiddle.TabStop = false;
            this.sysGroupBoxMiddle.Text = "Browse File/Folder";
            this.sysGroupBoxMiddle.UseCompatibleTextRendering = true;
            // 
            // sysTableLayoutPanelBottom
            // 
            this.sysTableLayoutPanelBottom.AutoSize = true;
            this.sysTableLayoutPanelBottom.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.sysTableLayoutPanelBottom.ColumnCount = 1;
            this.sysTableLayoutPanelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanelBottom.Controls.Add(this.sysTableLayoutPanelBottomBottom, 0, 2);
            this.sysTableLayoutPanelBottom.Controls.Add(this.sysTableLayoutPanelBottomTop, 0, 0);
            this.sysTableLayoutPanelBottom.Controls.Add(this.sysTableLayoutPanelBottomMiddle, 0, 1);
            this.sysTableLayoutPanelBottom.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelBottom.Location = new System.Drawing.Point(3, 19);
            this.sysTableLayoutPanelBottom.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelBottom.Name = "sysTableLayoutPanelBottom";
            this.sysTableLayoutPanelBottom.RowCount = 3;
            this.sysTableLayoutPanelBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.66667F));
            this.sysTableLayoutPanelBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 24F));
            this.sysTableLayoutPanelBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.sysTableLayoutPanelBottom.Size = new System.Drawing.Size(548, 140);
            this.sysTableLayoutPanelBottom.TabIndex = 8;
            // 
            // sysTableLayoutPanelBottomBottom
            // 
            this.sysTableLayoutPanelBottomBottom.ColumnCount = 2;
            this.sysTableLayoutPanelBottomBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 78.10219F));
            this.sysTableLayoutPanelBottomBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 21.89781F));
            this.sysTableLayoutPanelBottomBottom.Controls.Add(this.sysPanelCancel, 0, 0);
            this.sysTableLayoutPanelBottomBottom.Controls.Add(this.sysPanelOK, 0, 0);
            this.sysTableLayoutPanelBottomBottom.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelBottomBottom.Location = new System.Drawing.Point(0, 92);
            this.sysTableLayoutPanelBottomBottom.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelBottomBottom.Name = "sysTableLayoutPanelBottomBottom";
            this.sysTableLayoutPanelBottomBottom.RowCount = 1;
            this.sysTableLayoutPanelBottomBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.sysTableLayoutPanelBottomBottom.Size = new System.Drawing.Size(548, 48);
            this.sysTableLayoutPanelBottomBottom.TabIndex = 4;
            // 
            // sysPanelCancel
            // 
            this.sysPanelCancel.Controls.Add(this.sysButtonCancel);
            this.sysPanelCancel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelCancel.DoubleBuffer = false;
            this.sysPanelCancel.IsCurledEdge = false;
            this.sysPanelCancel.Location = new System.Drawing.Point(427, 0);
            this.sysPanelCancel.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelCancel.Movable = false;
            this.sysPanelCancel.Name = "sysPanelCancel";
            this.sysPanelCancel.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelCancel.Size = new System.Drawing.Size(121, 48);
            this.sysPanelCancel.TabIndex = 5;
            // 
            // sysButtonCancel
            // 
            this.sysButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.sysButtonCancel.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysButtonCancel.ForeColor = System.Drawing.Color.MidnightBlue;
            this.sysButtonCancel.Location = new System.Drawing.Point(20, 7);
            this.sysButtonCancel.Margin = new System.Windows.Forms.Padding(5);
            this.sysButtonCancel.Name = "sysButtonCancel";
            this.sysButtonCancel.Size = new System.Drawing.Size(75, 23);
            this.sysButtonCancel.TabIndex = 10;
            this.sysButtonCancel.Text = "Cancel";
            this.sysButtonCancel.UseCompatibleTextRendering = true;
            this.sysButtonCancel.UseVisualStyleBackColor = true;
            this.sysButtonCancel.Click += new System.EventHandler(this.sysButtonCancel_Click);
            // 
            // sysPanelOK
            // 
            this.sysPanelOK.Controls.Add(this.sysButtonOK);
            this.sysPanelOK.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelOK.DoubleBuffer = false;
            this.sysPanelOK.IsCurledEdge = false;
            this.sysPanelOK.Location = new System.Drawing.Point(0, 0);
            this.sysPanelOK.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelOK.Movable = false;
            this.sysPanelOK.Name = "sysPanelOK";
            this.sysPanelOK.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelOK.Size = new System.Drawing.Size(427, 48);
            this.sysPanelOK.TabIndex = 4;
            // 
            // sysButtonOK
            // 
            this.sysButtonOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sysButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.sysButtonOK.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysButtonOK.ForeColor = System.Drawing.Color.MidnightBlue;
            this.sysButtonOK.Location = new System.Drawing.Point(339, 7);
            this.sysButtonOK.Margin = new System.Windows.Forms.Padding(5);
            this.sysButtonOK.Name = "sysButtonOK";
            this.sysButtonOK.Size = new System.Drawing.Size(75, 23);
            this.sysButtonOK.TabIndex = 11;
            this.sysButtonOK.Text = "OK";
            this.sysButtonOK.UseCompatibleTextRendering = true;
            this.sysButtonOK.UseVisualStyleBackColor = true;
            this.sysButtonOK.Click += new System.EventHandler(this.sysButtonOK_Click);
            // 
            // sysTableLayoutPanelBottomTop
            // 
            this.sysTableLayoutPanelBottomTop.ColumnCount = 3;
            this.sysTableLayoutPanelBottomTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.47839F));
            this.sysTableLayoutPanelBottomTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.18828F));
            this.sysTableLayoutPanelBottomTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.sysTableLayoutPanelBottomTop.Controls.Add(this.sysPanelFolderOption, 2, 0);
            this.sysTableLayoutPanelBottomTop.Controls.Add(this.sysTableLayoutPanelBottomTopMiddle, 1, 0);
            this.sysTableLayoutPanelBottomTop.Controls.Add(this.sysPanelSelectionMode, 0, 0);
            this.sysTableLayoutPanelBottomTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelBottomTop.Location = new System.Drawing.Point(0, 0);
            this.sysTableLayoutPanelBottomTop.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelBottomTop.Name = "sysTableLayoutPanelBottomTop";
            this.sysTableLayoutPanelBottomTop.RowCount = 1;
            this.sysTableLayoutPanelBottomTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanelBottomTop.Size = new System.Drawing.Size(548, 59);
            this.sysTableLayoutPanelBottomTop.TabIndex = 0;
            // 
            // sysPanelFolderOption
            // 
            this.sysPanelFolderOption.Controls.Add(this.sysRadioButtonFolder);
            this.sysPanelFolderOption.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelFolderOption.DoubleBuffer = false;
            this.sysPanelFolderOption.IsCurledEdge = false;
            this.sysPanelFolderOption.Location = new System.Drawing.Point(365, 0);
            this.sysPanelFolderOption.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelFolderOption.Movable = false;
            this.sysPanelFolderOption.Name = "sysPanelFolderOption";
            this.sysPanelFolderOption.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelFolderOption.Size = new System.Drawing.Size(183, 59);
            this.sysPanelFolderOption.TabIndex = 2;
            // 
            // sysRadioButtonFolder
            // 
            this.sysRadioButtonFolder.AutoSize = true;
            this.sysRadioButtonFolder.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysRadioButtonFolder.Location = new System.Drawing.Point(3, 5);
            this.sysRadioButtonFolder.Name = "sysRadioButtonFolder";
            this.sysRadioButtonFolder.Size = new System.Drawing.Size(56, 21);
            this.sysRadioButtonFolder.TabIndex = 6;
            this.sysRadioButtonFolder.Text = "Folder";
            this.sysRadioButtonFolder.UseCompatibleTextRendering = true;
            this.sysRadioButtonFolder.UseVisualStyleBackColor = true;
            this.sysRadioButtonFolder.CheckedChanged += new System.EventHandler(this.sysRadioButtonFolder_CheckedChanged);
            // 
            // sysTableLayoutPanelBottomTopMiddle
            // 
            this.sysTableLayoutPanelBottomTopMiddle.ColumnCount = 1;
            this.sysTableLayoutPanelBottomTopMiddle.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.sysTableLayoutPanelBottomTopMiddle.Controls.Add(this.sysPanelOptionDesc, 0, 1);
            this.sysTableLayoutPanelBottomTopMiddle.Controls.Add(this.sysPanelFileOption, 0, 0);
            this.sysTableLayoutPanelBottomTopMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelBottomTopMiddle.Location = new System.Drawing.Point(123, 0);
            this.sysTableLayoutPanelBottomTopMiddle.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelBottomTopMiddle.Name = "sysTableLayoutPanelBottomTopMiddle";
            this.sysTableLayoutPanelBottomTopMiddle.RowCount = 2;
            this.sysTableLayoutPanelBottomTopMiddle.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.sysTableLayoutPanelBottomTopMiddle.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.sysTableLayoutPanelBottomTopMiddle.Size = new System.Drawing.Size(242, 59);
            this.sysTableLayoutPanelBottomTopMiddle.TabIndex = 0;
            // 
            // sysPanelOptionDesc
            // 
            this.sysPanelOptionDesc.Controls.Add(this.sysLabelSelectionModeInfo);
            this.sysPanelOptionDesc.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelOptionDesc.DoubleBuffer = false;
            this.sysPanelOptionDesc.IsCurledEdge = false;
            this.sysPanelOptionDesc.Location = new System.Drawing.Point(0, 29);
            this.sysPanelOptionDesc.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelOptionDesc.Movable = false;
            this.sysPanelOptionDesc.Name = "sysPanelOptionDesc";
            this.sysPanelOptionDesc.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelOptionDesc.Size = new System.Drawing.Size(242, 30);
            this.sysPanelOptionDesc.TabIndex = 1;
            // 
            // sysLabelSelectionModeInfo
            // 
            this.sysLabelSelectionModeInfo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysLabelSelectionModeInfo.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysLabelSelectionModeInfo.Location = new System.Drawing.Point(0, 0);
            this.sysLabelSelectionModeInfo.Margin = new System.Windows.Forms.Padding(5);
            this.sysLabelSelectionModeInfo.Movable = false;
            this.sysLabelSelectionModeInfo.Name = "sysLabelSelectionModeInfo";
            this.sysLabelSelectionModeInfo.Size = new System.Drawing.Size(242, 30);
            this.sysLabelSelectionModeInfo.TabIndex = 7;
            this.sysLabelSelectionModeInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.sysLabelSelectionModeInfo.UseCompatibleTextRendering = true;
            // 
            // sysPanelFileOption
            // 
            this.sysPanelFileOption.Controls.Add(this.sysRadioButtonFile);
            this.sysPanelFileOption.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelFileOption.DoubleBuffer = false;
            this.sysPanelFileOption.IsCurledEdge = false;
            this.sysPanelFileOption.Location = new System.Drawing.Point(0, 0);
            this.sysPanelFileOption.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelFileOption.Movable = false;
            this.sysPanelFileOption.Name = "sysPanelFileOption";
            this.sysPanelFileOption.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelFileOption.Size = new System.Drawing.Size(242, 29);
            this.sysPanelFileOption.TabIndex = 0;
            // 
            // sysRadioButtonFile
            // 
            this.sysRadioButtonFile.Checked = true;
            this.sysRadioButtonFile.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysRadioButtonFile.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysRadioButtonFile.Location = new System.Drawing.Point(0, 0);
            this.sysRadioButtonFile.Margin = new System.Windows.Forms.Padding(5);
            this.sysRadioButtonFile.Name = "sysRadioButtonFile";
            this.sysRadioButtonFile.Size = new System.Drawing.Size(242, 29);
            this.sysRadioButtonFile.TabIndex = 5;
            this.sysRadioButtonFile.TabStop = true;
            this.sysRadioButtonFile.Text = "File";
            this.sysRadioButtonFile.UseCompatibleTextRendering = true;
            this.sysRadioButtonFile.UseVisualStyleBackColor = true;
            this.sysRadioButtonFile.CheckedChanged += new System.EventHandler(this.sysRadioButtonFile_CheckedChanged);
            // 
            // sysPanelSelectionMode
            // 
            this.sysPanelSelectionMode.Controls.Add(this.sysLabelSelectionMode);
            this.sysPanelSelectionMode.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelSelectionMode.DoubleBuffer = false;
            this.sysPanelSelectionMode.IsCurledEdge = false;
            this.sysPanelSelectionMode.Location = new System.Drawing.Point(0, 0);
            this.sysPanelSelectionMode.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelSelectionMode.Movable = false;
            this.sysPanelSelectionMode.Name = "sysPanelSelectionMode";
            this.sysPanelSelectionMode.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelSelectionMode.Size = new System.Drawing.Size(123, 59);
            this.sysPanelSelectionMode.TabIndex = 1;
            // 
            // sysLabelSelectionMode
            // 
            this.sysLabelSelectionMode.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysLabelSelectionMode.Location = new System.Drawing.Point(0, 6);
            this.sysLabelSelectionMode.Margin = new System.Windows.Forms.Padding(5);
            this.sysLabelSelectionMode.Movable = false;
            this.sysLabelSelectionMode.Name = "sysLabelSelectionMode";
            this.sysLabelSelectionMode.Size = new System.Drawing.Size(100, 19);
            this.sysLabelSelectionMode.TabIndex = 0;
            this.sysLabelSelectionMode.Text = "Selection Mode :";
            this.sysLabelSelectionMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.sysLabelSelectionMode.UseCompatibleTextRendering = true;
            // 
            // sysTableLayoutPanelBottomMiddle
            // 
            this.sysTableLayoutPanelBottomMiddle.ColumnCount = 2;
            this.sysTableLayoutPanelBottomMiddle.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 77.55474F));
            this.sysTableLayoutPanelBottomMiddle.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.44526F));
            this.sysTableLayoutPanelBottomMiddle.Controls.Add(this.sysPanelBrowse, 0, 0);
            this.sysTableLayoutPanelBottomMiddle.Controls.Add(this.sysPanelTextbox, 0, 0);
            this.sysTableLayoutPanelBottomMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelBottomMiddle.Location = new System.Drawing.Point(0, 59);
            this.sysTableLayoutPanelBottomMiddle.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelBottomMiddle.Name = "sysTableLayoutPanelBottomMiddle";
            this.sysTableLayoutPanelBottomMiddle.RowCount = 1;
            this.sysTableLayoutPanelBottomMiddle.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.sysTableLayoutPanelBottomMiddle.Size = new System.Drawing.Size(548, 33);
            this.sysTableLayoutPanelBottomMiddle.TabIndex = 3;
            // 
            // sysPanelBrowse
            // 
            this.sysPanelBrowse.Controls.Add(this.sysButtonBrowse);
            this.sysPanelBrowse.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelBrowse.DoubleBuffer = false;
            this.sysPanelBrowse.IsCurledEdge = false;
            this.sysPanelBrowse.Location = new System.Drawing.Point(424, 0);
            this.sysPanelBrowse.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelBrowse.Movable = false;
            this.sysPanelBrowse.Name = "sysPanelBrowse";
            this.sysPanelBrowse.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelBrowse.Size = new System.Drawing.Size(124, 33);
            this.sysPanelBrowse.TabIndex = 3;
            // 
            // sysButtonBrowse
            // 
            this.sysButtonBrowse.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.sysButtonBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.sysButtonBrowse.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysButtonBrowse.ForeColor = System.Drawing.Color.MidnightBlue;
            this.sysButtonBrowse.Location = new System.Drawing.Point(23, 5);
            this.sysButtonBrowse.Margin = new System.Windows.Forms.Padding(5);
            this.sysButtonBrowse.Name = "sysButtonBrowse";
            this.sysButtonBrowse.Size = new System.Drawing.Size(75, 23);
            this.sysButtonBrowse.TabIndex = 9;
            this.sysButtonBrowse.Text = "Browse";
            this.sysButtonBrowse.UseCompatibleTextRendering = true;
            this.sysButtonBrowse.UseVisualStyleBackColor = true;
            this.sysButtonBrowse.Click += new System.EventHandler(this.sysButtonBrowse_Click);
            // 
            // sysPanelTextbox
            // 
            this.sysPanelTextbox.Controls.Add(this.sysTextBoxPath);
            this.sysPanelTextbox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelTextbox.DoubleBuffer = false;
            this.sysPanelTextbox.IsCurledEdge = false;
            this.sysPanelTextbox.Location = new System.Drawing.Point(0, 0);
            this.sysPanelTextbox.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelTextbox.Movable = false;
            this.sysPanelTextbox.Name = "sysPanelTextbox";
            this.sysPanelTextbox.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelTextbox.Size = new System.Drawing.Size(424, 33);
            this.sysPanelTextbox.TabIndex = 2;
            // 
            // sysTextBoxPath
            // 
            this.sysTextBoxPath.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.sysTextBoxPath.Location = new System.Drawing.Point(5, 5);
            this.sysTextBoxPath.Margin = new System.Windows.Forms.Padding(10);
            this.sysTextBoxPath.Name = "sysTextBoxPath";
            this.sysTextBoxPath.Size = new System.Drawing.Size(409, 23);
            this.sysTextBoxPath.TabIndex = 4;
            // 
            // sysPanelFilters
            // 
            this.sysPanelFilters.Controls.Add(this.sysGroupBoxFilters);
            this.sysPanelFilters.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelFilters.DoubleBuffer = false;
            this.sysPanelFilters.IsCurledEdge = false;
            this.sysPanelFilters.Location = new System.Drawing.Point(0, 31);
            this.sysPanelFilters.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelFilters.Movable = false;
            this.sysPanelFilters.Name = "sysPanelFilters";
            this.sysPanelFilters.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelFilters.Size = new System.Drawing.Size(554, 160);
            this.sysPanelFilters.TabIndex = 2;
            // 
            // sysGroupBoxFilters
            // 
            this.sysGroupBoxFilters.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.sysGroupBoxFilters.Controls.Add(this.sysTableLayoutPanelGroup);
            this.sysGroupBoxFilters.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysGroupBoxFilters.Location = new System.Drawing.Point(0, 0);
            this.sysGroupBoxFilters.Margin = new System.Windows.Forms.Padding(50);
            this.sysGroupBoxFilters.Name = "sysGroupBoxFilters";
            this.sysGroupBoxFilters.Size = new System.Drawing.Size(554, 160);
            this.sysGroupBoxFilters.TabIndex = 0;
            this.sysGroupBoxFilters.TabStop = false;
            this.sysGroupBoxFilters.Text = "Select Filters";
            this.sysGroupBoxFilters.UseCompatibleTextRendering = true;
            // 
            // sysTableLayoutPanelGroup
            // 
            this.sysTableLayoutPanelGroup.ColumnCount = 1;
            this.sysTableLayoutPanelGroup.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.sysTableLayoutPanelGroup.Controls.Add(this.sysPanelGroup, 0, 1);
            this.sysTableLayoutPanelGroup.Controls.Add(this.sysTableLayoutPanelGroupTop, 0, 0);
            this.sysTableLayoutPanelGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelGroup.Location = new System.Drawing.Point(3, 19);
            this.sysTableLayoutPanelGroup.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelGroup.Name = "sysTableLayoutPanelGroup";
            this.sysTableLayoutPanelGroup.RowCount = 2;
            this.sysTableLayoutPanelGroup.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.02898F));
            this.sysTableLayoutPanelGroup.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 57.97102F));
            this.sysTableLayoutPanelGroup.Size = new System.Drawing.Size(548, 138);
            this.sysTableLayoutPanelGroup.TabIndex = 0;
            // 
            // sysPanelGroup
            // 
            this.sysPanelGroup.Controls.Add(this.sysDataGridViewFilters);
            this.sysPanelGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelGroup.DoubleBuffer = false;
            this.sysPanelGroup.IsCurledEdge = false;
            this.sysPanelGroup.Location = new System.Drawing.Point(0, 57);
            this.sysPanelGroup.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelGroup.Movable = false;
            this.sysPanelGroup.Name = "sysPanelGroup";
            this.sysPanelGroup.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelGroup.Size = new System.Drawing.Size(548, 81);
            this.sysPanelGroup.TabIndex = 1;
            // 
            // sysDataGridViewFilters
            // 
            this.sysDataGridViewFilters.AllowUserToAddRows = false;
            this.sysDataGridViewFilters.AllowUserToDeleteRows = false;
            this.sysDataGridViewFilters.AllowUserToResizeColumns = false;
            this.sysDataGridViewFilters.AllowUserToResizeRows = false;
            this.sysDataGridViewFilters.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.sysDataGridViewFilters.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.sysDataGridViewFilters.BackgroundColor = System.Drawing.Color.White;
            this.sysDataGridViewFilters.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.sysDataGridViewFilters.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.sysDataGridViewFilters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.sysDataGridViewFilters.ColumnHeadersVisible = false;
            this.sysDataGridViewFilters.EnableHeadersVisualStyles = false;
            this.sysDataGridViewFilters.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(190)))), ((int)(((byte)(218)))), ((int)(((byte)(255)))));
            this.sysDataGridViewFilters.Location = new System.Drawing.Point(0, 0);
            this.sysDataGridViewFilters.Margin = new System.Windows.Forms.Padding(50);
            this.sysDataGridViewFilters.Name = "sysDataGridViewFilters";
            this.sysDataGridViewFilters.PagingSize = 0;
            this.sysDataGridViewFilters.ReadOnly = true;
            this.sysDataGridViewFilters.RowHeadersVisible = false;
            this.sysDataGridViewFilters.RowTemplate.Height = 24;
            this.sysDataGridViewFilters.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.sysDataGridViewFilters.Size = new System.Drawing.Size(548, 81);
            this.sysDataGridViewFilters.TabIndex = 0;
            this.sysDataGridViewFilters.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.sysDataGridViewFilters_CellClick);
            // 
            // sysTableLayoutPanelGroupTop
            // 
            this.sysTableLayoutPanelGroupTop.ColumnCount = 4;
            this.sysTableLayoutPanelGroupTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.77372F));
            this.sysTableLayoutPanelGroupTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.92701F));
            this.sysTableLayoutPanelGroupTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.28467F));
            this.sysTableLayoutPanelGroupTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.0146F));
            this.sysTableLayoutPanelGroupTop.Controls.Add(this.sysRadioButtonAll, 0, 0);
            this.sysTableLayoutPanelGroupTop.Controls.Add(this.sysLabelAllDesc, 1, 0);
            this.sysTableLayoutPanelGroupTop.Controls.Add(this.sysLabelSelectedDesc, 3, 0);
            this.sysTableLayoutPanelGroupTop.Controls.Add(this.sysRadioButtonSelected, 2, 0);
            this.sysTableLayoutPanelGroupTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelGroupTop.Font = new System.Drawing.Font("Segoe UI", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysTableLayoutPanelGroupTop.Location = new System.Drawing.Point(0, 0);
            this.sysTableLayoutPanelGroupTop.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelGroupTop.Name = "sysTableLayoutPanelGroupTop";
            this.sysTableLayoutPanelGroupTop.RowCount = 1;
            this.sysTableLayoutPanelGroupTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanelGroupTop.Size = new System.Drawing.Size(548, 57);
            this.sysTableLayoutPanelGroupTop.TabIndex = 0;
            // 
            // sysRadioButtonAll
            // 
            this.sysRadioButtonAll.Checked = true;
            this.sysRadioButtonAll.Dock = System.Windows.Forms.DockStyle.Left;
            this.sysRadioButtonAll.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysRadioButtonAll.Location = new System.Drawing.Point(5, 5);
            this.sysRadioButtonAll.Margin = new System.Windows.Forms.Padding(5);
            this.sysRadioButtonAll.Name = "sysRadioButtonAll";
            this.sysRadioButtonAll.Size = new System.Drawing.Size(59, 47);
            this.sysRadioButtonAll.TabIndex = 0;
            this.sysRadioButtonAll.TabStop = true;
            this.sysRadioButtonAll.Text = "All";
            this.sysRadioButtonAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.sysRadioButtonAll.UseCompatibleTextRendering = true;
            this.sysRadioButtonAll.UseVisualStyleBackColor = true;
            this.sysRadioButtonAll.CheckedChanged += new System.EventHandler(this.sysRadioButtonAll_CheckedChanged);
            // 
            // sysLabelAllDesc
            // 
            this.sysLabelAllDesc.Dock = System.Windows.Forms.DockStyle.Left;
            this.sysLabelAllDesc.Font = new System.Drawing.Font("Segoe UI", 7.25F);
            this.sysLabelAllDesc.Location = new System.Drawing.Point(74, 5);
            this.sysLabelAllDesc.Margin = new System.Windows.Forms.Padding(5);
            this.sysLabelAllDesc.Movable = false;
            this.sysLabelAllDesc.Name = "sysLabelAllDesc";
            this.sysLabelAllDesc.Size = new System.Drawing.Size(154, 47);
            this.sysLabelAllDesc.TabIndex = 2;
            this.sysLabelAllDesc.Text = "All types of files will get recover";
            this.sysLabelAllDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.sysLabelAllDesc.UseCompatibleTextRendering = true;
            // 
            // sysLabelSelectedDesc
            // 
            this.sysLabelSelectedDesc.Dock = System.Windows.Forms.DockStyle.Left;
            this.sysLabelSelectedDesc.Font = new System.Drawing.Font("Segoe UI", 7.25F);
            this.sysLabelSelectedDesc.Location = new System.Drawing.Point(392, 5);
            this.sysLabelSelectedDesc.Margin = new System.Windows.Forms.Padding(5);
            this.sysLabelSelectedDesc.Movable = false;
            this.sysLabelSelectedDesc.Name = "sysLabelSelectedDesc";
            this.sysLabelSelectedDesc.Size = new System.Drawing.Size(151, 47);
            this.sysLabelSelectedDesc.TabIndex = 3;
            this.sysLabelSelectedDesc.Text = "Only selected file types will get recover";
            this.sysLabelSelectedDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.sysLabelSelectedDesc.UseCompatibleTextRendering = true;
            // 
            // sysRadioButtonSelected
            // 
            this.sysRadioButtonSelected.Dock = System.Windows.Forms.DockStyle.Left;
            this.sysRadioButtonSelected.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysRadioButtonSelected.Location = new System.Drawing.Point(238, 5);
            this.sysRadioButtonSelected.Margin = new System.Windows.Forms.Padding(5);
            this.sysRadioButtonSelected.Name = "sysRadioButtonSelected";
            this.sysRadioButtonSelected.Size = new System.Drawing.Size(144, 47);
            this.sysRadioButtonSelected.TabIndex = 1;
            this.sysRadioButtonSelected.Text = "Selected File Types";
            this.sysRadioButtonSelected.UseCompatibleTextRendering = true;
            this.sysRadioButtonSelected.UseVisualStyleBackColor = true;
            this.sysRadioButtonSelected.CheckedChanged += new System.EventHandler(this.sysRadioButtonSelected_CheckedChanged);
            // 
            // AddFileView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(228)))), ((int)(((byte)(237)))), ((int)(((byte)(254)))));
            this.ClientSize = new System.Drawing.Size(554, 353);
            this.ControlBox = false;
            this.Controls.Add(this.sysTableLayoutPanelMain);
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddFileView";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Load += new System.EventHandler(this.AddFileView_Load);
            this.sysTableLayoutPanelMain.ResumeLayout(false);
            this.sysPanelTop.ResumeLayout(false);
            this.sysPanelTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sysPictureBoxTitle)).EndInit();
            this.sysPanelMiddle.ResumeLayout(false);
            this.sysGroupBoxMiddle.ResumeLayout(false);
            this.sysGroupBoxMiddle.PerformLayout();
            this.sysTableLayoutPanelBottom.ResumeLayout(false);
            this.sysTableLayoutPanelBottomBottom.ResumeLayout(false);
            this.sysPanelCancel.ResumeLayout(false);
            this.sysPanelOK.ResumeLayout(false);
            this.sysTableLayoutPanelBottomTop.ResumeLayout(false);
            this.sysPanelFolderOption.ResumeLayout(false);
            this.sysPanelFolderOption.PerformLayout();
            this.sysTableLayoutPanelBottomTopMiddle.ResumeLayout(false);
            this.sysPanelOptionDesc.ResumeLayout(false);
            this.sysPanelFileOption.ResumeLayout(false);
            this.sysPanelSelectionMode.ResumeLayout(false);
            this.sysTableLayoutPanelBottomMiddle.ResumeLayout(false);
            this.sysPanelBrowse.ResumeLayout(false);
            this.sysPanelTextbox.ResumeLayout(false);
            this.sysPanelTextbox.PerformLayout();
            this.sysPanelFilters.ResumeLayout(false);
            this.sysGroupBoxFilters.ResumeLayout(false);
            this.sysTableLayoutPanelGroup.ResumeLayout(false);
            this.sysPanelGroup.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.sysDataGridViewFilters)).EndInit();
            this.sysTableLayoutPanelGroupTop.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        internal SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelMain;
        internal SysFramework.Tools.SysPanel.SysPanel sysPanelTop;
        internal SysFramework.Tools.SysPanel.SysPanel sysPanelMiddle;
        internal SysFramework.Tools.SysPictureBox.SysPictureBox sysPictureBoxTitle;
        internal SysFramework.Tools.SysButton.SysLabel sysLabelTitle;
        internal SysFramework.Tools.SysButton.SysLabel sysLabelSelectionMode;
        internal SysFramework.Tools.SysButton.SysGroupBox sysGroupBoxMiddle;
        internal SysFramework.Tools.SysPanel.SysPanel sysPanelFilters;
        internal SysFramework.Tools.SysButton.SysGroupBox sysGroupBoxFilters;
        internal SysFramework.Tools.SysRadioButton.SysRadioButton sysRadioButtonFile;
        internal SysFramework.Tools.SysButton.SysLabel sysLabelSelectionModeInfo;
        internal SysFramework.Tools.SysRadioButton.SysRadioButton sysRadioButtonFolder;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelGroup;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelGroupTop;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelGroup;
        private SysFramework.Tools.SysRadioButton.SysRadioButton sysRadioButtonSelected;
        private SysFramework.Tools.SysButton.SysLabel sysLabelAllDesc;
        private SysFramework.Tools.SysButton.SysLabel sysLabelSelectedDesc;
        internal SysFramework.Tools.SysDataGridView.SysDataGridView sysDataGridViewFilters;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelBottom;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelBottomTop;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelBottomTopMiddle;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelSelectionMode;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelFileOption;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelFolderOption;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelOptionDesc;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelBottomMiddle;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelBottomBottom;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelBrowse;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelTextbox;
        internal SysFramework.Tools.SysButton.SysButton sysButtonBrowse;
        internal SysFramework.Tools.SysTableLayout.SysTextBox sysTextBoxPath;
        private SysFramework.Tools.SysRadioButton.SysRadioButton sysRadioButtonAll;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelCancel;
        internal SysFramework.Tools.SysButton.SysButton sysButtonCancel;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelOK;
        internal SysFramework.Tools.SysButton.SysButton sysButtonOK;
    }
}
