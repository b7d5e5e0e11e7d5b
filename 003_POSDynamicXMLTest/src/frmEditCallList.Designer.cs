namespace POSDynamicXMLTest
{
    partial class frmEditCallList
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
            this.lstCalls = new System.Windows.Forms.ListBox();
            this.pnlCall = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.txtComment = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cboCommand = new System.Windows.Forms.ComboBox();
            this.chkIsTestExtensionMethod = new System.Windows.Forms.CheckBox();
            this.label3 = new System.Windows.Forms.Label();
            this.txtInstance = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txtExpectedReturn = new System.Windows.Forms.TextBox();
            this.grdParameters = new System.Windows.Forms.DataGridView();
            this.colParameter = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colIn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colOut = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cmdNew = new System.Windows.Forms.Button();
            this.cmdCopy = new System.Windows.Forms.Button();
            this.cmdPaste = new System.Windows.Forms.Button();
            this.cmdDelete = new System.Windows.Forms.Button();
            this.cmdSave = new System.Windows.Forms.Button();
            this.cmdCancel = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.grdParameters)).BeginInit();
            this.pnlCall.SuspendLayout();
            this.SuspendLayout();
            // 
            // lstCalls
            // 
            this.lstCalls.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)));
            this.lstCalls.FormattingEnabled = true;
            this.lstCalls.Location = new System.Drawing.Point(12, 12);
            this.lstCalls.Name = "lstCalls";
            this.lstCalls.Size = new System.Drawing.Size(260, 394);
            this.lstCalls.TabIndex = 0;
            this.lstCalls.Format += new System.Windows.Forms.ListControlConvertEventHandler(this.lstCalls_Format);
            this.lstCalls.SelectedIndexChanged += new System.EventHandler(this.lstCalls_SelectedIndexChanged);
            // 
            // pnlCall
            // 
            this.pnlCall.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlCall.Controls.Add(this.label1);
            this.pnlCall.Controls.Add(this.txtComment);
            this.pnlCall.Controls.Add(this.label2);
            this.pnlCall.Controls.Add(this.cboCommand);
            this.pnlCall.Controls.Add(this.chkIsTestExtensionMethod);
            this.pnlCall.Controls.Add(this.label3);
            this.pnlCall.Controls.Add(this.txtInstance);
            this.pnlCall.Controls.Add(this.label4);
            this.pnlCall.Controls.Add(this.txtExpectedReturn);
            this.pnlCall.Controls.Add(this.grdParameters);
            this.pnlCall.Location = new System.Drawing.Point(282, 12);
            this.pnlCall.Name = "pnlCall";
            this.pnlCall.Size = new System.Drawing.Size(560, 394);
            this.pnlCall.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(0, 6);
            this.label1.Name = "label1";
            this.label1.Text = "Kommentar";
            // 
            // txtComment
            // 
            this.txtComment.Location = new System.Drawing.Point(110, 3);
            this.txtComment.Name = "txtComment";
            this.txtComment.Size = new System.Drawing.Size(440, 20);
            this.txtComment.TabIndex = 1;
            this.txtComment.TextChanged += new System.EventHandler(this.txtComment_TextChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(0, 34);
            this.label2.Name = "label2";
            this.label2.Text = "Command";
            // 
            // cboCommand
            // 
            this.cboCommand.FormattingEnabled = true;
            this.cboCommand.Location = new System.Drawing.Point(110, 31);
            this.cboCommand.Name = "cboCommand";
            this.cboCommand.Size = new System.Drawing.Size(250, 21);
            this.cboCommand.TabIndex = 2;
            this.cboCommand.TextChanged += new System.EventHandler(this.cboCommand_TextChanged);
            // 
            // chkIsTestExtensionMethod
            // 
            this.chkIsTestExtensionMethod.AutoSize = true;
            this.chkIsTestExtensionMethod.Location = new System.Drawing.Point(375, 33);
            this.chkIsTestExtensionMethod.Name = "chkIsTestExtensionMethod";
            this.chkIsTestExtensionMethod.TabIndex = 3;
            this.chkIsTestExtensionMethod.Text = "Test extension";
            this.chkIsTestExtensionMethod.UseVisualStyleBackColor = true;
            this.chkIsTestExtensionMethod.CheckedChanged += new System.EventHandler(this.chkIsTestExtensionMethod_CheckedChanged);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(0, 62);
            this.label3.Name = "label3";
            this.label3.Text = "Instance";
            // 
            // txtInstance
            // 
            this.txtInstance.Location = new System.Drawing.Point(110, 59);
            this.txtInstance.Name = "txtInstance";
            this.txtInstance.Size = new System.Drawing.Size(60, 20);
            this.txtInstance.TabIndex = 4;
            this.txtInstance.TextChanged += new System.EventHandler(this.txtInstance_TextChanged);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(190, 62);
            this.label4.Name = "label4";
            this.label4.Text = "Expected return";
            // 
            // txtExpectedReturn
            // 
            this.txtExpectedReturn.Location = new System.Drawing.Point(300, 59);
            this.txtExpectedReturn.Name = "txtExpectedReturn";
            this.txtExpectedReturn.Size = new System.Drawing.Size(60, 20);
            this.txtExpectedReturn.TabIndex = 5;
            this.txtExpectedReturn.TextChanged += new System.EventHandler(this.txtExpectedReturn_TextChanged);
            // 
            // grdParameters
            // 
            this.grdParameters.AllowUserToAddRows = false;
            this.grdParameters.AllowUserToDeleteRows = false;
            this.grdParameters.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.grdParameters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdParameters.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colParameter,
            this.colIn,
            this.colOut});
            this.grdParameters.Location = new System.Drawing.Point(0, 90);
            this.grdParameters.Name = "grdParameters";
            this.grdParameters.Size = new System.Drawing.Size(560, 304);
            this.grdParameters.TabIndex = 6;
            this.grdParameters.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdParameters_CellValueChanged);
            // 
            // colParameter
            // 
            this.colParameter.HeaderText = "Parameter";
            this.colParameter.Name = "colParameter";
            this.colParameter.ReadOnly = true;
            this.colParameter.Width = 150;
            // 
            // colIn
            // 
            this.colIn.HeaderText = "IN";
            this.colIn.Name = "colIn";
            this.colIn.Width = 180;
            // 
            // colOut
            // 
            this.colOut.HeaderText = "Expected OUT";
            this.colOut.Name = "colOut";
            this.colOut.Width = 180;
            // 
            // cmdNew
            // 
            this.cmdNew.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdNew.Location = new System.Drawing.Point(12, 416);
            this.cmdNew.Name = "cmdNew";
            this.cmdNew.Size = new System.Drawing.Size(60, 23);
            this.cmdNew.TabIndex = 7;
            this.cmdNew.Text = "&New";
            this.cmdNew.UseVisualStyleBackColor = true;
            this.cmdNew.Click += new System.EventHandler(this.cmdNew_Click);
            // 
            // cmdCopy
            // 
            this.cmdCopy.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdCopy.Location = new System.Drawing.Point(78, 416);
            this.cmdCopy.Name = "cmdCopy";
            this.cmdCopy.Size = new System.Drawing.Size(60, 23);
            this.cmdCopy.TabIndex = 8;
            this.cmdCopy.Text = "Cop&y";
            this.cmdCopy.UseVisualStyleBackColor = true;
            this.cmdCopy.Click += new System.EventHandler(this.cmdCopy_Click);
            // 
            // cmdPaste
            // 
            this.cmdPaste.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdPaste.Location = new System.Drawing.Point(144, 416);
            this.cmdPaste.Name = "cmdPaste";
            this.cmdPaste.Size = new System.Drawing.Size(60, 23);
            this.cmdPaste.TabIndex = 9;
            this.cmdPaste.Text = "&Insert";
            this.cmdPaste.UseVisualStyleBackColor = true;
            this.cmdPaste.Click += new System.EventHandler(this.cmdPaste_Click);
            // 
            // cmdDelete
            // 
            this.cmdDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdDelete.Location = new System.Drawing.Point(210, 416);
            this.cmdDelete.Name = "cmdDelete";
            this.cmdDelete.Size = new System.Drawing.Size(62, 23);
            this.cmdDelete.TabIndex = 10;
            this.cmdDelete.Text = "&Delete";
            this.cmdDelete.UseVisualStyleBackColor = true;
            this.cmdDelete.Click += new System.EventHandler(this.cmdDelete_Click);
            // 
            // cmdSave
            // 
            this.cmdSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdSave.Location = new System.Drawing.Point(686, 416);
            this.cmdSave.Name = "cmdSave";
            this.cmdSave.Size = new System.Drawing.Size(75, 23);
            this.cmdSave.TabIndex = 11;
            this.cmdSave.Text = "&Save";
            this.cmdSave.UseVisualStyleBackColor = true;
            this.cmdSave.Click += new System.EventHandler(this.cmdSave_Click);
            // 
            // cmdCancel
            // 
            this.cmdCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdCancel.Location = new System.Drawing.Point(767, 416);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(75, 23);
            this.cmdCancel.TabIndex = 12;
            this.cmdCancel.Text = "&Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            // 
            // frmEditCallList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(854, 451);
            this.Controls.Add(this.lstCalls);
            this.Controls.Add(this.pnlCall);
            this.Controls.Add(this.cmdNew);
            this.Controls.Add(this.cmdCopy);
            this.Controls.Add(this.cmdPaste);
            this.Controls.Add(this.cmdDelete);
            this.Controls.Add(this.cmdSave);
            this.Controls.Add(this.cmdCancel);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmEditCallList";
            this.Text = "Edit Calls";
            ((System.ComponentModel.ISupportInitialize)(this.grdParameters)).EndInit();
            this.pnlCall.ResumeLayout(false);
            this.pnlCall.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ListBox lstCalls;
        private System.Windows.Forms.Panel pnlCall;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtComment;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cboCommand;
        private System.Windows.Forms.CheckBox chkIsTestExtensionMethod;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtInstance;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtExpectedReturn;
        private System.Windows.Forms.DataGridView grdParameters;
        private System.Windows.Forms.DataGridViewTextBoxColumn colParameter;
        private System.Windows.Forms.DataGridViewTextBoxColumn colIn;
        private System.Windows.Forms.DataGridViewTextBoxColumn colOut;
        private System.Windows.Forms.Button cmdNew;
        private System.Windows.Forms.Button cmdCopy;
        private System.Windows.Forms.Button cmdPaste;
        private System.Windows.Forms.Button cmdDelete;
        private System.Windows.Forms.Button cmdSave;
        private System.Windows.Forms.Button cmdCancel;
    }
}
