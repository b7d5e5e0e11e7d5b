/*
 * Dialog that lists validation entries passed to its constructor, one row per entry with severity,
 * hint text and source file name. The list is filled when the form is first shown, by clearing the
 * view and adding every entry whose severity is not below the filter. The filter is fixed at
 * ValidationSeverity.OK, so only entries whose enum value is ordered below OK are hidden.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using POSDynamicXMLTest.TestEngine;

namespace POSDynamicXMLTest
{
	/// <summary>
	/// Summary description for frmValidate.
	/// </summary>
	public class frmValidate : System.Windows.Forms.Form
	{
		#region Item Classes

		private class ValidationListViewItem : ListViewItem
		{
			#region Construction
			/// <summary>
			/// Cell order matches the columns Severity, Hint and File.
			/// </summary>
			public ValidationListViewItem(ValidationEntry entry)
				: base(new string[]{ entry.Severity.ToString(), 
									   entry.HintText,
									      entry.SourceFileName})
			{
			}

			#endregion
		}

		#endregion
		#region member variables
		private System.Windows.Forms.ListView lvwResults;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ColumnHeader colSeverity;
		private System.Windows.Forms.ColumnHeader colHintText;
		private System.Windows.Forms.ColumnHeader colSourceFile;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// The caller's list is kept by reference and read at refresh time; it must not be null
		/// when the form is shown.
		/// </summary>
		private System.Collections.Generic.List<ValidationEntry> m_validationList=null;

		private ValidationSeverity m_filterSevirity=ValidationSeverity.OK;
		#endregion

		#region construction and destruction

		public frmValidate(System.Collections.Generic.List<ValidationEntry> validationList)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			m_validationList=validationList;
		}

		/// <summary>
		/// Clearing first lets repeated calls rebuild the view without duplicate rows.
		/// </summary>
		private void RefreshResultsGrid()
		{
			this.lvwResults.Items.Clear();
			foreach(ValidationEntry entry in m_validationList)
			{
				// apply filter
				if(entry.Severity<this.m_filterSevirity)
				{
					continue;
				}
				ValidationListViewItem item = new ValidationListViewItem(entry);
				lvwResults.Items.Add(item);
			}
		}
		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.lvwResults = new System.Windows.Forms.ListView();
			this.label1 = new System.Windows.Forms.Label();
			this.colSeverity = new System.Windows.Forms.ColumnHeader();
			this.colHintText = new System.Windows.Forms.ColumnHeader();
			this.colSourceFile = new System.Windows.Forms.ColumnHeader();
			this.SuspendLayout();
			// 
			// lvwResults
			// 
			this.lvwResults.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.lvwResults.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																						 this.colSeverity,
																						 this.colHintText,
																						 this.colSourceFile});
			this.lvwResults.FullRowSelect = true;
			this.lvwResults.HideSelection = false;
			this.lvwResults.Location = new System.Drawing.Point(12, 45);
			this.lvwResults.Name = "lvwResults";
			this.lvwResults.Size = new System.Drawing.Size(607, 327);
			this.lvwResults.TabIndex = 0;
			this.lvwResults.UseCompatibleStateImageBehavior = false;
			this.lvwResults.View = System.Windows.Forms.View.Details;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(13, 26);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(104, 13);
			this.label1.TabIndex = 1;
			this.label1.Text = "Results of validity check";
			// 
			// colSeverity
			// 
			this.colSeverity.Text = "Severity";
			this.colSeverity.Width = 100;
			// 
			// colHintText
			// 
			this.colHintText.Text = "Hint";
			this.colHintText.Width = 400;
			// 
			// colSourceFile
			// 
			this.colSourceFile.Text = "File";
			this.colSourceFile.Width = 100;
			// 
			// frmValidate
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(631, 384);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.lvwResults);
			this.Name = "frmValidate";
			this.Text = "Results of validity check";
			this.Shown += new System.EventHandler(this.frmValidate_Shown);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		#endregion

		/// <summary>
		/// Shown fires only the first time the form is displayed, so the grid is built once per
		/// instance.
		/// </summary>
		private void frmValidate_Shown(object sender, System.EventArgs e)
		{
			RefreshResultsGrid();
		}

	}
}
