using System;
using System.Reflection;
using System.Windows.Forms;

namespace POSDynamicXMLTest.Tests
{
    /// <summary>
    /// Reaches a window's private controls and drives its private handlers, as its own events do.
    /// </summary>
    public static class FormMembers
    {
        public static T Control<T>(Form form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        public static void Click(Form form, string handler)
        {
            form.GetType().GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, new object[] { form, EventArgs.Empty });
        }
    }
}
