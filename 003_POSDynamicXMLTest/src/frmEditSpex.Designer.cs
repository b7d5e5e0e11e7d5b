namespace POSDynamicXMLTest
{
    partial class frmEditSpex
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
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.grdTestSpex = new System.Windows.Forms.DataGridView();
            this.Kommentar = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colInitCalls = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPreTest = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colTests = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPost = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colExit = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ctxEditSpex = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuCreateSingleTest = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuCopySingleTest = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuPasteSingleTest = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDeleteSingleTest = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuCutSingleTest = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEditCalls = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSelectCallsFile = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDeleteCallsFile = new System.Windows.Forms.ToolStripMenuItem();
            this.cboSelectProgID = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cmdSave = new System.Windows.Forms.Button();
            this.cmdCancel = new System.Windows.Forms.Button();
            this.cmdSaveAndQuit = new System.Windows.Forms.Button();
            this.cmdValidate = new System.Windows.Forms.Button();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.mnuMoveUp = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMoveDown = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.grdTestSpex)).BeginInit();
            this.ctxEditSpex.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 14);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(64, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Filename: ";
            // 
            // grdTestSpex
            // 
            this.grdTestSpex.AllowUserToAddRows = false;
            this.grdTestSpex.AllowUserToDeleteRows = false;
            this.grdTestSpex.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.grdTestSpex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdTestSpex.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Kommentar,
            this.colInitCalls,
            this.colPreTest,
            this.colTests,
            this.colPost,
            this.colExit});
            this.grdTestSpex.ContextMenuStrip = this.ctxEditSpex;
            this.grdTestSpex.Location = new System.Drawing.Point(15, 89);
            this.grdTestSpex.MultiSelect = false;
            this.grdTestSpex.Name = "grdTestSpex";
            this.grdTestSpex.Size = new System.Drawing.Size(1290, 366);
            this.grdTestSpex.TabIndex = 3;
            this.grdTestSpex.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdTestSpex_CellDoubleClick);
            this.grdTestSpex.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.grdTestSpex_CellMouseDown);
            // 
            // Kommentar
            // 
            this.Kommentar.DataPropertyName = "Comment";
            this.Kommentar.HeaderText = "Kommentar";
            this.Kommentar.Name = "Kommentar";
            this.Kommentar.Width = 200;
            // 
            // colInitCalls
            // 
            this.colInitCalls.DataPropertyName = "InitCallsPath";
            this.colInitCalls.HeaderText = "Init Calls";
            this.colInitCalls.Name = "colInitCalls";
            this.colInitCalls.ReadOnly = true;
            this.colInitCalls.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colInitCalls.Width = 200;
            // 
            // colPreTest
            // 
            this.colPreTest.DataPropertyName = "PreTestCallsPath";
            this.colPreTest.HeaderText = "Pre Test";
            this.colPreTest.Name = "colPreTest";
            this.colPreTest.ReadOnly = true;
            this.colPreTest.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colPreTest.Width = 200;
            // 
            // colTests
            // 
            this.colTests.DataPropertyName = "TestCallsPath";
            this.colTests.HeaderText = "Tests";
            this.colTests.Name = "colTests";
            this.colTests.ReadOnly = true;
            this.colTests.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colTests.Width = 200;
            // 
            // colPost
            // 
            this.colPost.DataPropertyName = "PostTestCallsPath";
            this.colPost.HeaderText = "Post";
            this.colPost.Name = "colPost";
            this.colPost.ReadOnly = true;
            this.colPost.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colPost.Width = 200;
            // 
            // colExit
            // 
            this.colExit.DataPropertyName = "ExitCallsPath";
            this.colExit.HeaderText = "Exit";
            this.colExit.Name = "colExit";
            this.colExit.ReadOnly = true;
            this.colExit.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colExit.Width = 200;
            // 
            // ctxEditSpex
            // 
            this.ctxEditSpex.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuCreateSingleTest,
            this.mnuCopySingleTest,
            this.mnuPasteSingleTest,
            this.mnuDeleteSingleTest,
            this.mnuCutSingleTest,
            this.mnuEditCalls,
            this.mnuSelectCallsFile,
            this.mnuDeleteCallsFile,
            this.mnuMoveUp,
            this.mnuMoveDown});
            this.ctxEditSpex.Name = "ctxEditSpex";
            this.ctxEditSpex.Size = new System.Drawing.Size(215, 246);
            this.ctxEditSpex.Opening += new System.ComponentModel.CancelEventHandler(this.ctxEditSpex_Opening);
            // 
            // mnuCreateSingleTest
            // 
            this.mnuCreateSingleTest.Name = "mnuCreateSingleTest";
            this.mnuCreateSingleTest.Size = new System.Drawing.Size(214, 22);
            this.mnuCreateSingleTest.Text = "&New";
            this.mnuCreateSingleTest.Click += new System.EventHandler(this.mnuCreateSingleTest_Click);
            // 
            // mnuCopySingleTest
            // 
            this.mnuCopySingleTest.Name = "mnuCopySingleTest";
            this.mnuCopySingleTest.Size = new System.Drawing.Size(214, 22);
            this.mnuCopySingleTest.Text = "&Copy";
            this.mnuCopySingleTest.Click += new System.EventHandler(this.mnuCopySingleTest_Click);
            // 
            // mnuPasteSingleTest
            // 
            this.mnuPasteSingleTest.Name = "mnuPasteSingleTest";
            this.mnuPasteSingleTest.Size = new System.Drawing.Size(214, 22);
            this.mnuPasteSingleTest.Text = "&Insert";
            this.mnuPasteSingleTest.Click += new System.EventHandler(this.mnuPasteSingleTest_Click);
            // 
            // mnuDeleteSingleTest
            // 
            this.mnuDeleteSingleTest.Name = "mnuDeleteSingleTest";
            this.mnuDeleteSingleTest.Size = new System.Drawing.Size(214, 22);
            this.mnuDeleteSingleTest.Text = "&Delete";
            this.mnuDeleteSingleTest.Click += new System.EventHandler(this.mnuDeleteSingleTest_Click);
            // 
            // mnuCutSingleTest
            // 
            this.mnuCutSingleTest.Name = "mnuCutSingleTest";
            this.mnuCutSingleTest.Size = new System.Drawing.Size(214, 22);
            this.mnuCutSingleTest.Text = "&Cut";
            this.mnuCutSingleTest.Click += new System.EventHandler(this.mnuCutSingleTest_Click);
            // 
            // mnuEditCalls
            // 
            this.mnuEditCalls.Name = "mnuEditCalls";
            this.mnuEditCalls.Size = new System.Drawing.Size(214, 22);
            this.mnuEditCalls.Text = "Edit Calls";
            this.mnuEditCalls.Click += new System.EventHandler(this.mnuEditCalls_Click);
            // 
            // mnuSelectCallsFile
            // 
            this.mnuSelectCallsFile.Name = "mnuSelectCallsFile";
            this.mnuSelectCallsFile.Size = new System.Drawing.Size(214, 22);
            this.mnuSelectCallsFile.Text = "Select/Create CallsFile";
            this.mnuSelectCallsFile.Click += new System.EventHandler(this.mnuSelectCallsFile_Click);
            // 
            // mnuDeleteCallsFile
            // 
            this.mnuDeleteCallsFile.Name = "mnuDeleteCallsFile";
            this.mnuDeleteCallsFile.Size = new System.Drawing.Size(214, 22);
            this.mnuDeleteCallsFile.Text = "Delete Link to CallsFile";
            this.mnuDeleteCallsFile.Click += new System.EventHandler(this.mnuDeleteCallsFile_Click);
            // 
            // cboSelectProgID
            // 
            this.cboSelectProgID.FormattingEnabled = true;
            this.cboSelectProgID.Items.AddRange(new object[] {
            "IxnenorOPOS.POSPrinterCtrl",
            "IxnenorOPOS.POSScaleCtrl",
            "IxnenorOPOS.POSCashDrawerCtrl"});
            this.cboSelectProgID.Location = new System.Drawing.Point(82, 44);
            this.cboSelectProgID.Name = "cboSelectProgID";
            this.cboSelectProgID.Size = new System.Drawing.Size(174, 21);
            this.cboSelectProgID.TabIndex = 5;
            this.cboSelectProgID.SelectedIndexChanged += new System.EventHandler(this.cboSelectProgID_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(15, 47);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(40, 13);
            this.label2.TabIndex = 6;
            this.label2.Text = "ProgID";
            // 
            // cmdSave
            // 
            this.cmdSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdSave.Location = new System.Drawing.Point(1068, 472);
            this.cmdSave.Name = "cmdSave";
            this.cmdSave.Size = new System.Drawing.Size(75, 23);
            this.cmdSave.TabIndex = 17;
            this.cmdSave.Text = "&Save";
            this.cmdSave.UseVisualStyleBackColor = true;
            this.cmdSave.Click += new System.EventHandler(this.cmdSave_Click);
            // 
            // cmdCancel
            // 
            this.cmdCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdCancel.Location = new System.Drawing.Point(1149, 472);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(75, 23);
            this.cmdCancel.TabIndex = 16;
            this.cmdCancel.Text = "&Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            // 
            // cmdSaveAndQuit
            // 
            this.cmdSaveAndQuit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdSaveAndQuit.Location = new System.Drawing.Point(1230, 472);
            this.cmdSaveAndQuit.Name = "cmdSaveAndQuit";
            this.cmdSaveAndQuit.Size = new System.Drawing.Size(75, 23);
            this.cmdSaveAndQuit.TabIndex = 15;
            this.cmdSaveAndQuit.Text = "&OK";
            this.cmdSaveAndQuit.UseVisualStyleBackColor = true;
            this.cmdSaveAndQuit.Click += new System.EventHandler(this.cmdSaveAndQuit_Click);
            // 
            // cmdValidate
            // 
            this.cmdValidate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdValidate.Location = new System.Drawing.Point(987, 472);
            this.cmdValidate.Name = "cmdValidate";
            this.cmdValidate.Size = new System.Drawing.Size(75, 23);
            this.cmdValidate.TabIndex = 18;
            this.cmdValidate.Text = "Validate";
            this.cmdValidate.UseVisualStyleBackColor = true;
            this.cmdValidate.Click += new System.EventHandler(this.cmdValidate_Click);
            // 
            // txtFileName
            // 
            this.txtFileName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFileName.Location = new System.Drawing.Point(82, 11);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(1223, 20);
            this.txtFileName.TabIndex = 19;
            this.txtFileName.TabStop = false;
            // 
            // mnuMoveUp
            // 
            this.mnuMoveUp.Name = "mnuMoveUp";
            this.mnuMoveUp.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Up)));
            this.mnuMoveUp.Size = new System.Drawing.Size(214, 22);
            this.mnuMoveUp.Text = "Up";
            this.mnuMoveUp.Click += new System.EventHandler(this.mnuMoveUp_Click);
            // 
            // mnuMoveDown
            // 
            this.mnuMoveDown.Name = "mnuMoveDown";
            this.mnuMoveDown.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Down)));
            this.mnuMoveDown.Size = new System.Drawing.Size(214, 22);
            this.mnuMoveDown.Text = "Down";
            this.mnuMoveDown.Click += new System.EventHandler(this.mnuMoveDown_Click);
            // 
            // frmEditSpex
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1317, 507);
            this.Controls.Add(this.txtFileName);
            this.Controls.Add(this.cmdSave);
            this.Controls.Add(this.cmdValidate);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this.cmdSaveAndQuit);
            this.Controls.Add(this.grdTestSpex);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.cboSelectProgID);
            this.Controls.Add(this.label1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmEditSpex";
            this.Text = "Edit Testspecification";
            this.Shown += new System.EventHandler(this.frmEditSpex_Shown);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmEditSpex_FormClosing);
            ((System.ComponentModel.ISupportInitialize)(this.grdTestSpex)).EndInit();
            this.ctxEditSpex.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.DataGridView grdTestSpex;
        private System.Windows.Forms.ContextMenuStrip ctxEditSpex;
        private System.Windows.Forms.ToolStripMenuItem mnuCreateSingleTest;
        private System.Windows.Forms.ToolStripMenuItem mnuCopySingleTest;
        private System.Windows.Forms.ToolStripMenuItem mnuPasteSingleTest;
        private System.Windows.Forms.ToolStripMenuItem mnuDeleteSingleTest;
        private System.Windows.Forms.ToolStripMenuItem mnuCutSingleTest;
        private System.Windows.Forms.DataGridViewTextBoxColumn Kommentar;
        private System.Windows.Forms.DataGridViewTextBoxColumn colInitCalls;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPreTest;
        private System.Windows.Forms.DataGridViewTextBoxColumn colTests;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPost;
        private System.Windows.Forms.DataGridViewTextBoxColumn colExit;
        private System.Windows.Forms.ToolStripMenuItem mnuEditCalls;
        private System.Windows.Forms.ComboBox cboSelectProgID;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button cmdSave;
        private System.Windows.Forms.Button cmdCancel;
        private System.Windows.Forms.Button cmdSaveAndQuit;
        private System.Windows.Forms.ToolStripMenuItem mnuSelectCallsFile;
        private System.Windows.Forms.Button cmdValidate;
        private System.Windows.Forms.ToolStripMenuItem mnuDeleteCallsFile;
        private System.Windows.Forms.TextBox txtFileName;
        private System.Windows.Forms.ToolStripMenuItem mnuMoveUp;
        private System.Windows.Forms.ToolStripMenuItem mnuMoveDown;
    }
}
