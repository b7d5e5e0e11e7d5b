/*
 * Checks that frmMain's edit handler, when given an empty specification path, shows a single modal
 * window that is not the specification editor.
 */
using System;
using System.Windows.Forms;
using Xunit;

namespace POSDynamicXMLTest.Tests
{
    /// <summary>
    /// The main window, driven through its own handlers.
    /// </summary>
    public class MainWindowTests : IDisposable
    {
        private readonly frmMain m_form = new frmMain();

        public void Dispose()
        {
            m_form.Dispose();
        }

        [Fact]
        public void EditWithoutASpecificationPathShowsAMessage()
        {
            FormMembers.Control<TextBox>(m_form, "txtTestFilePath").Text = "";

            // CloseEach closes whatever the handler opens, so the test does not wait on a modal
            // window.
            Form message = Assert.Single(ModalWindows.CloseEach(() => FormMembers.Click(m_form, "cmdEditSpex_Click")));

            Assert.IsNotType<frmEditSpex>(message);
        }
    }
}
