using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace POSDynamicXMLTest.Tests
{
    /// <summary>
    /// Runs a handler that shows modal windows and closes each one as it appears.
    /// </summary>
    public static class ModalWindows
    {
        /// <summary>The windows the handler showed, each as it was when it was closed.</summary>
        public static List<Form> CloseEach(Action handler)
        {
            List<Form> shown = new List<Form>();
            Form[] open = Application.OpenForms.Cast<Form>().ToArray();
            Timer timer = new Timer();
            timer.Interval = 50;
            timer.Tick += delegate
            {
                foreach (Form modal in Application.OpenForms.Cast<Form>().Except(open).Except(shown).ToArray())
                {
                    shown.Add(modal);
                    modal.Close();
                }
            };
            timer.Start();
            try
            {
                handler();
            }
            finally
            {
                timer.Dispose();
            }
            return shown;
        }
    }
}
