/*
 * Shows a given string in a resizable multiline text box and keeps the window's position and size
 * across openings in per-user registry values. The constructor reads them back and FormClosing
 * writes them.
 */
using System;
using System.Windows.Forms;

namespace POSDynamicXMLTest
{
    public partial class frmDetailsCheck : Form
    {
        public frmDetailsCheck(string stringToDisplay)
        {
            InitializeComponent();
            // Skips registry access when the form is opened in the designer.
            if (!DesignMode)
            {
                try
                {
                    // Missing values fall back to 0,0 and 390x368; if the key itself is missing
                    // GetValue returns null, the int cast throws, and the catch keeps the
                    // designer's placement.
                    this.Location = new System.Drawing.Point((int)Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "XPos", 0),
                        (int)Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "YPos", 0));
                    this.Size = new System.Drawing.Size((int)Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "Width", 390),
                        (int)Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "Height", 368));
                    // Without Manual, Windows would ignore the restored Location and place the
                    // form itself.
                    this.StartPosition = FormStartPosition.Manual;
                }
                catch (Exception)
                {
                }
            }
            // Set after the registry block so the text appears whatever that block did.
            txtDetailsContent.Text = stringToDisplay;
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void frmDetailsCheck_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Write failures are ignored so saving the layout can never stop the form from
            // closing.
            try
            {
                // Stored as DWord so the int casts in the constructor read them back. A minimized
                // or maximized window stores the bounds it has in its normal state.
                System.Drawing.Rectangle bounds = this.WindowState == FormWindowState.Normal ? this.Bounds : this.RestoreBounds;
                Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "XPos", bounds.X, Microsoft.Win32.RegistryValueKind.DWord);
                Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "YPos", bounds.Y, Microsoft.Win32.RegistryValueKind.DWord);
                Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "Width", bounds.Width, Microsoft.Win32.RegistryValueKind.DWord);
                Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\Ixnenor\\POSDynamicXMLTool\\frmDetails", "Height", bounds.Height, Microsoft.Win32.RegistryValueKind.DWord);
            }
            catch (Exception)
            {
            }
        }
    }
}
