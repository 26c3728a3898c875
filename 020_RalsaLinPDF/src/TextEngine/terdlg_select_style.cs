/*
 * A small dialog lists the styles supplied by the EditorInputControl tied to the parent Tern and
 * applies the chosen one. On load it binds that list to the list box and preselects the Tern's
 * current style index. Pressing OK calls Change_Style with the selected index, unselects PD and
 * closes the active form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace RalsaLin.PDF.TextEngine {
internal class terdlg_select_style : Form {
	Tern e;
	EditorInputControl ctl;
// controls
	Button OK;
	Button Cancel;
	ListBox box;
	private System.ComponentModel.Container components;
	public terdlg_select_style(Tern parent){e=parent;InitializeComponent();}
	//-------------------------------------------------------------------
	protected override void Dispose( bool disposing ){
		if(disposing && components!=null){
			components.Dispose();
		}
		base.Dispose( disposing );
	}
	//-------------------------------------------------------------------
	private void InitializeComponent(){
		int x1=10; int x2=100;
		int h=24; int w1=80;
		Size = new Size(200,200);
		Text = "select style";
		Cancel = new Button();
		OK = new Button();
		box = new ListBox();
		Controls.Add(Cancel);
		Controls.Add(OK);
		Controls.Add(box);
		OK.Location = new Point(x1,Size.Height-h-30);
		OK.Width = w1;
		OK.Text = "OK";
		OK.Anchor = AnchorStyles.Left|AnchorStyles.Bottom;
		OK.Click += new System.EventHandler(this.OK_Click);
		Cancel.Location = new Point(110+x1,Size.Height-h-30);
		Cancel.Width = w1;
		Cancel.Text = "Cancel";
		Cancel.Anchor = AnchorStyles.Left|AnchorStyles.Bottom;
		box.Location = new Point(x1,10);
		box.Size = new Size(148,100);
		box.Anchor = AnchorStyles.Left|AnchorStyles.Top;
		box.DoubleClick+=new EventHandler(box_DoubleClick);
		box.BackColor = SystemColors.Window;
		Load += new System.EventHandler(this.terdlg_select_style_Load);
	}
	//-------------------------------------------------------------------
	private void terdlg_select_style_Load(object sender,EventArgs ev){
		ctl = EditorInputControl.Ref(e);
		box.DataSource = ctl.Style_list();
		// A negative indexstyle falls back to the first entry. A non-negative value must lie
		// within the bound list, or setting SelectedIndex throws.
		if (e.gpx.indexstyle<0) box.SelectedIndex=0;
		else box.SelectedIndex=e.gpx.indexstyle;
	}
	//-------------------------------------------------------------------
	private void OK_Click(object sender,EventArgs ev){
		e.Change_Style(e.gpx.mathsml,box.SelectedIndex);
		terdlg_select_style frm = (terdlg_select_style)ActiveForm;
		e.PD.UnSelect();
		frm.Close();
	}
	/// <summary>
	/// A double-click follows the same path as OK, so it also applies the style and closes the
	/// dialog.
	/// </summary>
	private void box_DoubleClick(object sender,EventArgs ev) { OK_Click(sender,ev); }
} //class terdlg_select_style
} //namespace RalsaLin.PDF.TextEngine
