/*
 * Main window of the test tool: the user picks a test specification XML file and an optional INI
 * file, then either runs the test engine or opens the specification in an editor. A run builds a
 * TestEngine from the path, copies the checkbox and INI path into it, and subscribes to
 * TestStepCompleted. It then calls Start and Stop, and each step event becomes one row in the
 * results list. Double-clicking a row shows that row's description in a details dialog. The last
 * specification path and the window bounds are read from the current user's registry in the
 * constructor and written back when the form closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using POSDynamicXMLTest.TestEngine;


namespace POSDynamicXMLTest
{
	/// <summary>
	/// frmMain ist die Klasse für das Hauptfenster von POSDynamicXMLTest.
	/// </summary>
	public class frmMain : System.Windows.Forms.Form
	{
		/// <summary>
		/// Each row is built from one step event. Its three cells follow the column order State,
		/// Duration, Description, and lvwResults_DoubleClick reads the description back by index 2,
		/// so this order must be kept.
		/// </summary>
		private class EngineEventListViewEntry : System.Windows.Forms.ListViewItem
		{
			#region Construction
            public EngineEventListViewEntry(TestStepStatusEvent eventData)
                : base(new string [] 
						{ eventData.Status.ToString(), eventData.Duration.ToString(), eventData.Description }
					  ) 
            {
            }

			#endregion
		}

		/// <summary>
		/// Key in the current user hive that stores the last specification path; its frmMain subkey
		/// stores the window position and size.
		/// </summary>
		private const string RegistryKeyBasePOSDynamicXMLTool = @"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool";
		private const string RegistryValueLastTestSpexFile = "LastTestSpec";

		private System.Windows.Forms.ListView lvwResults;
		private System.Windows.Forms.Button cmdSelectTestFile;
		private System.Windows.Forms.TextBox txtTestFilePath;
		private System.Windows.Forms.Label lblSelectTestFilePath;
		private System.Windows.Forms.Label lblResults;
		private System.Windows.Forms.Button cmdStartTest;
		private System.Windows.Forms.Button cmdClear;
		private System.Windows.Forms.ColumnHeader columnHeader1;
		private System.Windows.Forms.ColumnHeader columnHeader2;
		private System.Windows.Forms.ColumnHeader columnHeader3;
		private System.Windows.Forms.Button cmdEditSpex;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.CheckBox chkGenerateSourceCode;
		private System.Windows.Forms.Label lblSelectDriverINIFile;
		private System.Windows.Forms.TextBox txtDriverINIFile;
		private System.Windows.Forms.Button cmdSelectDriverINIFile;
		/// <summary>
		/// Erforderliche Designervariable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Konstruktor für frmMain
		/// </summary>
		public frmMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// The last argument is returned when the value is missing; when the key itself does
			// not exist GetValue returns null.
			string testSpexPath = (string)Microsoft.Win32.Registry.GetValue(
				RegistryKeyBasePOSDynamicXMLTool, 
				RegistryValueLastTestSpexFile,
				"");
			txtTestFilePath.Text = testSpexPath;
			// get last useed position and size
			if(!DesignMode)
			{
				// If the frmMain subkey is absent, GetValue returns null and the int cast throws.
				// The empty catch then keeps the designer's size and start position.
				try
				{
				Location = new Point((int)
					Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "XPos", 0),
					(int)Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "YPos", 0));
				Size = new Size((int)Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "Width", 659), 
					(int)Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "Height", 508));
				// Without Manual, the form's default start position would replace the restored
				// Location when the window is shown.
				StartPosition = FormStartPosition.Manual;
				}
				catch(Exception)
				{
				}

			}
		}


		private void cmdSelectTestFile_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog dlg = new OpenFileDialog();
			dlg.Filter = "*.xml|*.xml";
			// A name that does not exist yet is accepted, so cmdEditSpex_Click can offer to create
			// it as a new specification.
			dlg.CheckFileExists = false;
			dlg.CheckPathExists = true;

			if(!String.IsNullOrEmpty(txtTestFilePath.Text))
			{
				// get current path
				string currentDir = System.IO.Path.GetDirectoryName(txtTestFilePath.Text);
				if(System.IO.Directory.Exists(currentDir))
				{
					dlg.InitialDirectory = currentDir;
				}
			}
			if(dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
			{
				txtTestFilePath.Text = dlg.FileName;
				// The INI box is filled only when it is empty, using the first entry GetFiles
				// returns for the specification's folder; a path already chosen is never
				// overwritten.
				if(String.IsNullOrEmpty(txtDriverINIFile.Text))
				{
					// nimm das erste ini file
					string[] iniFiles = System.IO.Directory.GetFiles(
						System.IO.Path.GetDirectoryName(dlg.FileName), 
						"*.ini",
						System.IO.SearchOption.TopDirectoryOnly);
					if(iniFiles.Length > 0)
					{
						txtDriverINIFile.Text = iniFiles[0];
					}
				}
			}
		}


		private void cmdSelectDriverINIFile_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog dlg = new OpenFileDialog();
			dlg.Filter = "*.ini|*.ini";
			dlg.CheckFileExists = true;
			dlg.CheckPathExists = true;

			// The dialog opens in the folder of the current INI file, or else of the specification
			// file. A path with no folder part gives null or empty from GetDirectoryName, and the
			// check below then leaves the default directory.
			string dir = this.txtDriverINIFile.Text;
			if(String.IsNullOrEmpty(dir))
			{
				dir = this.txtTestFilePath.Text;
			}
			if(!String.IsNullOrEmpty(dir))
			{
				// get current path
				string currentDir = System.IO.Path.GetDirectoryName(dir);
				if(!String.IsNullOrEmpty(currentDir))
				{
					if(System.IO.Directory.Exists(currentDir))
					{
						dlg.InitialDirectory = currentDir;
					}
				}
			}
			if(dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
			{
				this.txtDriverINIFile.Text = dlg.FileName;
			}
		}

		private void cmdStartTest_Click(object sender, System.EventArgs e)
		{
			// The button stays disabled while Start and Stop run on this thread, which blocks a
			// second run from being started meanwhile.
			cmdStartTest.Enabled = false;
			TestEngine.TestEngine engine = new TestEngine.TestEngine(txtTestFilePath.Text, "");
			engine.GenerateSourceCode = chkGenerateSourceCode.Checked;
			engine.DriverINIFileToUse = this.txtDriverINIFile.Text;
			// The handler must be attached before Start, or steps reported during the run would
			// add no rows.
			engine.TestStepCompleted += new EventHandler<TestStepStatusEvent>(TestEngine_TestStepCompleted);
			engine.Start();
			engine.Stop();
			// Now we can re-enable it
			cmdStartTest.Enabled = true;
		}

		private void TestEngine_TestStepCompleted(object sender, TestStepStatusEvent e)
		{
			// Rows are appended and never replaced, so results from several runs pile up until
			// cmdClear_Click empties the list.
			lvwResults.Items.Add(new EngineEventListViewEntry(e));
		}

		private void cmdClear_Click(object sender, System.EventArgs e)
		{
			lvwResults.Items.Clear();
		}

		private void cmdEditSpex_Click(object sender, System.EventArgs e)
		{
			// check if a specex should be editted/or created
			// a specex should ONLY be created at a driver place!
			// e.g. Dls/Posiflex/*.xml
			bool startValidation = false;

			string parentDirPath = String.IsNullOrWhiteSpace(txtTestFilePath.Text) ? null : System.IO.Path.GetDirectoryName(txtTestFilePath.Text);
			// For "C:\spec.xml", GetDirectoryName yields "C:\" (3 characters), which is rejected.
			// For "C:\Dls\spec.xml" it yields "C:\Dls" (6 characters), which passes. An empty path,
			// or a root that has no parent, is rejected the same way.
			if(String.IsNullOrEmpty(parentDirPath) || parentDirPath.Length < 4)
			{
				// it is a Spex in the root directory, we do not want that
				MessageBox.Show("Testspezifikationen im Wurzelverzeichnis sind nicht möglich");
			}
			else
			{
				// A missing file is not an error here: Yes goes on with the same path so a new
				// specification can be created, and No leaves without opening anything.
				if(!System.IO.File.Exists(txtTestFilePath.Text))
				{
					if(MessageBox.Show("Die angegebene Datei existiert nicht, soll eine neue Testspezifikation angelegt werden?", "Neue Testspezifikation", MessageBoxButtons.YesNo) == DialogResult.No)
					{
						return;
					}
				}
				// The editor opens only after InitializeSequence succeeds.
				// ComponentNotPresentException reports the ProgID that could not be loaded; any
				// other exception is not caught here.
				TestEngine.TestEngine engine = new TestEngine.TestEngine(txtTestFilePath.Text, "");
				try
				{
					engine.InitializeSequence();
					startValidation = true;
				}
				catch(POSDynamicXMLTest.TestEngine.ComponentNotPresentException ex)
				{
					MessageBox.Show("Die Komponente für " + ex.ProgID + " konnte nicht geladen werden. Prüfen Sie die Installation!");
				}

				if(startValidation)
				{
					// The editor gets the engine instance that was just initialized. A form shown
					// with ShowDialog is not disposed when it closes, hence the explicit Dispose.
					frmEditSpex specForm = new frmEditSpex(txtTestFilePath.Text, engine);
					specForm.ShowDialog();
					specForm.Dispose();
				}
			}
		}

		private void frmMain_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			try
			{
				// All registry writes share one try, so if writing the path fails the window
				// bounds are not saved either.
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool, 
					RegistryValueLastTestSpexFile, txtTestFilePath.Text,
					Microsoft.Win32.RegistryValueKind.String);
				// A minimized or maximized window stores the bounds it has in its normal state.
				Rectangle bounds = WindowState == FormWindowState.Normal ? Bounds : RestoreBounds;
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "XPos", 
					bounds.X, Microsoft.Win32.RegistryValueKind.DWord);
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "YPos", 
					bounds.Y, Microsoft.Win32.RegistryValueKind.DWord);
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "Width", 
					bounds.Width, Microsoft.Win32.RegistryValueKind.DWord);
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmMain", "Height", 
					bounds.Height, Microsoft.Win32.RegistryValueKind.DWord);
			}
			catch(Exception)
			{
				// no error handling is required,
				// the operation will fail if there are no rights for writing the registry
			}
		}

		private void lvwResults_DoubleClick(object sender, System.EventArgs e)
		{
			if(this.lvwResults.SelectedItems != null && this.lvwResults.SelectedItems.Count > 0)
			{
				// Index 2 is the Description cell set by EngineEventListViewEntry; only the first
				// selected row is shown.
				frmDetailsCheck frm = new frmDetailsCheck(this.lvwResults.SelectedItems[0].SubItems[2].Text);
				frm.ShowDialog();
				frm.Dispose();
			}
		}

		#region Dispose

		/// <summary>
		/// Bereinigen der verwendeten Ressourcen.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components is disposed only on an explicit Dispose, not on the finalizer path.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Vom Windows Form-Designer generierter Code
		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung.
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			this.lvwResults = new System.Windows.Forms.ListView();
			this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
			this.cmdSelectTestFile = new System.Windows.Forms.Button();
			this.txtTestFilePath = new System.Windows.Forms.TextBox();
			this.lblSelectTestFilePath = new System.Windows.Forms.Label();
			this.lblResults = new System.Windows.Forms.Label();
			this.cmdStartTest = new System.Windows.Forms.Button();
			this.cmdClear = new System.Windows.Forms.Button();
			this.cmdEditSpex = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.chkGenerateSourceCode = new System.Windows.Forms.CheckBox();
			this.lblSelectDriverINIFile = new System.Windows.Forms.Label();
			this.txtDriverINIFile = new System.Windows.Forms.TextBox();
			this.cmdSelectDriverINIFile = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lvwResults
			// 
			this.lvwResults.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.lvwResults.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																						 this.columnHeader1,
																						 this.columnHeader2,
																						 this.columnHeader3});
			this.lvwResults.FullRowSelect = true;
			this.lvwResults.ImeMode = System.Windows.Forms.ImeMode.On;
			this.lvwResults.Location = new System.Drawing.Point(12, 145);
			this.lvwResults.Name = "lvwResults";
			this.lvwResults.ShowItemToolTips = true;
			this.lvwResults.Size = new System.Drawing.Size(619, 351);
			this.lvwResults.TabIndex = 0;
			this.lvwResults.UseCompatibleStateImageBehavior = false;
			this.lvwResults.View = System.Windows.Forms.View.Details;
			this.lvwResults.DoubleClick += new System.EventHandler(this.lvwResults_DoubleClick);
			// 
			// columnHeader1
			// 
			this.columnHeader1.Text = "State";
			this.columnHeader1.Width = 96;
			// 
			// columnHeader2
			// 
			this.columnHeader2.Text = "Duration";
			this.columnHeader2.Width = 121;
			// 
			// columnHeader3
			// 
			this.columnHeader3.Text = "Description";
			this.columnHeader3.Width = 403;
			// 
			// cmdSelectTestFile
			// 
			this.cmdSelectTestFile.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdSelectTestFile.Location = new System.Drawing.Point(603, 26);
			this.cmdSelectTestFile.Name = "cmdSelectTestFile";
			this.cmdSelectTestFile.Size = new System.Drawing.Size(27, 23);
			this.cmdSelectTestFile.TabIndex = 1;
			this.cmdSelectTestFile.Text = "...";
			this.cmdSelectTestFile.UseVisualStyleBackColor = true;
			this.cmdSelectTestFile.Click += new System.EventHandler(this.cmdSelectTestFile_Click);
			// 
			// txtTestFilePath
			// 
			this.txtTestFilePath.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.txtTestFilePath.Location = new System.Drawing.Point(12, 26);
			this.txtTestFilePath.Name = "txtTestFilePath";
			this.txtTestFilePath.Size = new System.Drawing.Size(585, 20);
			this.txtTestFilePath.TabIndex = 2;
			this.txtTestFilePath.Text = @"C:\CyveMex\Norririo\Projects\Ixnenor\Source\OEM\OEMScale\opos\POSDynamicXMLTest\Samples\test_ref001_ticket.xml";
			// 
			// lblSelectTestFilePath
			// 
			this.lblSelectTestFilePath.AutoSize = true;
			this.lblSelectTestFilePath.Location = new System.Drawing.Point(13, 7);
			this.lblSelectTestFilePath.Name = "lblSelectTestFilePath";
			this.lblSelectTestFilePath.Size = new System.Drawing.Size(117, 13);
			this.lblSelectTestFilePath.TabIndex = 3;
			this.lblSelectTestFilePath.Text = "Testspecification (Path)";
			// 
			// lblResults
			// 
			this.lblResults.AutoSize = true;
			this.lblResults.Location = new System.Drawing.Point(15, 122);
			this.lblResults.Name = "lblResults";
			this.lblResults.Size = new System.Drawing.Size(143, 13);
			this.lblResults.TabIndex = 4;
			this.lblResults.Text = "Result of testrun";
			// 
			// cmdStartTest
			// 
			this.cmdStartTest.Location = new System.Drawing.Point(12, 94);
			this.cmdStartTest.Name = "cmdStartTest";
			this.cmdStartTest.Size = new System.Drawing.Size(75, 23);
			this.cmdStartTest.TabIndex = 5;
			this.cmdStartTest.Text = "&Start";
			this.cmdStartTest.UseVisualStyleBackColor = true;
			this.cmdStartTest.Click += new System.EventHandler(this.cmdStartTest_Click);
			// 
			// cmdClear
			// 
			this.cmdClear.Location = new System.Drawing.Point(94, 93);
			this.cmdClear.Name = "cmdClear";
			this.cmdClear.Size = new System.Drawing.Size(75, 23);
			this.cmdClear.TabIndex = 6;
			this.cmdClear.Text = "&Clear";
			this.cmdClear.UseVisualStyleBackColor = true;
			this.cmdClear.Click += new System.EventHandler(this.cmdClear_Click);
			// 
			// cmdEditSpex
			// 
			this.cmdEditSpex.Location = new System.Drawing.Point(175, 94);
			this.cmdEditSpex.Name = "cmdEditSpex";
			this.cmdEditSpex.Size = new System.Drawing.Size(197, 23);
			this.cmdEditSpex.TabIndex = 7;
			this.cmdEditSpex.Text = "Create/Edit Specification";
			this.cmdEditSpex.UseVisualStyleBackColor = true;
			this.cmdEditSpex.Click += new System.EventHandler(this.cmdEditSpex_Click);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(489, 7);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(146, 13);
			this.label1.TabIndex = 8;
			this.label1.Text = "POSDynamicXMLTest beta 4";
			// 
			// chkGenerateSourceCode
			// 
			this.chkGenerateSourceCode.AutoSize = true;
			this.chkGenerateSourceCode.Location = new System.Drawing.Point(411, 100);
			this.chkGenerateSourceCode.Name = "chkGenerateSourceCode";
			this.chkGenerateSourceCode.Size = new System.Drawing.Size(127, 17);
			this.chkGenerateSourceCode.TabIndex = 21;
			this.chkGenerateSourceCode.Text = "Generate sourceCode";
			this.chkGenerateSourceCode.UseVisualStyleBackColor = true;
			// 
			// lblSelectDriverINIFile
			// 
			this.lblSelectDriverINIFile.AutoSize = true;
			this.lblSelectDriverINIFile.Location = new System.Drawing.Point(12, 49);
			this.lblSelectDriverINIFile.Name = "lblSelectDriverINIFile";
			this.lblSelectDriverINIFile.Size = new System.Drawing.Size(167, 13);
			this.lblSelectDriverINIFile.TabIndex = 24;
			this.lblSelectDriverINIFile.Text = "INI file for testrun (optional)";
			// 
			// txtDriverINIFile
			// 
			this.txtDriverINIFile.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.txtDriverINIFile.Location = new System.Drawing.Point(11, 68);
			this.txtDriverINIFile.Name = "txtDriverINIFile";
			this.txtDriverINIFile.Size = new System.Drawing.Size(585, 20);
			this.txtDriverINIFile.TabIndex = 23;
			// 
			// cmdSelectDriverINIFile
			// 
			this.cmdSelectDriverINIFile.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdSelectDriverINIFile.Location = new System.Drawing.Point(602, 68);
			this.cmdSelectDriverINIFile.Name = "cmdSelectDriverINIFile";
			this.cmdSelectDriverINIFile.Size = new System.Drawing.Size(27, 23);
			this.cmdSelectDriverINIFile.TabIndex = 22;
			this.cmdSelectDriverINIFile.Text = "...";
			this.cmdSelectDriverINIFile.UseVisualStyleBackColor = true;
			this.cmdSelectDriverINIFile.Click += new System.EventHandler(this.cmdSelectDriverINIFile_Click);
			// 
			// frmMain
			// 
			this.AcceptButton = this.cmdStartTest;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(643, 508);
			this.Controls.Add(this.lblSelectDriverINIFile);
			this.Controls.Add(this.txtDriverINIFile);
			this.Controls.Add(this.cmdSelectDriverINIFile);
			this.Controls.Add(this.chkGenerateSourceCode);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.cmdEditSpex);
			this.Controls.Add(this.cmdClear);
			this.Controls.Add(this.cmdStartTest);
			this.Controls.Add(this.lblResults);
			this.Controls.Add(this.lblSelectTestFilePath);
			this.Controls.Add(this.txtTestFilePath);
			this.Controls.Add(this.cmdSelectTestFile);
			this.Controls.Add(this.lvwResults);
			this.Name = "frmMain";
			this.Text = "XML Testtool";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
			this.ResumeLayout(false);
			this.PerformLayout();

			}
		#endregion
	}
}
