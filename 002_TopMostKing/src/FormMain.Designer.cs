namespace TopMostKing {
    partial class FormMain {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要修改
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.chkAudioOn = new System.Windows.Forms.CheckBox();
            this.nudLmbLag2 = new System.Windows.Forms.NumericUpDown();
            this.nudLmbLag = new System.Windows.Forms.NumericUpDown();
            this.cboPaste = new System.Windows.Forms.ComboBox();
            this.cboPasteSwitch = new System.Windows.Forms.ComboBox();
            this.cboCopySwitch = new System.Windows.Forms.ComboBox();
            this.cboCopy = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.chkCtrlMMB = new System.Windows.Forms.CheckBox();
            this.chkRemoveSpaces = new System.Windows.Forms.CheckBox();
            this.chkPasteOneByOne = new System.Windows.Forms.CheckBox();
            this.chkAddSpaces = new System.Windows.Forms.CheckBox();
            this.chkRemoveNewLines = new System.Windows.Forms.CheckBox();
            this.chkRemoveFormat = new System.Windows.Forms.CheckBox();
            this.chkApply2NoCaption = new System.Windows.Forms.CheckBox();
            this.chkApertureOn = new System.Windows.Forms.CheckBox();
            this.chkIconOn = new System.Windows.Forms.CheckBox();
            this.chkCopyOn = new System.Windows.Forms.CheckBox();
            this.chkTmkOn = new System.Windows.Forms.CheckBox();
            this.chkPasteSwitch = new System.Windows.Forms.CheckBox();
            this.chkPasteEsc = new System.Windows.Forms.CheckBox();
            this.chkCopyEsc = new System.Windows.Forms.CheckBox();
            this.chkCopySwitch = new System.Windows.Forms.CheckBox();
            this.chkAutoStart = new System.Windows.Forms.CheckBox();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.btnApplyHotSpots = new System.Windows.Forms.Button();
            this.btnDelUserMP = new System.Windows.Forms.Button();
            this.btnImportUserMP = new System.Windows.Forms.Button();
            this.btnAddUserMP = new System.Windows.Forms.Button();
            this.linkMoreIcons = new System.Windows.Forms.LinkLabel();
            this.chkShowHotSpots = new System.Windows.Forms.CheckBox();
            this.nudYicon4 = new System.Windows.Forms.NumericUpDown();
            this.nudYicon3 = new System.Windows.Forms.NumericUpDown();
            this.nudYicon2 = new System.Windows.Forms.NumericUpDown();
            this.nudYicon1 = new System.Windows.Forms.NumericUpDown();
            this.nudXicon4 = new System.Windows.Forms.NumericUpDown();
            this.nudXicon3 = new System.Windows.Forms.NumericUpDown();
            this.nudXicon2 = new System.Windows.Forms.NumericUpDown();
            this.nudXicon1 = new System.Windows.Forms.NumericUpDown();
            this.tbIconDist = new System.Windows.Forms.TrackBar();
            this.picIcon4 = new System.Windows.Forms.PictureBox();
            this.cmsEnlargeIcon = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiEnlargeIcon = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCancelHsAdjustment = new System.Windows.Forms.ToolStripMenuItem();
            this.picIcon3 = new System.Windows.Forms.PictureBox();
            this.picIcon2 = new System.Windows.Forms.PictureBox();
            this.label13 = new System.Windows.Forms.Label();
            this.picIcon = new System.Windows.Forms.PictureBox();
            this.label14 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.cboIconTypes = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cboIcons = new System.Windows.Forms.ComboBox();
            this.label10 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.cmsTxtIconPath = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiOpenFolder = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiGenerateCurFile = new System.Windows.Forms.ToolStripMenuItem();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.btnPlayAudio2 = new System.Windows.Forms.Button();
            this.btnPlayAudio = new System.Windows.Forms.Button();
            this.cboAudios2 = new System.Windows.Forms.ComboBox();
            this.label20 = new System.Windows.Forms.Label();
            this.cboAudios = new System.Windows.Forms.ComboBox();
            this.label19 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.nudGifOpacity = new System.Windows.Forms.NumericUpDown();
            this.nudGifOffsetY = new System.Windows.Forms.NumericUpDown();
            this.nudGifScale = new System.Windows.Forms.NumericUpDown();
            this.label23 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.nudGifOffsetX = new System.Windows.Forms.NumericUpDown();
            this.label24 = new System.Windows.Forms.Label();
            this.nudGifLag = new System.Windows.Forms.NumericUpDown();
            this.label21 = new System.Windows.Forms.Label();
            this.btnPlayGif = new System.Windows.Forms.Button();
            this.cboGifShowMethods = new System.Windows.Forms.ComboBox();
            this.label26 = new System.Windows.Forms.Label();
            this.cboGifs = new System.Windows.Forms.ComboBox();
            this.label17 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.btnHomePage = new System.Windows.Forms.Button();
            this.btnGuide = new System.Windows.Forms.Button();
            this.btnDefault = new System.Windows.Forms.Button();
            this.btnClearCB = new System.Windows.Forms.Button();
            this.btnTopMost = new System.Windows.Forms.Button();
            this.btnHide2Tray = new System.Windows.Forms.Button();
            this.notifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.cmsNotifyIcon = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiBatchRename = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiBatchResize = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiLidLogin = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiSetup = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiSelected2 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiIntroTAD = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiIntroNIC = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiIntroPWS = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiOtherSolutions = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiInstallDir = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiVersion = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCheckUpdate = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiReleaseNote = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiHelp = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiVideos = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiRegister = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiAbout = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiExit = new System.Windows.Forms.ToolStripMenuItem();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.timerGifLag = new System.Windows.Forms.Timer(this.components);
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.timerCursorHideLag = new System.Windows.Forms.Timer(this.components);
            this.timerCursorShowLag = new System.Windows.Forms.Timer(this.components);
            this.txtIconPath4 = new TextBoxPrompt();
            this.txtIconPath3 = new TextBoxPrompt();
            this.txtIconPath2 = new TextBoxPrompt();
            this.txtIconPath = new TextBoxPrompt();
            this.txtAudioPath2 = new TextBoxPrompt();
            this.txtAudioPath = new TextBoxPrompt();
            this.txtGifPath = new TextBoxPrompt();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudLmbLag2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudLmbLag)).BeginInit();
            this.tabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbIconDist)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon4)).BeginInit();
            this.cmsEnlargeIcon.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon)).BeginInit();
            this.cmsTxtIconPath.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.tabPage4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifOpacity)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifOffsetY)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifScale)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifOffsetX)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifLag)).BeginInit();
            this.cmsNotifyIcon.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.tabControl1);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.btnHomePage);
            this.splitContainer1.Panel2.Controls.Add(this.btnGuide);
            this.splitContainer1.Panel2.Controls.Add(this.btnDefault);
            this.splitContainer1.Panel2.Controls.Add(this.btnClearCB);
            this.splitContainer1.Panel2.Controls.Add(this.btnTopMost);
            this.splitContainer1.Panel2.Controls.Add(this.btnHide2Tray);
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.tabPage4);
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage1.Controls.Add(this.chkAudioOn);
            this.tabPage1.Controls.Add(this.nudLmbLag2);
            this.tabPage1.Controls.Add(this.nudLmbLag);
            this.tabPage1.Controls.Add(this.cboPaste);
            this.tabPage1.Controls.Add(this.cboPasteSwitch);
            this.tabPage1.Controls.Add(this.cboCopySwitch);
            this.tabPage1.Controls.Add(this.cboCopy);
            this.tabPage1.Controls.Add(this.label5);
            this.tabPage1.Controls.Add(this.label7);
            this.tabPage1.Controls.Add(this.label4);
            this.tabPage1.Controls.Add(this.chkCtrlMMB);
            this.tabPage1.Controls.Add(this.chkRemoveSpaces);
            this.tabPage1.Controls.Add(this.chkPasteOneByOne);
            this.tabPage1.Controls.Add(this.chkAddSpaces);
            this.tabPage1.Controls.Add(this.chkRemoveNewLines);
            this.tabPage1.Controls.Add(this.chkRemoveFormat);
            this.tabPage1.Controls.Add(this.chkApply2NoCaption);
            this.tabPage1.Controls.Add(this.chkApertureOn);
            this.tabPage1.Controls.Add(this.chkIconOn);
            this.tabPage1.Controls.Add(this.chkCopyOn);
            this.tabPage1.Controls.Add(this.chkTmkOn);
            this.tabPage1.Controls.Add(this.chkPasteSwitch);
            this.tabPage1.Controls.Add(this.chkPasteEsc);
            this.tabPage1.Controls.Add(this.chkCopyEsc);
            this.tabPage1.Controls.Add(this.chkCopySwitch);
            this.tabPage1.Controls.Add(this.chkAutoStart);
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Name = "tabPage1";
            // 
            // chkAudioOn
            // 
            resources.ApplyResources(this.chkAudioOn, "chkAudioOn");
            this.chkAudioOn.Name = "chkAudioOn";
            this.chkAudioOn.UseVisualStyleBackColor = true;
            this.chkAudioOn.CheckedChanged += new System.EventHandler(this.chkAudioOn_CheckedChanged);
            // 
            // nudLmbLag2
            // 
            this.nudLmbLag2.Increment = new decimal(new int[] {
            100,
            0,
            0,
            0});
            resources.ApplyResources(this.nudLmbLag2, "nudLmbLag2");
            this.nudLmbLag2.Maximum = new decimal(new int[] {
            1000000,
            0,
            0,
            0});
            this.nudLmbLag2.Name = "nudLmbLag2";
            this.nudLmbLag2.Value = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.nudLmbLag2.ValueChanged += new System.EventHandler(this.nudLmbLag2_ValueChanged);
            // 
            // nudLmbLag
            // 
            this.nudLmbLag.Increment = new decimal(new int[] {
            100,
            0,
            0,
            0});
            resources.ApplyResources(this.nudLmbLag, "nudLmbLag");
            this.nudLmbLag.Maximum = new decimal(new int[] {
            1000000,
            0,
            0,
            0});
            this.nudLmbLag.Name = "nudLmbLag";
            this.nudLmbLag.Value = new decimal(new int[] {
            200,
            0,
            0,
            0});
            this.nudLmbLag.ValueChanged += new System.EventHandler(this.nudLmbLag_ValueChanged);
            // 
            // cboPaste
            // 
            this.cboPaste.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPaste.DropDownWidth = 100;
            this.cboPaste.FormattingEnabled = true;
            this.cboPaste.Items.AddRange(new object[] {
            resources.GetString("cboPaste.Items"),
            resources.GetString("cboPaste.Items1"),
            resources.GetString("cboPaste.Items2")});
            resources.ApplyResources(this.cboPaste, "cboPaste");
            this.cboPaste.Name = "cboPaste";
            this.cboPaste.SelectedIndexChanged += new System.EventHandler(this.cboPaste_SelectedIndexChanged);
            // 
            // cboPasteSwitch
            // 
            this.cboPasteSwitch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPasteSwitch.FormattingEnabled = true;
            this.cboPasteSwitch.Items.AddRange(new object[] {
            resources.GetString("cboPasteSwitch.Items"),
            resources.GetString("cboPasteSwitch.Items1"),
            resources.GetString("cboPasteSwitch.Items2")});
            resources.ApplyResources(this.cboPasteSwitch, "cboPasteSwitch");
            this.cboPasteSwitch.Name = "cboPasteSwitch";
            this.cboPasteSwitch.SelectedIndexChanged += new System.EventHandler(this.cboPasteSwitch_SelectedIndexChanged);
            // 
            // cboCopySwitch
            // 
            this.cboCopySwitch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboCopySwitch.FormattingEnabled = true;
            this.cboCopySwitch.Items.AddRange(new object[] {
            resources.GetString("cboCopySwitch.Items"),
            resources.GetString("cboCopySwitch.Items1"),
            resources.GetString("cboCopySwitch.Items2")});
            resources.ApplyResources(this.cboCopySwitch, "cboCopySwitch");
            this.cboCopySwitch.Name = "cboCopySwitch";
            this.cboCopySwitch.SelectedIndexChanged += new System.EventHandler(this.cboCopySwitch_SelectedIndexChanged);
            // 
            // cboCopy
            // 
            this.cboCopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboCopy.DropDownWidth = 100;
            this.cboCopy.FormattingEnabled = true;
            this.cboCopy.Items.AddRange(new object[] {
            resources.GetString("cboCopy.Items"),
            resources.GetString("cboCopy.Items1"),
            resources.GetString("cboCopy.Items2")});
            resources.ApplyResources(this.cboCopy, "cboCopy");
            this.cboCopy.Name = "cboCopy";
            this.cboCopy.SelectedIndexChanged += new System.EventHandler(this.cboCopy_SelectedIndexChanged);
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // chkCtrlMMB
            // 
            resources.ApplyResources(this.chkCtrlMMB, "chkCtrlMMB");
            this.chkCtrlMMB.Name = "chkCtrlMMB";
            this.chkCtrlMMB.UseVisualStyleBackColor = true;
            this.chkCtrlMMB.CheckedChanged += new System.EventHandler(this.chkCtrlMMB_CheckedChanged);
            // 
            // chkRemoveSpaces
            // 
            resources.ApplyResources(this.chkRemoveSpaces, "chkRemoveSpaces");
            this.chkRemoveSpaces.Name = "chkRemoveSpaces";
            this.chkRemoveSpaces.UseVisualStyleBackColor = true;
            this.chkRemoveSpaces.CheckedChanged += new System.EventHandler(this.chkRemoveSpaces_CheckedChanged);
            // 
            // chkPasteOneByOne
            // 
            resources.ApplyResources(this.chkPasteOneByOne, "chkPasteOneByOne");
            this.chkPasteOneByOne.Name = "chkPasteOneByOne";
            this.chkPasteOneByOne.UseVisualStyleBackColor = true;
            this.chkPasteOneByOne.CheckedChanged += new System.EventHandler(this.chkPasteOneByOne_CheckedChanged);
            // 
            // chkAddSpaces
            // 
            resources.ApplyResources(this.chkAddSpaces, "chkAddSpaces");
            this.chkAddSpaces.Name = "chkAddSpaces";
            this.chkAddSpaces.UseVisualStyleBackColor = true;
            this.chkAddSpaces.CheckedChanged += new System.EventHandler(this.chkAddSpaces_CheckedChanged);
            // 
            // chkRemoveNewLines
            // 
            resources.ApplyResources(this.chkRemoveNewLines, "chkRemoveNewLines");
            this.chkRemoveNewLines.Name = "chkRemoveNewLines";
            this.chkRemoveNewLines.UseVisualStyleBackColor = true;
            this.chkRemoveNewLines.CheckedChanged += new System.EventHandler(this.chkRemoveNewLines_CheckedChanged);
            // 
            // chkRemoveFormat
            // 
            resources.ApplyResources(this.chkRemoveFormat, "chkRemoveFormat");
            this.chkRemoveFormat.Name = "chkRemoveFormat";
            this.chkRemoveFormat.UseVisualStyleBackColor = true;
            this.chkRemoveFormat.CheckedChanged += new System.EventHandler(this.chkRemoveFormat_CheckedChanged);
            // 
            // chkApply2NoCaption
            // 
            resources.ApplyResources(this.chkApply2NoCaption, "chkApply2NoCaption");
            this.chkApply2NoCaption.Name = "chkApply2NoCaption";
            this.chkApply2NoCaption.UseVisualStyleBackColor = true;
            this.chkApply2NoCaption.CheckedChanged += new System.EventHandler(this.chkApply2NoCaption_CheckedChanged);
            // 
            // chkApertureOn
            // 
            resources.ApplyResources(this.chkApertureOn, "chkApertureOn");
            this.chkApertureOn.Name = "chkApertureOn";
            this.chkApertureOn.UseVisualStyleBackColor = true;
            this.chkApertureOn.CheckedChanged += new System.EventHandler(this.chkApertureOn_CheckedChanged);
            // 
            // chkIconOn
            // 
            resources.ApplyResources(this.chkIconOn, "chkIconOn");
            this.chkIconOn.Name = "chkIconOn";
            this.chkIconOn.UseVisualStyleBackColor = true;
            this.chkIconOn.CheckedChanged += new System.EventHandler(this.chkIconOn_CheckedChanged);
            // 
            // chkCopyOn
            // 
            resources.ApplyResources(this.chkCopyOn, "chkCopyOn");
            this.chkCopyOn.Name = "chkCopyOn";
            this.chkCopyOn.UseVisualStyleBackColor = true;
            this.chkCopyOn.CheckedChanged += new System.EventHandler(this.chkCopyOn_CheckedChanged);
            // 
            // chkTmkOn
            // 
            resources.ApplyResources(this.chkTmkOn, "chkTmkOn");
            this.chkTmkOn.Name = "chkTmkOn";
            this.chkTmkOn.UseVisualStyleBackColor = true;
            this.chkTmkOn.CheckedChanged += new System.EventHandler(this.chkTmkOn_CheckedChanged);
            // 
            // chkPasteSwitch
            // 
            resources.ApplyResources(this.chkPasteSwitch, "chkPasteSwitch");
            this.chkPasteSwitch.Name = "chkPasteSwitch";
            this.chkPasteSwitch.UseVisualStyleBackColor = true;
            this.chkPasteSwitch.CheckedChanged += new System.EventHandler(this.chkPasteSwitch_CheckedChanged);
            // 
            // chkPasteEsc
            // 
            resources.ApplyResources(this.chkPasteEsc, "chkPasteEsc");
            this.chkPasteEsc.Name = "chkPasteEsc";
            this.chkPasteEsc.UseVisualStyleBackColor = true;
            this.chkPasteEsc.CheckedChanged += new System.EventHandler(this.chkCopySwitch_CheckedChanged);
            // 
            // chkCopyEsc
            // 
            resources.ApplyResources(this.chkCopyEsc, "chkCopyEsc");
            this.chkCopyEsc.Name = "chkCopyEsc";
            this.chkCopyEsc.UseVisualStyleBackColor = true;
            this.chkCopyEsc.CheckedChanged += new System.EventHandler(this.chkCopySwitch_CheckedChanged);
            // 
            // chkCopySwitch
            // 
            resources.ApplyResources(this.chkCopySwitch, "chkCopySwitch");
            this.chkCopySwitch.Name = "chkCopySwitch";
            this.chkCopySwitch.UseVisualStyleBackColor = true;
            this.chkCopySwitch.CheckedChanged += new System.EventHandler(this.chkCopySwitch_CheckedChanged);
            // 
            // chkAutoStart
            // 
            resources.ApplyResources(this.chkAutoStart, "chkAutoStart");
            this.chkAutoStart.Name = "chkAutoStart";
            this.chkAutoStart.UseVisualStyleBackColor = true;
            this.chkAutoStart.CheckedChanged += new System.EventHandler(this.chkAutoStart_CheckedChanged);
            // 
            // tabPage2
            // 
            this.tabPage2.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage2.Controls.Add(this.btnApplyHotSpots);
            this.tabPage2.Controls.Add(this.btnDelUserMP);
            this.tabPage2.Controls.Add(this.btnImportUserMP);
            this.tabPage2.Controls.Add(this.btnAddUserMP);
            this.tabPage2.Controls.Add(this.linkMoreIcons);
            this.tabPage2.Controls.Add(this.chkShowHotSpots);
            this.tabPage2.Controls.Add(this.nudYicon4);
            this.tabPage2.Controls.Add(this.nudYicon3);
            this.tabPage2.Controls.Add(this.nudYicon2);
            this.tabPage2.Controls.Add(this.nudYicon1);
            this.tabPage2.Controls.Add(this.nudXicon4);
            this.tabPage2.Controls.Add(this.nudXicon3);
            this.tabPage2.Controls.Add(this.nudXicon2);
            this.tabPage2.Controls.Add(this.nudXicon1);
            this.tabPage2.Controls.Add(this.tbIconDist);
            this.tabPage2.Controls.Add(this.picIcon4);
            this.tabPage2.Controls.Add(this.picIcon3);
            this.tabPage2.Controls.Add(this.picIcon2);
            this.tabPage2.Controls.Add(this.label13);
            this.tabPage2.Controls.Add(this.picIcon);
            this.tabPage2.Controls.Add(this.label14);
            this.tabPage2.Controls.Add(this.label16);
            this.tabPage2.Controls.Add(this.label15);
            this.tabPage2.Controls.Add(this.label9);
            this.tabPage2.Controls.Add(this.label12);
            this.tabPage2.Controls.Add(this.label11);
            this.tabPage2.Controls.Add(this.label6);
            this.tabPage2.Controls.Add(this.cboIconTypes);
            this.tabPage2.Controls.Add(this.label1);
            this.tabPage2.Controls.Add(this.cboIcons);
            this.tabPage2.Controls.Add(this.label10);
            this.tabPage2.Controls.Add(this.label3);
            this.tabPage2.Controls.Add(this.txtIconPath4);
            this.tabPage2.Controls.Add(this.txtIconPath3);
            this.tabPage2.Controls.Add(this.txtIconPath2);
            this.tabPage2.Controls.Add(this.txtIconPath);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            // 
            // btnApplyHotSpots
            // 
            resources.ApplyResources(this.btnApplyHotSpots, "btnApplyHotSpots");
            this.btnApplyHotSpots.Name = "btnApplyHotSpots";
            this.btnApplyHotSpots.UseVisualStyleBackColor = true;
            this.btnApplyHotSpots.Click += new System.EventHandler(this.btnApplyHotSpots_Click);
            // 
            // btnDelUserMP
            // 
            resources.ApplyResources(this.btnDelUserMP, "btnDelUserMP");
            this.btnDelUserMP.Name = "btnDelUserMP";
            this.btnDelUserMP.UseVisualStyleBackColor = true;
            this.btnDelUserMP.Click += new System.EventHandler(this.btnDelUserMP_Click);
            // 
            // btnImportUserMP
            // 
            this.btnImportUserMP.AllowDrop = true;
            resources.ApplyResources(this.btnImportUserMP, "btnImportUserMP");
            this.btnImportUserMP.Name = "btnImportUserMP";
            this.btnImportUserMP.UseVisualStyleBackColor = true;
            this.btnImportUserMP.Click += new System.EventHandler(this.btnImportUserMP_Click);
            this.btnImportUserMP.DragDrop += new System.Windows.Forms.DragEventHandler(this.btnImportUserMP_DragDrop);
            this.btnImportUserMP.DragEnter += new System.Windows.Forms.DragEventHandler(this.btnImportUserMP_DragEnter);
            // 
            // btnAddUserMP
            // 
            resources.ApplyResources(this.btnAddUserMP, "btnAddUserMP");
            this.btnAddUserMP.Name = "btnAddUserMP";
            this.btnAddUserMP.UseVisualStyleBackColor = true;
            this.btnAddUserMP.Click += new System.EventHandler(this.btnAddUserMP_Click);
            // 
            // linkMoreIcons
            // 
            resources.ApplyResources(this.linkMoreIcons, "linkMoreIcons");
            this.linkMoreIcons.Name = "linkMoreIcons";
            this.linkMoreIcons.TabStop = true;
            this.linkMoreIcons.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkMoreIcons_LinkClicked);
            // 
            // chkShowHotSpots
            // 
            resources.ApplyResources(this.chkShowHotSpots, "chkShowHotSpots");
            this.chkShowHotSpots.Name = "chkShowHotSpots";
            this.chkShowHotSpots.UseVisualStyleBackColor = true;
            this.chkShowHotSpots.CheckedChanged += new System.EventHandler(this.chkShowHotSpots_CheckedChanged);
            // 
            // nudYicon4
            // 
            this.nudYicon4.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudYicon4, "nudYicon4");
            this.nudYicon4.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudYicon4.Name = "nudYicon4";
            this.nudYicon4.ValueChanged += new System.EventHandler(this.nudYicon4_ValueChanged);
            // 
            // nudYicon3
            // 
            this.nudYicon3.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudYicon3, "nudYicon3");
            this.nudYicon3.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudYicon3.Name = "nudYicon3";
            this.nudYicon3.ValueChanged += new System.EventHandler(this.nudYicon3_ValueChanged);
            // 
            // nudYicon2
            // 
            this.nudYicon2.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudYicon2, "nudYicon2");
            this.nudYicon2.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudYicon2.Name = "nudYicon2";
            this.nudYicon2.ValueChanged += new System.EventHandler(this.nudYicon2_ValueChanged);
            // 
            // nudYicon1
            // 
            this.nudYicon1.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudYicon1, "nudYicon1");
            this.nudYicon1.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudYicon1.Name = "nudYicon1";
            this.nudYicon1.ValueChanged += new System.EventHandler(this.nudYicon1_ValueChanged);
            this.nudYicon1.Leave += new System.EventHandler(this.nudYicon1_ValueChanged);
            // 
            // nudXicon4
            // 
            this.nudXicon4.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudXicon4, "nudXicon4");
            this.nudXicon4.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudXicon4.Name = "nudXicon4";
            this.nudXicon4.ValueChanged += new System.EventHandler(this.nudXicon4_ValueChanged);
            // 
            // nudXicon3
            // 
            this.nudXicon3.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudXicon3, "nudXicon3");
            this.nudXicon3.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudXicon3.Name = "nudXicon3";
            this.nudXicon3.ValueChanged += new System.EventHandler(this.nudXicon3_ValueChanged);
            // 
            // nudXicon2
            // 
            this.nudXicon2.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudXicon2, "nudXicon2");
            this.nudXicon2.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudXicon2.Name = "nudXicon2";
            this.nudXicon2.ValueChanged += new System.EventHandler(this.nudXicon2_ValueChanged);
            // 
            // nudXicon1
            // 
            this.nudXicon1.Increment = new decimal(new int[] {
            4,
            0,
            0,
            0});
            resources.ApplyResources(this.nudXicon1, "nudXicon1");
            this.nudXicon1.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudXicon1.Name = "nudXicon1";
            this.nudXicon1.ValueChanged += new System.EventHandler(this.nudXicon1_ValueChanged);
            // 
            // tbIconDist
            // 
            resources.ApplyResources(this.tbIconDist, "tbIconDist");
            this.tbIconDist.LargeChange = 1;
            this.tbIconDist.Maximum = 4;
            this.tbIconDist.Name = "tbIconDist";
            this.tbIconDist.ValueChanged += new System.EventHandler(this.tbIconDist_ValueChanged);
            // 
            // picIcon4
            // 
            resources.ApplyResources(this.picIcon4, "picIcon4");
            this.picIcon4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.picIcon4.ContextMenuStrip = this.cmsEnlargeIcon;
            this.picIcon4.Name = "picIcon4";
            this.picIcon4.TabStop = false;
            this.picIcon4.Paint += new System.Windows.Forms.PaintEventHandler(this.picIcon4_Paint);
            this.picIcon4.MouseClick += new System.Windows.Forms.MouseEventHandler(this.picIcon4_MouseClick);
            // 
            // cmsEnlargeIcon
            // 
            this.cmsEnlargeIcon.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiEnlargeIcon,
            this.tsmiCancelHsAdjustment});
            this.cmsEnlargeIcon.Name = "cmsEnlargeIcon";
            resources.ApplyResources(this.cmsEnlargeIcon, "cmsEnlargeIcon");
            this.cmsEnlargeIcon.Opening += new System.ComponentModel.CancelEventHandler(this.cmsEnlargeIcon_Opening);
            // 
            // tsmiEnlargeIcon
            // 
            this.tsmiEnlargeIcon.Name = "tsmiEnlargeIcon";
            resources.ApplyResources(this.tsmiEnlargeIcon, "tsmiEnlargeIcon");
            this.tsmiEnlargeIcon.Click += new System.EventHandler(this.tsmiEnlargeIcon_Click);
            // 
            // tsmiCancelHsAdjustment
            // 
            this.tsmiCancelHsAdjustment.Name = "tsmiCancelHsAdjustment";
            resources.ApplyResources(this.tsmiCancelHsAdjustment, "tsmiCancelHsAdjustment");
            this.tsmiCancelHsAdjustment.Click += new System.EventHandler(this.tsmiCancelHsAdjustment_Click);
            // 
            // picIcon3
            // 
            resources.ApplyResources(this.picIcon3, "picIcon3");
            this.picIcon3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.picIcon3.ContextMenuStrip = this.cmsEnlargeIcon;
            this.picIcon3.Name = "picIcon3";
            this.picIcon3.TabStop = false;
            this.picIcon3.Paint += new System.Windows.Forms.PaintEventHandler(this.picIcon3_Paint);
            this.picIcon3.MouseClick += new System.Windows.Forms.MouseEventHandler(this.picIcon3_MouseClick);
            // 
            // picIcon2
            // 
            resources.ApplyResources(this.picIcon2, "picIcon2");
            this.picIcon2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.picIcon2.ContextMenuStrip = this.cmsEnlargeIcon;
            this.picIcon2.Name = "picIcon2";
            this.picIcon2.TabStop = false;
            this.picIcon2.Paint += new System.Windows.Forms.PaintEventHandler(this.picIcon2_Paint);
            this.picIcon2.MouseClick += new System.Windows.Forms.MouseEventHandler(this.picIcon2_MouseClick);
            // 
            // label13
            // 
            resources.ApplyResources(this.label13, "label13");
            this.label13.Name = "label13";
            // 
            // picIcon
            // 
            resources.ApplyResources(this.picIcon, "picIcon");
            this.picIcon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.picIcon.ContextMenuStrip = this.cmsEnlargeIcon;
            this.picIcon.Name = "picIcon";
            this.picIcon.TabStop = false;
            this.picIcon.Paint += new System.Windows.Forms.PaintEventHandler(this.picIcon_Paint);
            this.picIcon.MouseClick += new System.Windows.Forms.MouseEventHandler(this.picIcon_MouseClick);
            // 
            // label14
            // 
            resources.ApplyResources(this.label14, "label14");
            this.label14.Name = "label14";
            // 
            // label16
            // 
            resources.ApplyResources(this.label16, "label16");
            this.label16.Name = "label16";
            // 
            // label15
            // 
            resources.ApplyResources(this.label15, "label15");
            this.label15.Name = "label15";
            // 
            // label9
            // 
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.Name = "label11";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // cboIconTypes
            // 
            this.cboIconTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboIconTypes.FormattingEnabled = true;
            this.cboIconTypes.Items.AddRange(new object[] {
            resources.GetString("cboIconTypes.Items"),
            resources.GetString("cboIconTypes.Items1"),
            resources.GetString("cboIconTypes.Items2")});
            resources.ApplyResources(this.cboIconTypes, "cboIconTypes");
            this.cboIconTypes.Name = "cboIconTypes";
            this.cboIconTypes.SelectedIndexChanged += new System.EventHandler(this.cboIconTypes_SelectedIndexChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // cboIcons
            // 
            this.cboIcons.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboIcons.FormattingEnabled = true;
            this.cboIcons.Items.AddRange(new object[] {
            resources.GetString("cboIcons.Items"),
            resources.GetString("cboIcons.Items1"),
            resources.GetString("cboIcons.Items2")});
            resources.ApplyResources(this.cboIcons, "cboIcons");
            this.cboIcons.Name = "cboIcons";
            this.cboIcons.SelectedIndexChanged += new System.EventHandler(this.cboIcons_SelectedIndexChanged);
            // 
            // label10
            // 
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // cmsTxtIconPath
            // 
            this.cmsTxtIconPath.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiOpenFolder,
            this.tsmiGenerateCurFile});
            this.cmsTxtIconPath.Name = "cmsTxtIconPath";
            resources.ApplyResources(this.cmsTxtIconPath, "cmsTxtIconPath");
            this.cmsTxtIconPath.Opening += new System.ComponentModel.CancelEventHandler(this.cmsTxtIconPath_Opening);
            // 
            // tsmiOpenFolder
            // 
            this.tsmiOpenFolder.Name = "tsmiOpenFolder";
            resources.ApplyResources(this.tsmiOpenFolder, "tsmiOpenFolder");
            this.tsmiOpenFolder.Click += new System.EventHandler(this.tsmiOpenFolder_Click);
            // 
            // tsmiGenerateCurFile
            // 
            this.tsmiGenerateCurFile.Name = "tsmiGenerateCurFile";
            resources.ApplyResources(this.tsmiGenerateCurFile, "tsmiGenerateCurFile");
            this.tsmiGenerateCurFile.Click += new System.EventHandler(this.tsmiGenerateCurFile_Click);
            // 
            // tabPage3
            // 
            this.tabPage3.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage3.Controls.Add(this.btnPlayAudio2);
            this.tabPage3.Controls.Add(this.btnPlayAudio);
            this.tabPage3.Controls.Add(this.cboAudios2);
            this.tabPage3.Controls.Add(this.label20);
            this.tabPage3.Controls.Add(this.cboAudios);
            this.tabPage3.Controls.Add(this.label19);
            this.tabPage3.Controls.Add(this.label8);
            this.tabPage3.Controls.Add(this.txtAudioPath2);
            this.tabPage3.Controls.Add(this.label2);
            this.tabPage3.Controls.Add(this.txtAudioPath);
            resources.ApplyResources(this.tabPage3, "tabPage3");
            this.tabPage3.Name = "tabPage3";
            // 
            // btnPlayAudio2
            // 
            resources.ApplyResources(this.btnPlayAudio2, "btnPlayAudio2");
            this.btnPlayAudio2.Name = "btnPlayAudio2";
            this.btnPlayAudio2.UseVisualStyleBackColor = true;
            this.btnPlayAudio2.Click += new System.EventHandler(this.btnPlayAudio2_Click);
            // 
            // btnPlayAudio
            // 
            resources.ApplyResources(this.btnPlayAudio, "btnPlayAudio");
            this.btnPlayAudio.Name = "btnPlayAudio";
            this.btnPlayAudio.UseVisualStyleBackColor = true;
            this.btnPlayAudio.Click += new System.EventHandler(this.btnPlayAudio_Click);
            // 
            // cboAudios2
            // 
            this.cboAudios2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cboAudios2, "cboAudios2");
            this.cboAudios2.FormattingEnabled = true;
            this.cboAudios2.Name = "cboAudios2";
            this.cboAudios2.SelectedIndexChanged += new System.EventHandler(this.cboAudios2_SelectedIndexChanged);
            // 
            // label20
            // 
            resources.ApplyResources(this.label20, "label20");
            this.label20.Name = "label20";
            // 
            // cboAudios
            // 
            this.cboAudios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboAudios.FormattingEnabled = true;
            this.cboAudios.Items.AddRange(new object[] {
            resources.GetString("cboAudios.Items"),
            resources.GetString("cboAudios.Items1"),
            resources.GetString("cboAudios.Items2"),
            resources.GetString("cboAudios.Items3")});
            resources.ApplyResources(this.cboAudios, "cboAudios");
            this.cboAudios.Name = "cboAudios";
            this.cboAudios.SelectedIndexChanged += new System.EventHandler(this.cboAudios_SelectedIndexChanged);
            // 
            // label19
            // 
            resources.ApplyResources(this.label19, "label19");
            this.label19.Name = "label19";
            // 
            // label8
            // 
            resources.ApplyResources(this.label8, "label8");
            this.label8.Name = "label8";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // tabPage4
            // 
            this.tabPage4.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage4.Controls.Add(this.nudGifOpacity);
            this.tabPage4.Controls.Add(this.nudGifOffsetY);
            this.tabPage4.Controls.Add(this.nudGifScale);
            this.tabPage4.Controls.Add(this.label23);
            this.tabPage4.Controls.Add(this.label25);
            this.tabPage4.Controls.Add(this.label22);
            this.tabPage4.Controls.Add(this.nudGifOffsetX);
            this.tabPage4.Controls.Add(this.label24);
            this.tabPage4.Controls.Add(this.nudGifLag);
            this.tabPage4.Controls.Add(this.label21);
            this.tabPage4.Controls.Add(this.btnPlayGif);
            this.tabPage4.Controls.Add(this.cboGifShowMethods);
            this.tabPage4.Controls.Add(this.label26);
            this.tabPage4.Controls.Add(this.cboGifs);
            this.tabPage4.Controls.Add(this.label17);
            this.tabPage4.Controls.Add(this.label18);
            this.tabPage4.Controls.Add(this.txtGifPath);
            resources.ApplyResources(this.tabPage4, "tabPage4");
            this.tabPage4.Name = "tabPage4";
            // 
            // nudGifOpacity
            // 
            resources.ApplyResources(this.nudGifOpacity, "nudGifOpacity");
            this.nudGifOpacity.Increment = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nudGifOpacity.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudGifOpacity.Minimum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nudGifOpacity.Name = "nudGifOpacity";
            this.nudGifOpacity.Value = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudGifOpacity.ValueChanged += new System.EventHandler(this.nudGifOpacity_ValueChanged);
            // 
            // nudGifOffsetY
            // 
            resources.ApplyResources(this.nudGifOffsetY, "nudGifOffsetY");
            this.nudGifOffsetY.Increment = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nudGifOffsetY.Maximum = new decimal(new int[] {
            512,
            0,
            0,
            0});
            this.nudGifOffsetY.Minimum = new decimal(new int[] {
            512,
            0,
            0,
            -2147483648});
            this.nudGifOffsetY.Name = "nudGifOffsetY";
            this.nudGifOffsetY.ValueChanged += new System.EventHandler(this.nudGifOffsetY_ValueChanged);
            // 
            // nudGifScale
            // 
            resources.ApplyResources(this.nudGifScale, "nudGifScale");
            this.nudGifScale.Increment = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nudGifScale.Minimum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nudGifScale.Name = "nudGifScale";
            this.nudGifScale.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
            this.nudGifScale.ValueChanged += new System.EventHandler(this.nudGifScale_ValueChanged);
            // 
            // label23
            // 
            resources.ApplyResources(this.label23, "label23");
            this.label23.Name = "label23";
            // 
            // label25
            // 
            resources.ApplyResources(this.label25, "label25");
            this.label25.Name = "label25";
            // 
            // label22
            // 
            resources.ApplyResources(this.label22, "label22");
            this.label22.Name = "label22";
            // 
            // nudGifOffsetX
            // 
            this.nudGifOffsetX.Increment = new decimal(new int[] {
            10,
            0,
            0,
            0});
            resources.ApplyResources(this.nudGifOffsetX, "nudGifOffsetX");
            this.nudGifOffsetX.Maximum = new decimal(new int[] {
            512,
            0,
            0,
            0});
            this.nudGifOffsetX.Minimum = new decimal(new int[] {
            512,
            0,
            0,
            -2147483648});
            this.nudGifOffsetX.Name = "nudGifOffsetX";
            this.nudGifOffsetX.ValueChanged += new System.EventHandler(this.nudGifOffsetX_ValueChanged);
            // 
            // label24
            // 
            resources.ApplyResources(this.label24, "label24");
            this.label24.Name = "label24";
            // 
            // nudGifLag
            // 
            this.nudGifLag.Increment = new decimal(new int[] {
            100,
            0,
            0,
            0});
            resources.ApplyResources(this.nudGifLag, "nudGifLag");
            this.nudGifLag.Maximum = new decimal(new int[] {
            1000000,
            0,
            0,
            0});
            this.nudGifLag.Name = "nudGifLag";
            this.nudGifLag.Value = new decimal(new int[] {
            2000,
            0,
            0,
            0});
            this.nudGifLag.ValueChanged += new System.EventHandler(this.nudGifLag_ValueChanged);
            // 
            // label21
            // 
            resources.ApplyResources(this.label21, "label21");
            this.label21.Name = "label21";
            // 
            // btnPlayGif
            // 
            resources.ApplyResources(this.btnPlayGif, "btnPlayGif");
            this.btnPlayGif.Name = "btnPlayGif";
            this.btnPlayGif.UseVisualStyleBackColor = true;
            this.btnPlayGif.Click += new System.EventHandler(this.btnPlayGif_Click);
            // 
            // cboGifShowMethods
            // 
            this.cboGifShowMethods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cboGifShowMethods, "cboGifShowMethods");
            this.cboGifShowMethods.FormattingEnabled = true;
            this.cboGifShowMethods.Items.AddRange(new object[] {
            resources.GetString("cboGifShowMethods.Items"),
            resources.GetString("cboGifShowMethods.Items1"),
            resources.GetString("cboGifShowMethods.Items2"),
            resources.GetString("cboGifShowMethods.Items3"),
            resources.GetString("cboGifShowMethods.Items4"),
            resources.GetString("cboGifShowMethods.Items5"),
            resources.GetString("cboGifShowMethods.Items6")});
            this.cboGifShowMethods.Name = "cboGifShowMethods";
            this.cboGifShowMethods.SelectedIndexChanged += new System.EventHandler(this.cboGifShowMethods_SelectedIndexChanged);
            // 
            // label26
            // 
            resources.ApplyResources(this.label26, "label26");
            this.label26.Name = "label26";
            // 
            // cboGifs
            // 
            this.cboGifs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cboGifs, "cboGifs");
            this.cboGifs.FormattingEnabled = true;
            this.cboGifs.Name = "cboGifs";
            this.cboGifs.SelectedIndexChanged += new System.EventHandler(this.cboGifs_SelectedIndexChanged);
            // 
            // label17
            // 
            resources.ApplyResources(this.label17, "label17");
            this.label17.Name = "label17";
            // 
            // label18
            // 
            resources.ApplyResources(this.label18, "label18");
            this.label18.Name = "label18";
            // 
            // btnHomePage
            // 
            this.btnHomePage.Image = global::TopMostKing.Properties.Resources.home_16;
            resources.ApplyResources(this.btnHomePage, "btnHomePage");
            this.btnHomePage.Name = "btnHomePage";
            this.btnHomePage.UseVisualStyleBackColor = true;
            this.btnHomePage.Click += new System.EventHandler(this.btnHomePage_Click);
            // 
            // btnGuide
            // 
            resources.ApplyResources(this.btnGuide, "btnGuide");
            this.btnGuide.Image = global::TopMostKing.Properties.Resources.help_16;
            this.btnGuide.Name = "btnGuide";
            this.toolTip1.SetToolTip(this.btnGuide, resources.GetString("btnGuide.ToolTip"));
            this.btnGuide.UseVisualStyleBackColor = true;
            this.btnGuide.Click += new System.EventHandler(this.btnGuide_Click);
            // 
            // btnDefault
            // 
            resources.ApplyResources(this.btnDefault, "btnDefault");
            this.btnDefault.Name = "btnDefault";
            this.btnDefault.UseVisualStyleBackColor = true;
            this.btnDefault.Click += new System.EventHandler(this.btnDefault_Click);
            // 
            // btnClearCB
            // 
            resources.ApplyResources(this.btnClearCB, "btnClearCB");
            this.btnClearCB.Name = "btnClearCB";
            this.toolTip1.SetToolTip(this.btnClearCB, resources.GetString("btnClearCB.ToolTip"));
            this.btnClearCB.UseVisualStyleBackColor = true;
            this.btnClearCB.Click += new System.EventHandler(this.btnClearCB_Click);
            // 
            // btnTopMost
            // 
            resources.ApplyResources(this.btnTopMost, "btnTopMost");
            this.btnTopMost.Name = "btnTopMost";
            this.btnTopMost.UseVisualStyleBackColor = true;
            this.btnTopMost.Click += new System.EventHandler(this.btnTopMost_Click);
            // 
            // btnHide2Tray
            // 
            resources.ApplyResources(this.btnHide2Tray, "btnHide2Tray");
            this.btnHide2Tray.Name = "btnHide2Tray";
            this.btnHide2Tray.UseVisualStyleBackColor = true;
            this.btnHide2Tray.Click += new System.EventHandler(this.btnHide2Tray_Click);
            // 
            // notifyIcon1
            // 
            this.notifyIcon1.ContextMenuStrip = this.cmsNotifyIcon;
            resources.ApplyResources(this.notifyIcon1, "notifyIcon1");
            this.notifyIcon1.MouseClick += new System.Windows.Forms.MouseEventHandler(this.notifyIcon1_MouseClick);
            // 
            // cmsNotifyIcon
            // 
            this.cmsNotifyIcon.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiBatchRename,
            this.tsmiBatchResize,
            this.toolStripSeparator1,
            this.tsmiLidLogin,
            this.tsmiSetup,
            this.tsmiSelected2,
            this.tsmiInstallDir,
            this.tsmiVersion,
            this.tsmiHelp,
            this.tsmiRegister,
            this.tsmiAbout,
            this.tsmiExit});
            this.cmsNotifyIcon.Name = "cmsNotifyIcon";
            resources.ApplyResources(this.cmsNotifyIcon, "cmsNotifyIcon");
            this.cmsNotifyIcon.Closed += new System.Windows.Forms.ToolStripDropDownClosedEventHandler(this.cmsNotifyIcon_Closed);
            this.cmsNotifyIcon.Opening += new System.ComponentModel.CancelEventHandler(this.cmsNotifyIcon_Opening);
            this.cmsNotifyIcon.Opened += new System.EventHandler(this.cmsNotifyIcon_Opened);
            // 
            // tsmiBatchRename
            // 
            this.tsmiBatchRename.Name = "tsmiBatchRename";
            resources.ApplyResources(this.tsmiBatchRename, "tsmiBatchRename");
            // 
            // tsmiBatchResize
            // 
            this.tsmiBatchResize.Name = "tsmiBatchResize";
            resources.ApplyResources(this.tsmiBatchResize, "tsmiBatchResize");
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // tsmiLidLogin
            // 
            this.tsmiLidLogin.Image = global::TopMostKing.Properties.Resources.UserLoggedOut;
            this.tsmiLidLogin.Name = "tsmiLidLogin";
            resources.ApplyResources(this.tsmiLidLogin, "tsmiLidLogin");
            this.tsmiLidLogin.Click += new System.EventHandler(this.tsmiLidLogin_Click);
            // 
            // tsmiSetup
            // 
            this.tsmiSetup.Image = global::TopMostKing.Properties.Resources.z_set_up;
            this.tsmiSetup.Name = "tsmiSetup";
            resources.ApplyResources(this.tsmiSetup, "tsmiSetup");
            this.tsmiSetup.Click += new System.EventHandler(this.tsmiSetup_Click);
            // 
            // tsmiSelected2
            // 
            this.tsmiSelected2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiIntroTAD,
            this.tsmiIntroNIC,
            this.tsmiIntroPWS,
            this.tsmiOtherSolutions});
            this.tsmiSelected2.Image = global::TopMostKing.Properties.Resources.Selected;
            this.tsmiSelected2.Name = "tsmiSelected2";
            resources.ApplyResources(this.tsmiSelected2, "tsmiSelected2");
            // 
            // tsmiIntroTAD
            // 
            this.tsmiIntroTAD.Image = global::TopMostKing.Properties.Resources.z_main_func;
            this.tsmiIntroTAD.Name = "tsmiIntroTAD";
            resources.ApplyResources(this.tsmiIntroTAD, "tsmiIntroTAD");
            this.tsmiIntroTAD.Click += new System.EventHandler(this.tsmiIntroTAD_Click);
            // 
            // tsmiIntroNIC
            // 
            this.tsmiIntroNIC.Image = global::TopMostKing.Properties.Resources.CircledNumber_32;
            this.tsmiIntroNIC.Name = "tsmiIntroNIC";
            resources.ApplyResources(this.tsmiIntroNIC, "tsmiIntroNIC");
            this.tsmiIntroNIC.Click += new System.EventHandler(this.tsmiIntroNIC_Click);
            // 
            // tsmiIntroPWS
            // 
            this.tsmiIntroPWS.Image = global::TopMostKing.Properties.Resources.pws_icon_32;
            this.tsmiIntroPWS.Name = "tsmiIntroPWS";
            resources.ApplyResources(this.tsmiIntroPWS, "tsmiIntroPWS");
            this.tsmiIntroPWS.Click += new System.EventHandler(this.tsmiIntroPWS_Click);
            // 
            // tsmiOtherSolutions
            // 
            this.tsmiOtherSolutions.Image = global::TopMostKing.Properties.Resources.help_16;
            this.tsmiOtherSolutions.Name = "tsmiOtherSolutions";
            resources.ApplyResources(this.tsmiOtherSolutions, "tsmiOtherSolutions");
            this.tsmiOtherSolutions.Click += new System.EventHandler(this.tsmiOtherSolutions_Click);
            // 
            // tsmiInstallDir
            // 
            this.tsmiInstallDir.Name = "tsmiInstallDir";
            resources.ApplyResources(this.tsmiInstallDir, "tsmiInstallDir");
            this.tsmiInstallDir.Click += new System.EventHandler(this.tsmiInstallDir_Click);
            // 
            // tsmiVersion
            // 
            this.tsmiVersion.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiCheckUpdate,
            this.tsmiReleaseNote});
            this.tsmiVersion.Name = "tsmiVersion";
            resources.ApplyResources(this.tsmiVersion, "tsmiVersion");
            this.tsmiVersion.DropDownOpening += new System.EventHandler(this.tsmiVersion_DropDownOpening);
            // 
            // tsmiCheckUpdate
            // 
            this.tsmiCheckUpdate.Name = "tsmiCheckUpdate";
            resources.ApplyResources(this.tsmiCheckUpdate, "tsmiCheckUpdate");
            this.tsmiCheckUpdate.Click += new System.EventHandler(this.tsmiCheckUpdate_Click);
            // 
            // tsmiReleaseNote
            // 
            this.tsmiReleaseNote.Name = "tsmiReleaseNote";
            resources.ApplyResources(this.tsmiReleaseNote, "tsmiReleaseNote");
            this.tsmiReleaseNote.Click += new System.EventHandler(this.tsmiReleaseNote_Click);
            // 
            // tsmiHelp
            // 
            this.tsmiHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiVideos});
            this.tsmiHelp.Name = "tsmiHelp";
            resources.ApplyResources(this.tsmiHelp, "tsmiHelp");
            // 
            // tsmiVideos
            // 
            this.tsmiVideos.Name = "tsmiVideos";
            resources.ApplyResources(this.tsmiVideos, "tsmiVideos");
            this.tsmiVideos.Click += new System.EventHandler(this.tsmiVideos_Click);
            // 
            // tsmiRegister
            // 
            this.tsmiRegister.Name = "tsmiRegister";
            resources.ApplyResources(this.tsmiRegister, "tsmiRegister");
            this.tsmiRegister.Click += new System.EventHandler(this.tsmiRegister_Click);
            // 
            // tsmiAbout
            // 
            this.tsmiAbout.Name = "tsmiAbout";
            resources.ApplyResources(this.tsmiAbout, "tsmiAbout");
            this.tsmiAbout.Click += new System.EventHandler(this.tsmiAbout_Click);
            // 
            // tsmiExit
            // 
            this.tsmiExit.Image = global::TopMostKing.Properties.Resources.Exit;
            this.tsmiExit.Name = "tsmiExit";
            resources.ApplyResources(this.tsmiExit, "tsmiExit");
            this.tsmiExit.Click += new System.EventHandler(this.tsmiExit_Click);
            // 
            // timerGifLag
            // 
            this.timerGifLag.Tick += new System.EventHandler(this.timerGifLag_Tick);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            // 
            // timerCursorHideLag
            // 
            this.timerCursorHideLag.Tick += new System.EventHandler(this.timerCursorHideLag_Tick);
            // 
            // timerCursorShowLag
            // 
            this.timerCursorShowLag.Tick += new System.EventHandler(this.timerCursorShowLag_Tick);
            // 
            // txtIconPath4
            // 
            this.txtIconPath4.AllowDrop = true;
            resources.ApplyResources(this.txtIconPath4, "txtIconPath4");
            this.txtIconPath4.ContextMenuStrip = this.cmsTxtIconPath;
            this.txtIconPath4.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtIconPath4.Name = "txtIconPath4";
            this.txtIconPath4.Prompt = "Prompt";
            this.txtIconPath4.Value = "";
            this.txtIconPath4.TextChanged += new System.EventHandler(this.txtIconPath4_TextChanged);
            this.txtIconPath4.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtIconPath4_DragDrop);
            this.txtIconPath4.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtIconPath4_DragEnter);
            // 
            // txtIconPath3
            // 
            this.txtIconPath3.AllowDrop = true;
            resources.ApplyResources(this.txtIconPath3, "txtIconPath3");
            this.txtIconPath3.ContextMenuStrip = this.cmsTxtIconPath;
            this.txtIconPath3.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtIconPath3.Name = "txtIconPath3";
            this.txtIconPath3.Prompt = "Prompt";
            this.txtIconPath3.Value = "";
            this.txtIconPath3.TextChanged += new System.EventHandler(this.txtIconPath3_TextChanged);
            this.txtIconPath3.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtIconPath3_DragDrop);
            this.txtIconPath3.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtIconPath3_DragEnter);
            // 
            // txtIconPath2
            // 
            this.txtIconPath2.AllowDrop = true;
            resources.ApplyResources(this.txtIconPath2, "txtIconPath2");
            this.txtIconPath2.ContextMenuStrip = this.cmsTxtIconPath;
            this.txtIconPath2.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtIconPath2.Name = "txtIconPath2";
            this.txtIconPath2.Prompt = "Prompt";
            this.txtIconPath2.Value = "";
            this.txtIconPath2.TextChanged += new System.EventHandler(this.txtIconPath2_TextChanged);
            this.txtIconPath2.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtIconPath2_DragDrop);
            this.txtIconPath2.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtIconPath2_DragEnter);
            // 
            // txtIconPath
            // 
            this.txtIconPath.AllowDrop = true;
            resources.ApplyResources(this.txtIconPath, "txtIconPath");
            this.txtIconPath.ContextMenuStrip = this.cmsTxtIconPath;
            this.txtIconPath.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtIconPath.Name = "txtIconPath";
            this.txtIconPath.Prompt = "Prompt";
            this.txtIconPath.Value = "";
            this.txtIconPath.TextChanged += new System.EventHandler(this.txtIconPath_TextChanged);
            this.txtIconPath.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtIconPath_DragDrop);
            this.txtIconPath.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtIconPath_DragEnter);
            // 
            // txtAudioPath2
            // 
            this.txtAudioPath2.AllowDrop = true;
            this.txtAudioPath2.ContextMenuStrip = this.cmsTxtIconPath;
            this.txtAudioPath2.ForeColor = System.Drawing.SystemColors.WindowText;
            resources.ApplyResources(this.txtAudioPath2, "txtAudioPath2");
            this.txtAudioPath2.Name = "txtAudioPath2";
            this.txtAudioPath2.Prompt = "Prompt";
            this.txtAudioPath2.Value = "";
            this.txtAudioPath2.TextChanged += new System.EventHandler(this.txtAudioPath2_TextChanged);
            this.txtAudioPath2.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtAudioPath2_DragDrop);
            this.txtAudioPath2.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtAudioPath2_DragEnter);
            // 
            // txtAudioPath
            // 
            this.txtAudioPath.AllowDrop = true;
            this.txtAudioPath.ContextMenuStrip = this.cmsTxtIconPath;
            this.txtAudioPath.ForeColor = System.Drawing.SystemColors.WindowText;
            resources.ApplyResources(this.txtAudioPath, "txtAudioPath");
            this.txtAudioPath.Name = "txtAudioPath";
            this.txtAudioPath.Prompt = "Prompt";
            this.txtAudioPath.Value = "";
            this.txtAudioPath.TextChanged += new System.EventHandler(this.txtAudioPath_TextChanged);
            this.txtAudioPath.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtAudioPath_DragDrop);
            this.txtAudioPath.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtAudioPath_DragEnter);
            // 
            // txtGifPath
            // 
            this.txtGifPath.AllowDrop = true;
            this.txtGifPath.ContextMenuStrip = this.cmsTxtIconPath;
            this.txtGifPath.ForeColor = System.Drawing.SystemColors.WindowText;
            resources.ApplyResources(this.txtGifPath, "txtGifPath");
            this.txtGifPath.Name = "txtGifPath";
            this.txtGifPath.Prompt = "Prompt";
            this.txtGifPath.Value = "";
            this.txtGifPath.TextChanged += new System.EventHandler(this.txtGifPath_TextChanged);
            this.txtGifPath.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtGifPath_DragDrop);
            this.txtGifPath.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtGifPath_DragEnter);
            // 
            // FormMain
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "FormMain";
            this.Deactivate += new System.EventHandler(this.FormMain_Deactivate);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormMain_FormClosing);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FormMain_FormClosed);
            this.Load += new System.EventHandler(this.FormMain_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudLmbLag2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudLmbLag)).EndInit();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudYicon1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudXicon1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbIconDist)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon4)).EndInit();
            this.cmsEnlargeIcon.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.picIcon3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon)).EndInit();
            this.cmsTxtIconPath.ResumeLayout(false);
            this.tabPage3.ResumeLayout(false);
            this.tabPage3.PerformLayout();
            this.tabPage4.ResumeLayout(false);
            this.tabPage4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifOpacity)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifOffsetY)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifScale)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifOffsetX)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudGifLag)).EndInit();
            this.cmsNotifyIcon.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.Button btnHide2Tray;
        private System.Windows.Forms.ContextMenuStrip cmsNotifyIcon;
        private System.Windows.Forms.ToolStripMenuItem tsmiInstallDir;
        private System.Windows.Forms.ToolStripMenuItem tsmiAbout;
        private System.Windows.Forms.ToolStripMenuItem tsmiExit;
        private System.Windows.Forms.ToolStripMenuItem tsmiRegister;
        private System.Windows.Forms.ToolStripMenuItem tsmiHelp;
        private System.Windows.Forms.ToolStripMenuItem tsmiSelected2;
        private System.Windows.Forms.Button btnGuide;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.LinkLabel linkMoreIcons;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.Button btnPlayAudio;
        private System.Windows.Forms.ComboBox cboAudios;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label label8;
        private TextBoxPrompt txtAudioPath;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.PictureBox picIcon3;
        private System.Windows.Forms.PictureBox picIcon2;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.PictureBox picIcon;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.ComboBox cboIconTypes;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cboIcons;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label3;
        private TextBoxPrompt txtIconPath4;
        private TextBoxPrompt txtIconPath3;
        private TextBoxPrompt txtIconPath2;
        private TextBoxPrompt txtIconPath;
        private System.Windows.Forms.Button btnClearCB;
        private System.Windows.Forms.ContextMenuStrip cmsTxtIconPath;
        private System.Windows.Forms.ToolStripMenuItem tsmiOpenFolder;
        private System.Windows.Forms.ToolStripMenuItem tsmiGenerateCurFile;
        private System.Windows.Forms.Button btnDefault;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.ComboBox cboCopy;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.CheckBox chkCtrlMMB;
        private System.Windows.Forms.CheckBox chkRemoveSpaces;
        private System.Windows.Forms.CheckBox chkPasteOneByOne;
        private System.Windows.Forms.CheckBox chkAddSpaces;
        private System.Windows.Forms.CheckBox chkRemoveNewLines;
        private System.Windows.Forms.CheckBox chkRemoveFormat;
        private System.Windows.Forms.CheckBox chkApply2NoCaption;
        private System.Windows.Forms.CheckBox chkApertureOn;
        private System.Windows.Forms.CheckBox chkIconOn;
        private System.Windows.Forms.CheckBox chkCopyOn;
        private System.Windows.Forms.CheckBox chkTmkOn;
        private System.Windows.Forms.CheckBox chkPasteSwitch;
        private System.Windows.Forms.CheckBox chkPasteEsc;
        private System.Windows.Forms.CheckBox chkCopyEsc;
        private System.Windows.Forms.CheckBox chkCopySwitch;
        private System.Windows.Forms.CheckBox chkAutoStart;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.NumericUpDown nudGifLag;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Button btnPlayGif;
        private System.Windows.Forms.ComboBox cboGifShowMethods;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.ComboBox cboGifs;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label18;
        private TextBoxPrompt txtGifPath;
        private System.Windows.Forms.Button btnHomePage;
        private System.Windows.Forms.TrackBar tbIconDist;
        private System.Windows.Forms.ComboBox cboPaste;
        private System.Windows.Forms.ComboBox cboPasteSwitch;
        private System.Windows.Forms.ComboBox cboCopySwitch;
        private System.Windows.Forms.NotifyIcon notifyIcon1;
        private System.Windows.Forms.Timer timerGifLag;
        private System.Windows.Forms.NumericUpDown nudGifOpacity;
        private System.Windows.Forms.NumericUpDown nudGifOffsetY;
        private System.Windows.Forms.NumericUpDown nudGifScale;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.NumericUpDown nudGifOffsetX;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.ToolStripMenuItem tsmiVideos;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.ToolStripMenuItem tsmiEnlargeIcon;
        private System.Windows.Forms.PictureBox picIcon4;
        private System.Windows.Forms.NumericUpDown nudYicon4;
        private System.Windows.Forms.NumericUpDown nudYicon3;
        private System.Windows.Forms.NumericUpDown nudYicon2;
        private System.Windows.Forms.NumericUpDown nudYicon1;
        private System.Windows.Forms.NumericUpDown nudXicon4;
        private System.Windows.Forms.NumericUpDown nudXicon3;
        private System.Windows.Forms.NumericUpDown nudXicon2;
        private System.Windows.Forms.NumericUpDown nudXicon1;
        private System.Windows.Forms.ContextMenuStrip cmsEnlargeIcon;
        private System.Windows.Forms.ToolStripMenuItem tsmiCancelHsAdjustment;
        private System.Windows.Forms.CheckBox chkShowHotSpots;
        private System.Windows.Forms.Timer timerCursorHideLag;
        private System.Windows.Forms.ComboBox cboAudios2;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Button btnPlayAudio2;
        private TextBoxPrompt txtAudioPath2;
        private System.Windows.Forms.Button btnDelUserMP;
        private System.Windows.Forms.Button btnImportUserMP;
        private System.Windows.Forms.Button btnAddUserMP;
        private System.Windows.Forms.Button btnApplyHotSpots;
        private System.Windows.Forms.NumericUpDown nudLmbLag2;
        private System.Windows.Forms.NumericUpDown nudLmbLag;
        private System.Windows.Forms.Timer timerCursorShowLag;
        private System.Windows.Forms.Button btnTopMost;
        private System.Windows.Forms.ToolStripMenuItem tsmiIntroTAD;
        private System.Windows.Forms.ToolStripMenuItem tsmiVersion;
        private System.Windows.Forms.ToolStripMenuItem tsmiReleaseNote;
        private System.Windows.Forms.ToolStripMenuItem tsmiCheckUpdate;
        private System.Windows.Forms.ToolStripMenuItem tsmiBatchRename;
        private System.Windows.Forms.ToolStripMenuItem tsmiBatchResize;
        private System.Windows.Forms.ToolStripMenuItem tsmiIntroNIC;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem tsmiSetup;
        private System.Windows.Forms.ToolStripMenuItem tsmiLidLogin;
        private System.Windows.Forms.CheckBox chkAudioOn;
        private System.Windows.Forms.ToolStripMenuItem tsmiIntroPWS;
        private System.Windows.Forms.ToolStripMenuItem tsmiOtherSolutions;
    }
}
