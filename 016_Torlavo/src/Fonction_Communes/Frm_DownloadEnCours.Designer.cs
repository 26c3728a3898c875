using System.Diagnostics;
using System.Windows.Forms;
using Torlavo.Controles;
using Torlavo.ExportExcelCalc;
using RalsaLin.DAO;
using Torlavo.Properties;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public partial class Frm_DownloadEnCours : System.Windows.Forms.Form
{
	[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
	[global::System.Diagnostics.DebuggerNonUserCode()]
	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	// REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	private System.ComponentModel.IContainer components;

	// REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	// Elle peut être modifiée en utilisant le Concepteur Windows Form.  
	// Ne la modifiez pas en utilisant l'éditeur de code.
	[global::System.Diagnostics.DebuggerStepThrough()]
	private void InitializeComponent()
	{
	}

	[global::System.Runtime.CompilerServices.AccessedThroughProperty("Pic_download")]
	private global::System.Windows.Forms.PictureBox _Pic_download;

	internal virtual global::System.Windows.Forms.PictureBox Pic_download
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		get
		{
			return _Pic_download;
		}
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		set
		{
			_Pic_download = value;
		}
	}

	[global::System.Runtime.CompilerServices.AccessedThroughProperty("Lbl_txt_avanement")]
	private global::System.Windows.Forms.Label _Lbl_txt_avanement;

	internal virtual global::System.Windows.Forms.Label Lbl_txt_avanement
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		get
		{
			return _Lbl_txt_avanement;
		}
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		set
		{
			_Lbl_txt_avanement = value;
		}
	}

	[global::System.Runtime.CompilerServices.AccessedThroughProperty("Panel1")]
	private global::System.Windows.Forms.Panel _Panel1;

	internal virtual global::System.Windows.Forms.Panel Panel1
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		get
		{
			return _Panel1;
		}
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		set
		{
			_Panel1 = value;
		}
	}
}
