/*
 * Edits a call list in a window. Selecting a call makes ShowCall fill the comment, command,
 * instance, expected return and parameter grid from it under the m_loading flag. Each control's
 * change handler then writes its edit straight back into the selected SingleCall. The command
 * names and parameter rows come from reflection over the engine's component type or TestExtension,
 * with optional drop-down hints from GUISupport.xml. New, Copy, Paste and Delete change the bound
 * Calls list in place. Nothing reaches the file until Save calls Persist, and Cancel does not undo
 * edits already made to the list object.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Serialization;
using POSDynamicXMLTest.Extension;
using POSDynamicXMLTest.GUISupport;
using POSDynamicXMLTest.Serialization;

namespace POSDynamicXMLTest
{
    /// <summary>
    /// Edits one call list: the calls on the left, the selected call on the right with one row per
    /// parameter of its command. Every edit goes straight into the call; Save writes the list.
    /// </summary>
    public partial class frmEditCallList : Form
    {
        /// <summary>
        /// The parameter hints, read once from GUISupport.xml beside the program.
        /// </summary>
        private static GUIEntrySupport s_guiEntrySupport = null;

        /// <summary>
        /// Supplies the component type, the script helper names and the method and property lookups
        /// behind the command list and the parameter rows.
        /// </summary>
        TestEngine.TestEngine m_testEngine = null;
        /// <summary>
        /// The list passed in by the caller; edits change this object directly, whether or not the
        /// window is saved.
        /// </summary>
        CallList m_callList = null;
        /// <summary>
        /// Target of Save, also shown in the window title.
        /// </summary>
        string m_fileName = string.Empty;
        /// <summary>
        /// A copy made by Copy and waiting for Paste; null means there is nothing to paste.
        /// </summary>
        SingleCall m_clipBoardEntry = null;
        /// <summary>
        /// Set while the controls are filled from a call, so their change events write nothing back.
        /// </summary>
        bool m_loading = false;

        /// <summary>
        /// Binding lstCalls to Calls makes inserts, removals and ResetItem calls on the list show
        /// up in the list box. ShowCall then fills the editor for the selected item, or disables
        /// the panel when the list is empty.
        /// </summary>
        public frmEditCallList(TestEngine.TestEngine engine, CallList callList, string fileName)
        {
            InitializeComponent();
            m_testEngine = engine;
            m_callList = callList;
            m_fileName = fileName;
            Text = Text + " - " + fileName;
            lstCalls.DataSource = m_callList.Calls;
            ShowCall();
        }

        private static GUIEntrySupport GUIEntrySupport
        {
            get
            {
                // The file is read on first use only; because the field is static, later windows
                // reuse the same hints.
                if (null == s_guiEntrySupport)
                {
                    // The file is looked for next to the program's assembly, not in the working
                    // directory.
                    string file = Path.Combine(Path.GetDirectoryName(typeof(frmEditCallList).Assembly.Location), "GUISupport.xml");
                    // Created before the file check, so a missing file still gives a non-null
                    // object with no hints.
                    s_guiEntrySupport = new GUIEntrySupport();
                    if (File.Exists(file))
                    {
                        using (FileStream fs = new FileStream(file, FileMode.Open, FileAccess.Read))
                        {
                            s_guiEntrySupport = (GUIEntrySupport)new XmlSerializer(typeof(GUIEntrySupport)).Deserialize(fs);
                        }
                    }
                }
                return s_guiEntrySupport;
            }
        }

        /// <summary>
        /// The selected call, or null when the list is empty.
        /// </summary>
        SingleCall CurrentCall
        {
            get { return lstCalls.SelectedItem as SingleCall; }
        }

        private void lstCalls_Format(object sender, ListControlConvertEventArgs e)
        {
            SingleCall call = (SingleCall)e.ListItem;
            // For example, the call 'Open' with comment 'open' shows as 'Open  open'; the
            // ResetItem calls after comment or command edits refresh this text.
            e.Value = call.InParams.Command + "  " + call.Comment;
        }

        private void lstCalls_SelectedIndexChanged(object sender, EventArgs e)
        {
            ShowCall();
        }

        /// <summary>
        /// Fills the editor from the selected call.
        /// </summary>
        private void ShowCall()
        {
            SingleCall call = CurrentCall;
            // Set before any control changes, so the change handlers ignore these assignments;
            // otherwise, for example, txtExpectedReturn would write back into the call while it is
            // being loaded.
            m_loading = true;
            pnlCall.Enabled = (null != call);
            txtComment.Text = (null == call) ? string.Empty : call.Comment;
            // Must come before FillCommands, which reads the checkbox to choose the type to list.
            chkIsTestExtensionMethod.Checked = (null != call) && call.IsTestExtensionMethod;
            FillCommands();
            // Setting Text rather than the selected item also shows a command that is not in the
            // list.
            cboCommand.Text = (null == call) ? string.Empty : call.InParams.Command;
            txtInstance.Text = (null == call) ? string.Empty : call.InParams.Instance;
            txtExpectedReturn.Text = (null == call) ? string.Empty : call.Response.ExpectedReturn.ToString();
            // Runs while m_loading is still set, so filling the grid writes nothing back into the
            // call.
            FillParameters();
            m_loading = false;
        }

        /// <summary>
        /// The methods and properties of the control (with the engine's script helpers), or of the
        /// test extension for an extension call.
        /// </summary>
        private void FillCommands()
        {
            // ComponentType can be null, and then only the script helpers are offered.
            Type type = chkIsTestExtensionMethod.Checked ? typeof(TestExtension) : m_testEngine.ComponentType;
            List<string> commands = new List<string>();
            if (null != type)
            {
                // DeclaredOnly leaves out inherited members; the IsSpecialName test drops property
                // accessors, because properties are added by name in the next loop.
                foreach (MethodInfo method in type.GetMethods(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly))
                {
                    if (!method.IsSpecialName)
                    {
                        commands.Add(method.Name);
                    }
                }
                foreach (PropertyInfo property in type.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly))
                {
                    commands.Add(property.Name);
                }
            }
            if (!chkIsTestExtensionMethod.Checked)
            {
                commands.AddRange(TestEngine.TestEngine.ScriptHelpers);
            }
            // Methods, properties and helpers are merged into one alphabetical list; duplicate
            // names are not removed.
            commands.Sort();
            cboCommand.Items.Clear();
            cboCommand.Items.AddRange(commands.ToArray());
        }

        /// <summary>
        /// One row per parameter of the command's method, or one "value" row for a property, each
        /// with its IN value and expected OUT value. An IN cell offers the hint values where
        /// GUISupport.xml has some for that parameter.
        /// </summary>
        private void FillParameters()
        {
            grdParameters.Rows.Clear();
            SingleCall call = CurrentCall;
            if (null == call || string.IsNullOrEmpty(call.InParams.Command))
            {
                return;
            }
            // The lookups and the SET/GET test below both use the upper-cased name.
            string command = call.InParams.Command.ToUpper();
            // A method match wins; the command is tried as a property only when no method is
            // found.
            MethodInfo method = call.IsTestExtensionMethod ? m_testEngine.FindExtensionMethod(command) : m_testEngine.FindComponentMethod(command);
            if (null != method)
            {
                foreach (ParameterInfo parameter in method.GetParameters())
                {
                    AddParameterRow(call, parameter.Name, GUIEntrySupport.GetParameterSupport(method.Name, parameter.Name));
                }
                return;
            }
            // A property may be named with a SET or GET prefix, so 'SetDeviceEnabled' is looked up
            // as 'DEVICEENABLED'. Any name starting with those letters is cut the same way, so
            // 'GETDATA' is looked up as 'DATA'.
            if (command.StartsWith("SET") || command.StartsWith("GET"))
            {
                command = command.Substring(3);
            }
            PropertyInfo property = call.IsTestExtensionMethod ? m_testEngine.FindExtensionProperty(command) : m_testEngine.FindComponentProperty(command);
            if (null != property)
            {
                // A property gets one row named 'value', and its hints are looked up with the
                // property name and a null parameter name.
                AddParameterRow(call, "value", GUIEntrySupport.GetParameterSupport(property.Name, null));
            }
        }

        private void AddParameterRow(SingleCall call, string name, ParameterSupport support)
        {
            // Rows are numbered from 1 in the order they are added, matching parameter positions:
            // the third row reads and writes argument 3.
            int number = grdParameters.Rows.Count + 1;
            string inValue = call.GetParameterEntry(number, true);
            DataGridViewRow row = new DataGridViewRow();
            // The cells follow the grid's column order: name, IN value, then the expected OUT
            // value (GetParameterEntry with false).
            row.CreateCells(grdParameters, name, inValue, call.GetParameterEntry(number, false));
            if (null != support && support.DropDownValues.Count > 0)
            {
                // The stored value stays selectable even when it is not one of the hints.
                List<DropDownValue> values = new List<DropDownValue>(support.DropDownValues);
                if (!values.Exists(value => value.InternalValue == inValue))
                {
                    DropDownValue stored = new DropDownValue();
                    stored.InternalValue = inValue;
                    stored.DisplayValue = inValue;
                    // Put first; for example, a stored '42' with hints '10000' and '20000' gives
                    // '42', '10000', '20000'. This lets the cell value set below match an item.
                    values.Insert(0, stored);
                }
                DataGridViewComboBoxCell cell = new DataGridViewComboBoxCell();
                cell.DisplayMember = "DisplayValue";
                cell.ValueMember = "InternalValue";
                // Each row gets its own list, so inserting the stored value leaves the shared
                // GUISupport hints unchanged.
                cell.DataSource = values;
                cell.Value = inValue;
                // The text cell that CreateCells placed in the IN column is swapped for the combo
                // cell at the same index; the name and OUT cells stay.
                row.Cells.RemoveAt(colIn.Index);
                row.Cells.Insert(colIn.Index, cell);
            }
            grdParameters.Rows.Add(row);
        }

        private void grdParameters_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Nothing is written while loading, without a selected call, for the header row (index
            // -1), or for the name column, which the call does not store.
            if (m_loading || null == CurrentCall || e.RowIndex < 0 || e.ColumnIndex == colParameter.Index)
            {
                return;
            }
            DataGridViewCell cell = grdParameters.Rows[e.RowIndex].Cells[e.ColumnIndex];
            object value = cell.Value;
            if (cell is DataGridViewComboBoxCell)
            {
                // Mono's grid commits the shown text of a picked hint; the call stores its value.
                DropDownValue picked = ((List<DropDownValue>)((DataGridViewComboBoxCell)cell).DataSource).Find(hint => hint.DisplayValue == (string)value);
                // A committed value that matches no display text is stored as it is.
                if (null != picked)
                {
                    value = picked.InternalValue;
                }
            }
            // Row 0 is parameter 1, and the column decides between IN and expected OUT; a null
            // cell is stored as an empty string.
            CurrentCall.SetParameterEntry(e.RowIndex + 1, e.ColumnIndex == colIn.Index, null == value ? string.Empty : value.ToString());
        }

        private void txtComment_TextChanged(object sender, EventArgs e)
        {
            if (!m_loading && null != CurrentCall)
            {
                CurrentCall.Comment = txtComment.Text;
                // Refreshes the list box entry, whose text includes the comment.
                m_callList.Calls.ResetItem(lstCalls.SelectedIndex);
            }
        }

        /// <summary>
        /// A new command clears the arguments and expected values of the old one.
        /// </summary>
        private void cboCommand_TextChanged(object sender, EventArgs e)
        {
            SingleCall call = CurrentCall;
            // Text equal to the stored command also returns, so setting the same command again
            // keeps its arguments.
            if (m_loading || null == call || call.InParams.Command == cboCommand.Text)
            {
                return;
            }
            call.InParams.Command = cboCommand.Text;
            // Both the IN arguments and the expected outputs are cleared, because their positions
            // belonged to the old command.
            call.InParams.ClearArgs();
            call.Response.ClearArgs();
            // Guarded like ShowCall, so rebuilding the grid for the new command writes nothing
            // back.
            m_loading = true;
            FillParameters();
            m_loading = false;
            m_callList.Calls.ResetItem(lstCalls.SelectedIndex);
        }

        private void txtInstance_TextChanged(object sender, EventArgs e)
        {
            if (!m_loading && null != CurrentCall)
            {
                CurrentCall.InParams.Instance = txtInstance.Text;
            }
        }

        private void txtExpectedReturn_TextChanged(object sender, EventArgs e)
        {
            long expectedReturn;
            // Text that does not parse as a long, such as an empty box or '-', is ignored, and the
            // call keeps its previous value.
            if (!m_loading && null != CurrentCall && long.TryParse(txtExpectedReturn.Text, out expectedReturn))
            {
                CurrentCall.Response.ExpectedReturn = expectedReturn;
            }
        }

        private void chkIsTestExtensionMethod_CheckedChanged(object sender, EventArgs e)
        {
            if (!m_loading && null != CurrentCall)
            {
                CurrentCall.IsTestExtensionMethod = chkIsTestExtensionMethod.Checked;
                // A full reload is needed because the flag changes the type behind both the
                // command list and the parameter rows.
                ShowCall();
            }
        }

        /// <summary>
        /// Inserts after the selected call, or at the top when the list is empty, and selects it.
        /// </summary>
        private void InsertCall(SingleCall call)
        {
            // With the second call selected (index 1), the new call goes to index 2; with no
            // selection (-1), it goes to index 0.
            int index = lstCalls.SelectedIndex + 1;
            m_callList.Calls.Insert(index, call);
            // Selecting the new item raises SelectedIndexChanged, which fills the editor from it.
            lstCalls.SelectedIndex = index;
        }

        private void cmdNew_Click(object sender, EventArgs e)
        {
            InsertCall(new SingleCall(m_testEngine));
        }

        private void cmdCopy_Click(object sender, EventArgs e)
        {
            if (null != CurrentCall)
            {
                // The clip holds its own SingleCall, built from the current call at the moment of
                // Copy.
                m_clipBoardEntry = new SingleCall(CurrentCall);
            }
        }

        /// <summary>
        /// Each copy can be pasted once, as in frmEditSpex.
        /// </summary>
        private void cmdPaste_Click(object sender, EventArgs e)
        {
            if (null != m_clipBoardEntry)
            {
                InsertCall(m_clipBoardEntry);
                // Cleared so the same object is never inserted twice; two entries sharing one
                // object would change together.
                m_clipBoardEntry = null;
            }
        }

        private void cmdDelete_Click(object sender, EventArgs e)
        {
            if (null != CurrentCall)
            {
                m_callList.Calls.Remove(CurrentCall);
                // Removal moves the binding's selection, so the editor is refilled from the newly
                // selected call, or cleared when none remains.
                ShowCall();
            }
        }

        private void cmdSave_Click(object sender, EventArgs e)
        {
            try
            {
                // Writes the in-memory list to m_fileName; the window stays open afterwards.
                m_callList.Persist(m_fileName);
            }
            catch (Exception)
            {
                // Any exception while writing is reported here; the list stays as it is in memory,
                // so Save can be tried again.
                MessageBox.Show("Die Datei konnte nicht fehlerfrei geschrieben werden. Bitte prüfen Sie, ob " +
                                "Berechtigungen vorliegen oder die Datei evtl. schreibgeschützt ist",
                                "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            // Edits already made to the call list are not rolled back by Cancel.
            DialogResult = DialogResult.Cancel;
            Close();
        }
    }
}
