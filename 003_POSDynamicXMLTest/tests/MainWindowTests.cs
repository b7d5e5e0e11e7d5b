using System;
using System.Reflection;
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
            ((TextBox)typeof(frmMain).GetField("txtTestFilePath", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(m_form)).Text = "";
            MethodInfo edit = typeof(frmMain).GetMethod("cmdEditSpex_Click", BindingFlags.Instance | BindingFlags.NonPublic);

            Form message = Assert.Single(ModalWindows.CloseEach(() => edit.Invoke(m_form, new object[] { m_form, EventArgs.Empty })));

            Assert.IsNotType<frmEditSpex>(message);
        }
    }
}
