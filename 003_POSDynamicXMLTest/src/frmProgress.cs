/*
 * Modal wait dialog driven by a one-second timer. With a positive sleep time in milliseconds, the
 * bar fills toward that value and a label counts down whole seconds; the dialog closes itself with
 * OK one tick after the time has passed. With zero, the bar cycles until TerminateSuccessfully is
 * called. A close that does not go through the private Close(bool) is cancelled and replaced by an
 * abort, which sets Cancel and raises ProgressAborted. Window geometry is read from and saved to
 * the registry in the same way as the main window, under its own subkey.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using POSDynamicXMLTest.TestEngine;

namespace POSDynamicXMLTest
{
	/// <summary>
	/// Zusammenfassung für frmProgress.
	/// </summary>
	public class frmProgress : System.Windows.Forms.Form
	{
		#region member variables

		private const string RegistryKeyBasePOSDynamicXMLTool = @"HKEY_CURRENT_USER\Software\Ixnenor\POSDynamicXMLTool";

		private int					m_waitedTime=0;
		/// <summary>
		/// 60000 ms is only the initial value; the constructor always overwrites it.
		/// </summary>
		private int					m_sleepTime=60000;
		private bool				m_userClosing=true;

		/// <summary>
		/// Backing delegate for ProgressAborted, invoked only from Close(false).
		/// </summary>
		private EventHandler		ProgressAbortedEvent;

		private System.Windows.Forms.Label lblGUIText;
		private System.Windows.Forms.ProgressBar prbWait;
		private System.Windows.Forms.Label lblWaitTime;
		private System.Windows.Forms.Timer tmrProgress;
		private System.ComponentModel.IContainer components = null;

		#endregion
		#region events

		public event EventHandler ProgressAborted
		{
			add{ProgressAbortedEvent += value;}
			remove{ProgressAbortedEvent -= value;}
		}

		#endregion

		#region Constructor
		public frmProgress(int sleepTime, string waitText)
		{
			InitializeComponent();

			SleepTime=sleepTime;
			lblGUIText.Text=waitText;
			// With zero, the bar gets a fixed maximum of 10000, which is ten one-second steps per
			// cycle. Otherwise the maximum equals the sleep time: 30000 shows "30 Sek." and fills
			// in 30 ticks.
			if(SleepTime==0)
			{
				lblWaitTime.Text="";
				prbWait.Maximum=10000;
			}
			else
			{
				lblWaitTime.Text=(sleepTime/1000).ToString() +" Sek.";
				prbWait.Maximum=sleepTime;
			}

			prbWait.Value=0;
			tmrProgress.Interval=1000;
			// event-handler
			this.tmrProgress.Tick += new EventHandler(tmrProgress_Tick);
			// start timer
			tmrProgress.Start();
			// If the frmProgress subkey is missing, GetValue returns null and the cast throws, so
			// the catch keeps the designer geometry.
			if(!DesignMode)
			{
				try
				{
				// letzte Geometrie nehmen falls möglich
				Location = new Point((int)
					Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "XPos", 0),
					(int)Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "YPos", 0));
				Size = new Size((int)Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "Width", 659), 
					(int)Microsoft.Win32.Registry.GetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "Height", 508));
				StartPosition = FormStartPosition.Manual;
				}
				catch(Exception)
				{
				}

			}
		}

		#endregion
		#region events
		private void tmrProgress_Tick(object sender, System.EventArgs e)
		{
			// to be sure we'll terminate the dialog if the terminate-message could not be received
			// for any reason (e.g. HTTP-Request timeout)
			m_waitedTime+=tmrProgress.Interval;
			// Example with 3000: ticks bring m_waitedTime to 1000, 2000 and 3000, which is not
			// greater, so counting goes on; the fourth tick reaches 4000 and closes with OK before
			// the bar is advanced again.
			if(m_waitedTime>SleepTime && SleepTime > 0)
			{
				Close(true);
			}
			else
			{
				if(SleepTime == 0)
				{
					// no wait-time means that we display a wait-dialog until
					// a response-message is received => ping-pong
					if(prbWait.Value >=prbWait.Maximum)
					{
						prbWait.Value=0;
					}
					else
					{
						prbWait.Value+=tmrProgress.Interval;
					}
				}
				else
				{
					// with finite wait-time we display the remaining time
                                        int waitTime=(SleepTime-m_waitedTime)/1000;
					lblWaitTime.Text=waitTime.ToString() +" Sek.";
					prbWait.Value+=tmrProgress.Interval;
				}
			}
		}
		#endregion 
		#region private methods

		/// <summary>
		/// Closes with OK from outside and does not raise ProgressAborted.
		/// </summary>
		public void TerminateSuccessfully()
		{
			Close(true);
		}

		/// <summary>
		/// Close(false) raises ProgressAborted before setting Cancel. The following this.Close()
		/// enters FormClosing again, which now sees a result and lets the close go ahead.
		/// </summary>
		private void Close(bool successfully)
		{
			// Tell in which way the dialog was terminated
			if(successfully)
			{
					this.DialogResult=DialogResult.OK;
			}
			else
			{
				// The abort-event must be triggered
				if(null != ProgressAbortedEvent)
				{
					ProgressAbortedEvent(this, null);
				}
				this.DialogResult=DialogResult.Cancel;
			}
			this.Close();
		}

		#endregion
		#region public properties
		/// <summary>
		/// Elapsed time counted by the timer, truncated to whole seconds.
		/// </summary>
		public int WaitedTimeInSeconds
		{
			get{return m_waitedTime/1000;}
		}

		private int SleepTime
		{
			get{return m_sleepTime;}
			set{m_sleepTime=value;}
		}

		#endregion

		/// <summary>
		/// None means the close did not come from Close(bool), for example from the window's close
		/// button. It is cancelled and redone as an abort, so the geometry below is saved on both
		/// passes.
		/// </summary>
		private void frmProgress_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			if(this.DialogResult==DialogResult.None)
			{
				e.Cancel = true; // block it, cause the event will be triggered from outside if needed
				Close(false);
			}
			// save last geometry
			try
			{
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "XPos", 
					Location.X, Microsoft.Win32.RegistryValueKind.DWord);
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "YPos", 
					Location.Y, Microsoft.Win32.RegistryValueKind.DWord);
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "Width", 
					Size.Width, Microsoft.Win32.RegistryValueKind.DWord);
				Microsoft.Win32.Registry.SetValue(
					RegistryKeyBasePOSDynamicXMLTool + @"\frmProgress", "Height", 
					Size.Height, Microsoft.Win32.RegistryValueKind.DWord);
			}
			catch(Exception)
			{
				// no error handling is required,
				// the operation will fail if there are no rights for writing the registry
			}

		}
		#region Dispose

		/// <summary>
		/// Bereinigen der verwendeten Ressourcen.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Vom Windows Form-Designer generierter Code
        /// <summary>
        /// Erforderliche Methode für die Designerunterstützung.
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.lblGUIText = new System.Windows.Forms.Label();
            this.prbWait = new System.Windows.Forms.ProgressBar();
            this.lblWaitTime = new System.Windows.Forms.Label();
            this.tmrProgress = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // lblGUIText
            // 
            this.lblGUIText.Location = new System.Drawing.Point(12, 22);
            this.lblGUIText.Name = "lblGUIText";
            this.lblGUIText.Size = new System.Drawing.Size(452, 19);
            this.lblGUIText.TabIndex = 0;
            this.lblGUIText.Text = "Comment";
            this.lblGUIText.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // prbWait
            // 
            this.prbWait.Location = new System.Drawing.Point(129, 44);
            this.prbWait.Name = "prbWait";
            this.prbWait.Size = new System.Drawing.Size(227, 23);
            this.prbWait.TabIndex = 1;
            // 
            // lblWaitTime
            // 
            this.lblWaitTime.Location = new System.Drawing.Point(362, 44);
            this.lblWaitTime.Name = "lblWaitTime";
            this.lblWaitTime.Size = new System.Drawing.Size(100, 23);
            this.lblWaitTime.TabIndex = 2;
            this.lblWaitTime.Text = "60 sec.";
            this.lblWaitTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // frmProgress
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(476, 111);
            this.Controls.Add(this.lblWaitTime);
            this.Controls.Add(this.prbWait);
            this.Controls.Add(this.lblGUIText);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmProgress";
            this.Text = "XMLTester: Waiting..";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmProgress_FormClosing);
            this.ResumeLayout(false);

        }
		#endregion
	}
}
