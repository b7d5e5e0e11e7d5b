/*
 * Drives frmEditSpex on a spec with tests A, B and C, where A's call list uses the unknown command
 * Frobnicate. The tests check the saved specification after a delete and a move up and after
 * typing a ProgID. They also check the folder a call list is opened from after saving under
 * another name, and the validation findings for a pasted copy. Dispose also closes any validation
 * windows a test left open.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using POSDynamicXMLTest.Serialization;
using Xunit;

namespace POSDynamicXMLTest.Tests
{
    /// <summary>
    /// The specification editor as frmMain opens it: on an engine whose sequence is read, with
    /// tests A, B and C; A runs a call list with an unknown command.
    /// </summary>
    public class EditSpexTests : IDisposable
    {
        private readonly SpecFolder m_spec = new SpecFolder();
        private readonly frmEditSpex m_form;

        public EditSpexTests()
        {
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='A' TEST_CALLS='calls.xml'/><TEST COMMENT='B'/><TEST COMMENT='C'/>")
                .Calls("calls.xml", "<CALL><IN COMMAND='Frobnicate'/></CALL>");
            TestEngine.TestEngine engine = m_spec.Engine();
            engine.InitializeSequence();
            m_form = new frmEditSpex(m_spec.SpecFile, engine);
            m_form.Show();
            // Lets the shown window process its pending messages before the handlers are driven.
            Application.DoEvents();
        }

        public void Dispose()
        {
            foreach (Form validation in Application.OpenForms.OfType<frmValidate>().ToArray())
            {
                validation.Dispose();
            }
            m_form.Dispose();
            m_spec.Dispose();
        }

        private T Control<T>(string name)
        {
            return FormMembers.Control<T>(m_form, name);
        }

        private void Click(string handler)
        {
            FormMembers.Click(m_form, handler);
        }

        private void SelectRow(int row)
        {
            DataGridView grid = Control<DataGridView>("grdTestSpex");
            // Setting CurrentCell is what selects a row for the menu handlers.
            grid.CurrentCell = grid.Rows[row].Cells[0];
        }

        private TestSequence Saved()
        {
            using (FileStream file = File.OpenRead(m_spec.SpecFile))
            {
                return (TestSequence)new XmlSerializer(typeof(TestSequence)).Deserialize(file);
            }
        }

        [Fact]
        public void DeleteAndMoveUpChangeTheSavedSpecification()
        {
            SelectRow(1);
            // The delete runs while a cell is in edit mode, so it has to cope with an open editor.
            Control<DataGridView>("grdTestSpex").BeginEdit(true);
            Click("mnuDeleteSingleTest_Click");
            SelectRow(1);
            // Deleting B leaves A, C; selecting row 1 (C) and moving it up gives the order C, A.
            Click("mnuMoveUp_Click");

            Click("cmdSave_Click");

            Assert.Equal(new[] { "C", "A" }, Saved().TestStepList.Select(test => test.Comment));
        }

        [Fact]
        public void ATypedProgIDIsSaved()
        {
            SelectRow(0);
            Control<ComboBox>("cboSelectProgID").Text = "Vendor.TypedCtrl";

            Click("cmdSave_Click");

            Assert.Equal("Vendor.TypedCtrl", Saved().ProgID);
        }

        [Fact]
        public void EditCallsOpensTheListInTheFolderItWasReadFromAfterASaveElsewhere()
        {
            Directory.CreateDirectory(Path.Combine(m_spec.Folder, "copy"));
            Control<TextBox>("txtFileName").Text = Path.Combine(m_spec.Folder, "copy", "spec.xml");
            // Saving under copy/spec.xml must not change the folder that A's call list is read
            // from.
            Click("cmdSave_Click");
            DataGridView grid = Control<DataGridView>("grdTestSpex");
            // Row 0 is A's row; Edit Calls works from the current cell.
            grid.CurrentCell = grid.Rows[0].Cells[3];

            // The editor opens modally; CloseEach closes it and returns it, so its title can show
            // which file it was opened on.
            Form editor = Assert.Single(ModalWindows.CloseEach(() => Click("mnuEditCalls_Click")));

            Assert.EndsWith(" - " + Path.Combine(m_spec.Folder, "calls.xml"), editor.Text);
        }

        [Fact]
        public void APastedCopyIsValidatedLikeItsSource()
        {
            SelectRow(0);
            Click("mnuCopySingleTest_Click");
            Click("mnuPasteSingleTest_Click");

            Click("cmdValidate_Click");

            ListView findings = FormMembers.Control<ListView>(Application.OpenForms.OfType<frmValidate>().Single(), "lvwResults");
            // Two findings that name Frobnicate show that the copy was validated as well as A.
            Assert.Equal(2, findings.Items.Cast<ListViewItem>().Count(item => item.SubItems[1].Text.Contains("Frobnicate")));
        }
    }
}
