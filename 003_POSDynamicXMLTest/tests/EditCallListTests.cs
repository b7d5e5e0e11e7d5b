/*
 * Drives frmEditCallList through its private controls and handlers. The spec has one test whose
 * list holds two calls: 'Open', with an IN argument and an expected OUT value, and 'Close'. Each
 * test checks either the saved file or the in-memory CallList, which the window edits directly.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using POSDynamicXMLTest.Serialization;
using Xunit;

namespace POSDynamicXMLTest.Tests
{
    /// <summary>
    /// The call-list editor as frmEditSpex opens it: on a test's call list, with the engine of the
    /// specification and the list's file.
    /// </summary>
    public class EditCallListTests : IDisposable
    {
        private readonly SpecFolder m_spec = new SpecFolder();
        private readonly CallList m_calls;
        private readonly frmEditCallList m_form;
        private readonly string m_file;

        public EditCallListTests()
        {
            // The argument and expected output on the first call give the tests values to clear or
            // to carry into a copy.
            m_spec.Spec(SpecFolder.Scale, "<TEST COMMENT='t' TEST_CALLS='calls.xml'/>")
                .Calls("calls.xml", "<CALL COMMENT='open'><IN COMMAND='Open' ARG1IN='IxnenorScale'/><EXPECTED_OUT EXPECTED_RETURN='0' EXPECTED_ARG1OUT='x'/></CALL>" +
                    "<CALL COMMENT='close'><IN COMMAND='Close'/><EXPECTED_OUT EXPECTED_RETURN='0'/></CALL>");
            TestEngine.TestEngine engine = m_spec.Engine();
            // Reads the spec and its call lists, so TestStepList[0].TestCalls is the list parsed
            // from calls.xml.
            engine.InitializeSequence();
            m_calls = engine.TestSequence.TestStepList[0].TestCalls;
            m_file = Path.Combine(m_spec.Folder, "calls.xml");
            m_form = new frmEditCallList(engine, m_calls, m_file);
            m_form.Show();
        }

        public void Dispose()
        {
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

        [Fact]
        public void ACallEditedWithAHintValueIsSavedToTheFile()
        {
            Control<ListBox>("lstCalls").SelectedIndex = 0;
            Control<TextBox>("txtComment").Text = "last result";
            // Changing the command clears Open's values and rebuilds the grid with DirectIO's
            // three parameter rows.
            Control<ComboBox>("cboCommand").Text = "DirectIO";
            DataGridView parameters = Control<DataGridView>("grdParameters");
            Assert.Equal(3, parameters.Rows.Count);
            // The test expects GUISupport.xml to hold hints for DirectIO's first parameter, which
            // turns its IN cell into a combo cell.
            DataGridViewComboBoxCell hint = Assert.IsType<DataGridViewComboBoxCell>(parameters.Rows[0].Cells[1]);
            // Sets the display text of a hint, so the handler has to map '10000 last result' to
            // its stored value '10000'.
            hint.Value = "10000 last result";
            // Column 2 holds expected OUT values: rows 1 and 2 are parameters 2 and 3, saved as
            // ExpectedArg2Out and ExpectedArg3Out.
            parameters.Rows[1].Cells[2].Value = "0";
            parameters.Rows[2].Cells[2].Value = "OPOS_SUCCESS";

            Click("cmdSave_Click");

            CallList saved;
            using (FileStream file = File.OpenRead(m_file))
            {
                // Read back with XmlSerializer, so the checks cover what Save wrote rather than
                // the in-memory list.
                saved = (CallList)new XmlSerializer(typeof(CallList)).Deserialize(file);
            }
            SingleCall call = saved.Calls[0];
            Assert.Equal("last result|DirectIO|10000|0|OPOS_SUCCESS",
                string.Join("|", call.Comment, call.InParams.Command, call.InParams.Arg1IN, call.Response.ExpectedArg2Out, call.Response.ExpectedArg3Out));
            // The second call must come through the save unchanged.
            Assert.Equal("Close", saved.Calls[1].InParams.Command);
        }

        [Fact]
        public void ANewCommandClearsTheOldArguments()
        {
            Control<ListBox>("lstCalls").SelectedIndex = 0;

            // Open had an IN argument and an expected OUT value; after switching to ClaimDevice
            // both must be empty, and so must the grid's first IN cell.
            Control<ComboBox>("cboCommand").Text = "ClaimDevice";

            Assert.Equal("", m_calls.Calls[0].InParams.Arg1IN);
            Assert.Equal("", m_calls.Calls[0].Response.ExpectedArg1Out);
            Assert.Equal("", (string)Control<DataGridView>("grdParameters").Rows[0].Cells[1].Value);
        }

        [Fact]
        public void APastedCopyStaysSeparateFromItsSource()
        {
            Control<ListBox>("lstCalls").SelectedIndex = 0;
            Click("cmdCopy_Click");
            // Paste inserts after the selected call, so the copy lands at index 1 and is selected.
            Click("cmdPaste_Click");

            // The comment edit goes to the copy only; the source keeps 'open', and the copy keeps
            // the source's argument.
            Control<TextBox>("txtComment").Text = "changed copy";

            Assert.Equal(3, m_calls.Calls.Count);
            Assert.Equal(1, Control<ListBox>("lstCalls").SelectedIndex);
            Assert.Equal("changed copy", m_calls.Calls[1].Comment);
            Assert.Equal("open", m_calls.Calls[0].Comment);
            Assert.Equal("IxnenorScale", m_calls.Calls[1].InParams.Arg1IN);
        }
    }
}
