/*
 * Edits a test sequence held by the engine passed in: a grid bound straight to the sequence's step
 * list shows one comment column and five call-file columns per step. Grid and context-menu actions
 * copy, cut, paste, create, move and delete steps in that list, and pick or open each step's
 * call-list files, storing paths relative to the step's working directory. The form reads the
 * engine into its controls when first shown, and MaskToBusinessObject copies the file name and
 * ProgID back just before Persist writes through the engine. Window position and size are kept in
 * the current user's registry between sessions.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.IO;
using POSDynamicXMLTest.TestEngine;
using POSDynamicXMLTest.Serialization;
using Microsoft.Win32;

namespace POSDynamicXMLTest
{
    public partial class frmEditSpex : Form
    {
        string m_textSpexFileName = string.Empty;
        TestEngine.TestEngine m_testEngine = null;

        public frmEditSpex(string spexFileName, TestEngine.TestEngine engine)
        {
            InitializeComponent();
            m_textSpexFileName = spexFileName;
            m_testEngine = engine;

            // Fenstergröße
            if (!DesignMode)
            {
                try
                {
                    // Registry.GetValue returns null when the key itself is missing, so the int
                    // cast throws on a first run; the empty catch then leaves the designer's
                    // location, size and start position in place.
                    Location = new Point((int)Registry.GetValue(
                                @"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                                "XPos", 0),
                                (int)Registry.GetValue(
                                @"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                                "YPos", 0));
                    Size = new Size((int)Registry.GetValue(
                                @"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                                "Width", 659),
                                (int)Registry.GetValue(
                                @"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                                "Height", 508));
                    // Manual start position is needed, or Windows places the form itself and
                    // ignores the restored Location; it is reached only if all four reads
                    // succeeded.
                    StartPosition = FormStartPosition.Manual;
                }
                catch (System.Exception)
                {
                }
            }
        }

        /// <summary>
        /// Returns the engine handed to the constructor; the rest of the form reaches the sequence
        /// through it.
        /// </summary>
        TestEngine.TestEngine TestEngine
        {
            get
            {
                return m_testEngine;
            }
        }

        private void frmEditSpex_Shown(object sender, EventArgs e)
        {
            // Turned off before binding so the grid keeps only the six designer columns, each tied
            // to a step property by its DataPropertyName.
            grdTestSpex.AutoGenerateColumns = false;
            BusinessObjectToMask();
        }

        private void BusinessObjectToMask()
        {
            txtFileName.Text = m_testEngine.TestDefinitionFile;

            // Binds the engine's own list, not a copy: grid edits change the steps directly, and
            // the Insert and Remove calls below show up as rows.
            grdTestSpex.DataSource = TestEngine.TestSequence.TestStepList;
            cboSelectProgID.Text = TestEngine.TestSequence.ProgID;
        }
        private void MaskToBusinessObject()
        {
            // The file name box is editable, so whatever path it holds at save time becomes the
            // engine's target file.
            TestEngine.TestDefinitionFile = txtFileName.Text;
            TestEngine.TestSequence.ProgID = cboSelectProgID.Text;
        }

        SingleTest CurrentTest
        {
            get
            {
                // Null when no row is current or the row is not bound to a SingleTest; every step
                // action checks this before touching the list.
                SingleTest ret = null;
                if (null != grdTestSpex.CurrentRow)
                {
                    ret = grdTestSpex.CurrentRow.DataBoundItem as SingleTest;
                }
                return ret;
            }
        }


        #region ContextMenu-Handling
        private void ctxEditSpex_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            SpexMenuEnabler();
        }
        private void SpexMenuEnabler()
        {
            SingleTest current = CurrentTest;
            mnuCopySingleTest.Enabled = !(current == null);
            mnuCutSingleTest.Enabled = !(current == null);
            mnuDeleteSingleTest.Enabled = !(current == null);
            // Paste is offered only while a copied or cut step is waiting; PasteSingleTest clears
            // it, so each copy or cut gives exactly one paste.
            mnuPasteSingleTest.Enabled = !(m_clipBoardEntry == null);

            // Enable-Menüsteuerung FileChooser
            Point currentAdress = grdTestSpex.CurrentCellAddress;
            // Column 0 holds the comment, columns 1 to 5 the call-file paths, so file actions
            // apply only from column 1 on.
            if (grdTestSpex.CurrentCell != null && grdTestSpex.CurrentCell.ColumnIndex > 0)
            {
                mnuSelectCallsFile.Enabled = true;
                mnuDeleteCallsFile.Enabled = true;
            }
            else
            {
                mnuSelectCallsFile.Enabled = false;
                mnuDeleteCallsFile.Enabled = false;
            }
            // Bounds check guards against a stale current-cell address, for example -1 when the
            // grid has no current cell.
            if (currentAdress.X > 0 && currentAdress.Y > -1 && currentAdress.X < grdTestSpex.Columns.Count
                && currentAdress.Y < grdTestSpex.Rows.Count)
            {
                string value = (string)grdTestSpex.Rows[currentAdress.Y].Cells[currentAdress.X].Value;
                // Opening a call list needs a path, so an empty cell keeps Edit Calls disabled.
                mnuEditCalls.Enabled = !string.IsNullOrEmpty(value);
            }
            else
            {
                mnuEditCalls.Enabled = false;
            }
        }

        // Copy/Cut/Delete/Insert

        SingleTest m_clipBoardEntry = null;

        private void CopySingleTest()
        {
            // Copy stores a new SingleTest built from the current one, so later edits to the
            // original do not reach the clipboard entry.
            m_clipBoardEntry = new SingleTest(CurrentTest);
        }

        private void CutSingleTest()
        {
            // Cut keeps the same instance, then removes it from the list; pasting puts that very
            // object back.
            m_clipBoardEntry = CurrentTest;
            DeleteSingleTest();

        }

        private void DeleteSingleTest()
        {
            if (null != grdTestSpex.CurrentRow)
            {
                // The step is removed from the bound list; the grid drops its row in turn. An open
                // cell edit is committed first, or Mono's grid writes it into the next step.
                grdTestSpex.EndEdit();
                TestEngine.TestSequence.TestStepList.Remove(CurrentTest);
            }
        }

        private void PasteSingleTest()
        {
            // With no current row the entry goes to the top; otherwise it follows the current
            // step, e.g. current at index 1 inserts at 2.
            if (null == CurrentTest)
            {
                TestEngine.TestSequence.TestStepList.Insert(0, m_clipBoardEntry);
            }
            else
            {
                int index = TestEngine.TestSequence.TestStepList.IndexOf(CurrentTest);
                TestEngine.TestSequence.TestStepList.Insert(index + 1, m_clipBoardEntry);
            }
            // The pasted step is tied to this form's engine after insertion, and the entry is
            // cleared so it cannot be inserted twice.
            m_clipBoardEntry.Engine = m_testEngine;
            m_clipBoardEntry = null;
        }

        private void mnuCopySingleTest_Click(object sender, EventArgs e)
        {
            CopySingleTest();
        }
        private void mnuPasteSingleTest_Click(object sender, EventArgs e)
        {
            PasteSingleTest();
        }
        private void mnuCutSingleTest_Click(object sender, EventArgs e)
        {
            CutSingleTest();
        }
        private void mnuDeleteSingleTest_Click(object sender, EventArgs e)
        {
            DeleteSingleTest();
        }

        /// <summary>
        /// Ermittelt die angeklickte Spalte (Datei) und setzt den ausgewählten Dateinamen entsprechend.
        /// </summary>
        private void SelectCallsFile(int columnIndex)
        {
            // Column 0 (comment) and header clicks with index -1 open no dialog; a double-click on
            // a column header passes its column index and acts on the current row.
            if (columnIndex < 1)
                return;
            SingleTest currentTest = CurrentTest;

            if (null == currentTest)
            {
                return;
            }

            // Maps the column to the step's stored path in designer order: 1 Init, 2 PreTest, 3
            // Test, 4 PostTest, 5 Exit.
            string targetString = string.Empty;
            switch (columnIndex)
            {
                case 1:
                    targetString = currentTest.InitCallsPath;
                    break;
                case 2:
                    targetString = currentTest.PreTestCallsPath;
                    break;
                case 3:
                    targetString = currentTest.TestCallsPath;
                    break;
                case 4:
                    targetString = currentTest.PostTestCallsPath;
                    break;
                case 5:
                    targetString = currentTest.ExitCallsPath;
                    break;
            }

            OpenFileDialog ofd = new OpenFileDialog();
            // Existence is not checked so a new file name can be typed; the create prompt below
            // handles it.
            ofd.CheckFileExists = false;
            ofd.CheckPathExists = true;
            ofd.InitialDirectory = currentTest.WorkingDirectory;
            ofd.Filter = "*.xml|*.xml";

            if (!string.IsNullOrEmpty(targetString))
            {
                // A stored path is resolved by the step before testing it; only an existing file
                // presets the dialog's folder and name.
                string fullPath = currentTest.FormatPath(targetString);
                if (File.Exists(fullPath))
                {
                    ofd.InitialDirectory = Path.GetDirectoryName(fullPath);
                    ofd.FileName = Path.GetFileName(fullPath);
                }
            }
            else
            {
                string defaultFileName = string.Empty;
                switch (columnIndex)
                {
                    case 1:
                        defaultFileName = "init";
                        break;
                    case 2:
                        defaultFileName = "pre";
                        break;
                    case 3:
                        defaultFileName = "test";
                        break;
                    case 4:
                        defaultFileName = "post";
                        break;
                    case 5:
                        defaultFileName = "exit";
                        break;
                }
                if (Directory.Exists(currentTest.WorkingDirectory))
                {
                    // With no path yet, the dialog starts in the first subfolder of the working
                    // directory whose name begins with the column's prefix, e.g. "init*" for
                    // column 1.
                    string[] directoryNames = Directory.GetDirectories(currentTest.WorkingDirectory, defaultFileName + "*");
                    if (null != directoryNames && directoryNames.Length > 0)
                    {
                        ofd.InitialDirectory = directoryNames[0];
                    }
                }
            }
            if (ofd.ShowDialog() == DialogResult.OK)
            {
                string selectedFileName = ofd.FileName;
                bool createNew = false;
                if (!File.Exists(selectedFileName))
                {
                    if (MessageBox.Show("Die angegebene Datei existiert nicht, soll sie erstellt werden?",
                        "Neue Call List?", MessageBoxButtons.YesNo) == DialogResult.No)
                    {
                        return;
                    }
                    createNew = true;
                }
                if (!string.IsNullOrEmpty(currentTest.WorkingDirectory))
                {
                    // Stored relative to the step's working directory when one is set, so the
                    // specification does not hold absolute paths.
                    selectedFileName = PathUtil.RelativePathTo(currentTest.WorkingDirectory, selectedFileName);
                }
                switch (columnIndex)
                {
                    case 1:
                        currentTest.InitCallsPath = selectedFileName;
                        break;
                    case 2:
                        currentTest.PreTestCallsPath = selectedFileName;
                        break;
                    case 3:
                        currentTest.TestCallsPath = selectedFileName;
                        break;
                    case 4:
                        currentTest.PostTestCallsPath = selectedFileName;
                        break;
                    case 5:
                        currentTest.ExitCallsPath = selectedFileName;
                        break;
                }
                // The new path is stored first so EditCallList finds it; EditCallList uses the
                // grid's current cell, which must still be this column.
                if (createNew)
                {
                    EditCallList();
                }
            }
        }
        #endregion

        private void grdTestSpex_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            SelectCallsFile(e.ColumnIndex);
        }

        private void mnuCreateSingleTest_Click(object sender, EventArgs e)
        {
            // New steps start in the engine's base test-file folder, which SelectCallsFile later
            // uses for its dialog and relative paths.
            SingleTest newTest = new SingleTest(m_testEngine);
            newTest.WorkingDirectory = TestEngine.BaseTestfilePath;

            SingleTest current = CurrentTest;
            int index = TestEngine.TestSequence.TestStepList.IndexOf(current);
            // IndexOf gives -1 when no step is current, so the new step goes to position 0; with 3
            // steps and the last (index 2) current, 2 < 2 fails and it is appended at index 3.
            if (index < TestEngine.TestSequence.TestStepList.Count - 1)
            {
                TestEngine.TestSequence.TestStepList.Insert(index + 1, newTest);
                // Selects the comment cell of the new row so the user can type its description.
                grdTestSpex.CurrentCell = grdTestSpex.Rows[index + 1].Cells[0];
            }
            else
            {
                TestEngine.TestSequence.TestStepList.Add(newTest);
                grdTestSpex.CurrentCell = grdTestSpex.Rows[TestEngine.TestSequence.TestStepList.Count - 1].Cells[0];
            }
        }

        private void mnuEditCalls_Click(object sender, EventArgs e)
        {
            EditCallList();
        }

        private void EditCallList()
        {
            SingleTest current = CurrentTest;

            if (null == current)
            {
                return;
            }

            CallList editedCallList = null;
            string fileName = string.Empty;
            Point cellPoint = grdTestSpex.CurrentCellAddress;
            // The list and path come from the current cell's column; for the comment column
            // neither is set and the dialog gets a null list and an empty name.
            switch (cellPoint.X)
            {
                case 1:
                    fileName = current.InitCallsPath;
                    editedCallList = current.InitCalls;
                    break;
                case 2:
                    fileName = current.PreTestCallsPath;
                    editedCallList = current.PreTestCalls;
                    break;
                case 3:
                    fileName = current.TestCallsPath;
                    editedCallList = current.TestCalls;
                    break;
                case 4:
                    editedCallList = current.PostTestCalls;
                    fileName = current.PostTestCallsPath;
                    break;
                case 5:
                    editedCallList = current.ExitCalls;
                    fileName = current.ExitCallsPath;
                    break;
            }

            if (fileName.Length > 0)
            {
                // Relative paths are resolved against the step's working directory by temporarily
                // switching the process working directory. The previous directory is restored
                // afterwards, but if GetFullPath throws it stays switched.
                if (!Path.IsPathRooted(fileName) && (null != CurrentTest))
                {
                    string currentDir = Directory.GetCurrentDirectory();
                    Directory.SetCurrentDirectory(current.WorkingDirectory);
                    fileName = Path.GetFullPath(fileName);
                    Directory.SetCurrentDirectory(currentDir);
                }
            }

            frmEditCallList editCallList = new frmEditCallList(TestEngine, editedCallList, fileName);
            editCallList.ShowDialog();
            // A form shown with ShowDialog is not disposed when it closes, so it is released here.
            editCallList.Dispose();

        }

        /// <summary>
        /// Returns false only when writing fails. A sequence without steps is written too.
        /// </summary>
        private bool Persist()
        {
            bool ret = true;
            // With no sequence loaded nothing is written and the result is still true.
            if (null != TestEngine.TestSequence)
            {
                try
                {
                    // Mask values are copied first so the written file holds the current file name
                    // and ProgID; failures in either step end in the same message.
                    MaskToBusinessObject();
                    TestEngine.Persist();
                }
                catch (Exception)
                {
                    ret = false;
                    MessageBox.Show("Die Datei konnte nicht fehlerfrei geschrieben werden. Bitte prüfen Sie, ob " +
                                    "Berechtigungen vorliegen oder die Datei evtl. schreibgeschützt ist",
                                    "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return ret;
        }

        private void cmdSaveAndQuit_Click(object sender, EventArgs e)
        {
            // The form closes only after a successful write; on failure it stays open with the
            // edits intact.
            if (Persist())
            {
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        private void cmdSave_Click(object sender, EventArgs e)
        {
            Persist();
        }

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            // Nothing is written, but edits already made through the bound grid stay in the
            // engine's sequence objects.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void mnuSelectCallsFile_Click(object sender, EventArgs e)
        {
            if (grdTestSpex.CurrentCell != null)
            {
                SelectCallsFile(grdTestSpex.CurrentCell.ColumnIndex);
            }
        }

        private void mnuDeleteCallsFile_Click(object sender, EventArgs e)
        {
            if (grdTestSpex.CurrentCell != null)
            {
                // Writing an empty string through the binding clears the step's path; empty counts
                // as no file in SelectCallsFile and the menu enabler.
                grdTestSpex.CurrentCell.Value = "";
            }
        }

        private void cmdValidate_Click(object sender, EventArgs e)
        {
            // The validation window is modeless, so it shows the result of this one check while
            // editing goes on.
            frmValidate frm = new frmValidate(TestEngine.TestSequence.ValidateSpex());
            frm.Show();
        }

        private void cboSelectProgID_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                TestEngine.SetProgID(cboSelectProgID.Text);
            }
            catch (ComponentNotPresentException cnpe)
            {
                MessageBox.Show("Die Komponente für "+cnpe.ProgID+" konnte nicht geladen werden. Prüfen Sie die Installation!");
            }
        }

        private void grdTestSpex_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex > -1 && e.ColumnIndex > -1)
            {
                if (e.Button == MouseButtons.Right)
                {
                    // A right click makes the clicked cell current before the context menu opens,
                    // so CurrentTest and the column checks refer to it; header clicks carry -1 and
                    // are skipped.
                    grdTestSpex.CurrentCell = grdTestSpex.Rows[e.RowIndex].Cells[e.ColumnIndex];
                }
            }
        }

        private void frmEditSpex_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // Saved as DWORDs so the constructor's int casts succeed on the next start; with
                // minimize and maximize turned off these are the normal window bounds.
                Registry.SetValue(@"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                        "XPos", Location.X, RegistryValueKind.DWord);
                Registry.SetValue(@"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                        "YPos", Location.Y, RegistryValueKind.DWord);
                Registry.SetValue(@"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                        "Width", Size.Width, RegistryValueKind.DWord);
                Registry.SetValue(@"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool\frmEditSpex",
                        "Height", Size.Height, RegistryValueKind.DWord);
            }
            catch (System.Exception)
            {
            }
        }

        private void mnuMoveUp_Click(object sender, EventArgs e)
        {
            SingleTest currentTest = CurrentTest;
            if (null == currentTest)
            {
                return;
            }
            int currentIndex = TestEngine.TestSequence.TestStepList.IndexOf(currentTest);
            // The first step cannot move up; e.g. index 2 is removed and reinserted at 1, then its
            // comment cell is selected.
            if (currentIndex > 0)
            {
                DeleteSingleTest();
                TestEngine.TestSequence.TestStepList.Insert(currentIndex - 1, currentTest);
                grdTestSpex.CurrentCell = grdTestSpex.Rows[currentIndex - 1].Cells[0];
            }
        }

        private void mnuMoveDown_Click(object sender, EventArgs e)
        {
            SingleTest currentTest = CurrentTest;
            if (null == currentTest)
            {
                return;
            }
            int currentIndex = TestEngine.TestSequence.TestStepList.IndexOf(currentTest);
            // The last step cannot move down; with 4 steps, index 1 is removed (leaving 3) and
            // reinserted at 2, one place below where it was.
            if (currentIndex < TestEngine.TestSequence.TestStepList.Count - 1)
            {
                DeleteSingleTest();
                TestEngine.TestSequence.TestStepList.Insert(currentIndex + 1, currentTest);
                grdTestSpex.CurrentCell = grdTestSpex.Rows[currentIndex + 1].Cells[0];
            }
        }
    }
}
