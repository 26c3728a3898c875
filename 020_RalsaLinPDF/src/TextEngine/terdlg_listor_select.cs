/*
 * Lists the current term's entries in a sorted box and writes the chosen one, wrapped in double
 * quotes, into the attribute of the control's top entry before refreshing the parent.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace RalsaLin.PDF.TextEngine
{
	internal class terdlg_listor_select : Form
	{
        private Tern e;

        private EditorInputControl ctl;

		private Button OK;
		private Button Cancel;
		private ListBox box;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

        public terdlg_listor_select(Tern parent)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

            e = parent;
		}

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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.box = new System.Windows.Forms.ListBox();
			this.SuspendLayout();
			// 
			// OK
			// 
			this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.OK.Location = new System.Drawing.Point(16, 128);
			this.OK.Name = "OK";
			this.OK.TabIndex = 0;
			this.OK.Text = "&OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// 
			// Cancel
			// 
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(104, 128);
			this.Cancel.Name = "Cancel";
			this.Cancel.TabIndex = 1;
			this.Cancel.Text = "&Cancel";
			// 
			// box
			// 
			this.box.ItemHeight = 16;
			this.box.Location = new System.Drawing.Point(16, 16);
			this.box.Name = "box";
			this.box.Size = new System.Drawing.Size(169, 100);
			this.box.Sorted = true;
			this.box.TabIndex = 2;
			this.box.DoubleClick += new System.EventHandler(this.box_DoubleClick);
			// 
			// terdlg_listor_select
			// 
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(200, 168);
			this.ControlBox = false;
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.box,
																		  this.Cancel,
																		  this.OK});
			this.Font = new System.Drawing.Font("Arial", 8F);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "terdlg_listor_select";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Choose a term";
			this.Load += new System.EventHandler(this.terdlg_listor_select_Load);
			this.ResumeLayout(false);

		}
		#endregion

		private void terdlg_listor_select_Load(object sender, EventArgs ev)
		{
			int i;
			// Fetched on Load, so both click handlers depend on the form having loaded.
			ctl = EditorInputControl.Ref(e);
			for (i = 0; i < ctl.curterm.term_list.Length; i++)
				box.Items.Add(ctl.curterm.term_list[i]);
		}

		private void OK_Click(object sender, EventArgs ev)
		{
			// With nothing selected the attribute stays unchanged, though the button's
			// DialogResult still closes the dialog as OK.
			if (box.SelectedIndex < 0)
				return;

            ctl.peek().attribute = "\"" + box.SelectedItem + "\"";
			e.RefreshCTL();
		}

		private void box_DoubleClick(object sender, EventArgs ev)
		{
			if (box.SelectedIndex < 0)
				return;

			// Unlike OK, a new entry is pushed first, so the value goes onto it instead of
			// overwriting the current top.
			ctl.push(Tern.opt_redex_list);

            ctl.peek().attribute = "\"" + box.SelectedItem + "\"";
			e.RefreshCTL();
			DialogResult = DialogResult.OK;
			return;
		}
	}
}
