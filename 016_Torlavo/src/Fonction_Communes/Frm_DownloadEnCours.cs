/*
 * Declares three windows that share the same progress state and the same InvokeChangeControl_*
 * method names. The first is the code half of the partial Frm_DownloadEnCours, whose Dispose and
 * control properties sit in its designer half. The other two, Frm_DownloadEnCoursMultiple and
 * Frm_UploadEnCours, are standalone forms that keep their own Dispose, InitializeComponent and
 * control properties in one class. The two download forms hold 64-bit totals, an abort flag and
 * strings as instance fields, some of them public so outside code reads and sets them directly.
 * Frm_UploadEnCours keeps a smaller set, is internal, needs a long to be built, and its progress
 * method takes one more double.
 */
using System;
using System.Net.NetworkInformation;
using System.Runtime.CompilerServices;
using System.Security.Policy;
using System.Windows.Forms;
using Torlavo.BPU_OPC;
using Torlavo.Controles;
using Torlavo.ExportExcelCalc;
using Torlavo.Fonction_Internet;
using RalsaLin.DAO;
using Torlavo.Properties;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

public partial class Frm_DownloadEnCours : Form
{
	/// <summary>
	/// Public, so code outside the form can set and read it directly; a long, so values above
	/// int.MaxValue (2,147,483,647) still fit.
	/// </summary>
	public long _dlGlobalSize;

	public long _dlGlobalWrite;

	private long _dlFileWrite;

	/// <summary>
	/// Starts false on each new instance, since a bool field is zero-initialized.
	/// </summary>
	private bool _dlAbort;

	private string _fichier_en_cours;

	private string _dlEnCours;

	/// <summary>
	/// Public int, starts at 0.
	/// </summary>
	public int _nProgRestant;

	

	[MethodImpl(MethodImplOptions.NoInlining)]
	public Frm_DownloadEnCours()
	{
	}

	/// <summary>
	/// Nothing in the code shown subscribes this handler to the Load event.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private void Frm_DownloadEnCours_Load(object sender, EventArgs e)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_AjoutDTGV_UPL(C_Fichier_to_download _fichier, string _ImageKey)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ChangeImage(string _ImageKey)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ProgressBar(int percent_global, int percent_file, double speed, long downladFileWrite)
	{
	}
    
	[MethodImpl(MethodImplOptions.NoInlining)]
	public bool Verifier_fenetre_non_baissee(object _Frm_ObjectGLOBAL)
	{
		// Returns true for any argument, null included, so a caller branching on it always takes
		// the true path.
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ErreurConnexion(bool LlConnectError_Visible, int temps_attente_msecondes)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_DownloadEnd()
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_DownloadEndSansDownload()
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_DownloadStart(string _titre)
	{
	}
}

/// <summary>
/// DesignerGenerated marks the class for the Visual Basic runtime as designer-made; it changes
/// nothing in the methods below.
/// </summary>
[DesignerGenerated]
public class Frm_DownloadEnCoursMultiple : Form
{
	private System.ComponentModel.IContainer components;

	/// <summary>
	/// AccessedThroughProperty ties this field to the Pic_download property, so other code should
	/// go through the property rather than the field.
	/// </summary>
	[AccessedThroughProperty("Pic_download")]
	private PictureBox _Pic_download;

	[AccessedThroughProperty("Lbl_txt_avanement")]
	private Label _Lbl_txt_avanement;

	[AccessedThroughProperty("Panel1")]
	private Panel _Panel1;

	public long _dlGlobalSize;

	public long _dlGlobalWrite;

	private long _dlFileWrite;

	private bool _dlAbort;

	private string _fichier_en_cours;

	private string _dlEnCours;

	public int _nProgRestant;

	

	/// <summary>
	/// Public string, null until someone assigns it.
	/// </summary>
	public string Info_Nb_fichier;

	[MethodImpl(MethodImplOptions.NoInlining)]
	[System.Diagnostics.DebuggerNonUserCode]
	protected override void Dispose(bool disposing)
	{
		// The managed container is disposed only on an explicit Dispose; when disposing is false
		// it is left alone. The null check lets this run when no container was ever created.
		// base.Dispose runs in both cases.
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Creates no controls, so Pic_download, Lbl_txt_avanement and Panel1 return null until
	/// something assigns them.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	[System.Diagnostics.DebuggerStepThrough]
	private void InitializeComponent()
	{
	}

	internal virtual PictureBox Pic_download
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Pic_download;
		}
		// Synchronized on an instance member locks on the form itself, so two threads setting the
		// control at once run one after the other. The getter takes no lock.
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Pic_download = value;
		}
	}

	internal virtual Label Lbl_txt_avanement
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Lbl_txt_avanement;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Lbl_txt_avanement = value;
		}
	}

	internal virtual Panel Panel1
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Panel1;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Panel1 = value;
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public Frm_DownloadEnCoursMultiple()
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void Frm_DownloadEnCours_Load(object sender, EventArgs e)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_AjoutDTGV_UPL(C_Fichier_to_download _fichier, string _ImageKey)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ChangeImage(string _ImageKey)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ProgressBar(int percent_global, int percent_file, double speed, long downladFileWrite)
	{
	}
	[MethodImpl(MethodImplOptions.NoInlining)]
	public bool Verifier_fenetre_non_baissee(object _Frm_ObjectGLOBAL)
	{
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ErreurConnexion(bool LlConnectError_Visible, int temps_attente_msecondes)
	{
	}


	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_DownloadEnd()
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_DownloadEndSansDownload()
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_DownloadStart(string _titre)
	{
	}
}

/// <summary>
/// Internal, so only code in the same assembly can create or reach this form.
/// </summary>
[DesignerGenerated]
internal class Frm_UploadEnCours : Form
{
	private System.ComponentModel.IContainer components;

	[AccessedThroughProperty("Pic_download")]
	private PictureBox _Pic_download;

	[AccessedThroughProperty("Lbl_txt_avanement")]
	private Label _Lbl_txt_avanement;

	/// <summary>
	/// Public, like _nProgRestant and Info_Nb_fichier below; this form has no write counters or
	/// abort flag.
	/// </summary>
	public long _dlGlobalSize;

	public int _nProgRestant;

	public string Info_Nb_fichier;

	private bool _mode_demarrage_visible;

	[MethodImpl(MethodImplOptions.NoInlining)]
	[System.Diagnostics.DebuggerNonUserCode]
	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	[System.Diagnostics.DebuggerStepThrough]
	private void InitializeComponent()
	{
	}

	internal virtual PictureBox Pic_download
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Pic_download;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Pic_download = value;
		}
	}

	internal virtual Label Lbl_txt_avanement
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Lbl_txt_avanement;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Lbl_txt_avanement = value;
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ChangeImage(string _ImageKey)
	{
	}

	/// <summary>
	/// Has one more double than the download forms' ProgressBar method, so a call written for those
	/// will not compile against this form.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ProgressBar(int percent_global, int percent_file, double speed, double speedinstantanee, long downladFileWrite)
	{
    }
    
	[MethodImpl(MethodImplOptions.NoInlining)]
	public bool Verifier_fenetre_non_baissee(object _Frm_ObjectGLOBAL)
	{
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void InvokeChangeControl_ErreurConnexion(bool LlConnectError_Visible, int temps_attente_msecondes)
	{
	}

	/// <summary>
	/// The only constructor needs a long, so new Frm_UploadEnCours() with no argument does not
	/// compile.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public Frm_UploadEnCours(long __dlGlobalSize)
		: base()
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void FrameMainLoad(object sender, EventArgs e)
	{
	}
}
