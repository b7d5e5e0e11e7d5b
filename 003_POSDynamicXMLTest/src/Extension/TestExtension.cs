/*
 * Offers three blocking user-interaction steps: a message box, a timed wait dialog, and running an
 * external program until it ends. Each returns 0 when the user lets it go ahead and throws a plain
 * Exception on refusal, cancellation or abort, so a caller can treat the returned value as success
 * and the exception as a stop. StartProgramAndWaitForEnd shares m_processToWatch and
 * m_processInterrupted with the abort handler it attaches to its progress form. It polls the
 * process while pumping window messages, so the form stays responsive and its abort can kill the
 * process.
 */
using System;
using System.Windows.Forms;

namespace POSDynamicXMLTest.Extension
{
    public class TestExtension
    {
        public long ShowMessageBox(bool showYesNoButton, string messageTitle, string messageText, string errorText)
        {
            DialogResult messageResult = MessageBox.Show(messageText, messageTitle, showYesNoButton ? MessageBoxButtons.YesNo : MessageBoxButtons.OK);
            // Any answer other than OK or Yes (for example No) becomes an exception; an empty or
            // null errorText falls back to the message text.
            if (messageResult != DialogResult.OK && messageResult != DialogResult.Yes)
            {
                errorText = string.IsNullOrEmpty(errorText) ? messageText : errorText;
                throw new Exception(errorText);
            }

            return 0;
        }

        public long WaitBox(int waitTimeInMilliSeconds, string waitText)
        {
            frmProgress waitBox = new frmProgress(waitTimeInMilliSeconds, waitText);
            DialogResult waitResult = waitBox.ShowDialog();
            // Disposed before the result check, so the dialog is released on both the success and
            // the throwing path.
            waitBox.Dispose();
            if (waitResult != DialogResult.OK)
            {
                string errorText = string.Format("Abgebrochen durch User: {0}", waitText);
                throw new Exception(errorText);
            }

            return 0;
        }

        public long StartProgramAndWaitForEnd(string waitText, string progPath, string progArgs, out int returnedProgrammResult)
        {
            frmProgress frmProg = new frmProgress(0, waitText);
            // Reset on every call so an abort from an earlier run on this instance does not fail
            // this one.
            m_processInterrupted = false;
            frmProg.ProgressAborted += delegate(object sender, EventArgs e)
                            {
                                // The flag is set before Kill, so a Kill that throws (for example
                                // because the process ended meanwhile) is swallowed but still
                                // reported as a user abort.
                                if (m_processToWatch != null && !m_processToWatch.HasExited)
                                {
                                    try
                                    {
                                        m_processInterrupted = true;
                                        m_processToWatch.Kill();
                                    }
                                    catch (Exception) { }
                                }
                            };
            // Shown modeless rather than with ShowDialog so this method can go on to start and
            // poll the process.
            frmProg.Show();

            System.Diagnostics.ProcessStartInfo progStartInfo = new System.Diagnostics.ProcessStartInfo(progPath, progArgs);
            m_processToWatch = new System.Diagnostics.Process();
            m_processToWatch.StartInfo = progStartInfo;
            try
            {
                m_processToWatch.Start();
            }
            catch (Exception)
            {
                // A program that cannot be started leaves neither the progress form nor the
                // process open; the form closes without its abort event, as after a normal end.
                frmProg.TerminateSuccessfully();
                m_processToWatch.Close();
                throw;
            }

            int timeToWaitInSeconds = 0;

            // Polls every 200 ms; DoEvents lets the form repaint and lets its abort event run the
            // handler above while this thread waits.
            while(!m_processToWatch.HasExited)
            {
                System.Threading.Thread.Sleep(200);
                Application.DoEvents();
            }

            timeToWaitInSeconds = frmProg.WaitedTimeInSeconds;

            // Read before Close, because a closed Process no longer gives access to its exit code.
            returnedProgrammResult = m_processToWatch.ExitCode;
            m_processToWatch.Close();
            frmProg.TerminateSuccessfully();
            if (m_processInterrupted)
            {
                throw new Exception("Program " + progPath + " was terminated by user after " + timeToWaitInSeconds.ToString() + " seconds.");
            }

            return 0;
        }



        /// <summary>
        /// One watched process per instance; a second concurrent call would overwrite it for the
        /// abort handler.
        /// </summary>
        System.Diagnostics.Process m_processToWatch = null;
        bool m_processInterrupted = false;
    }
}
