/*
 * A designer-attributed internal About window that declares nine Label properties, is built from a
 * version string, and keeps a static version string of its own. Being internal, it can only be
 * created from inside this assembly. Its Dispose override releases the designer component
 * container before handing off to the base Form, so components go first and the window itself
 * second.
 */
namespace Torlavo.Fonction_LDiag;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
internal partial class Frm_Presentation_About : global::System.Windows.Forms.Form
{
    // Form écrasé remplace la méthode Dispose pour nettoyer la liste des composants.
    [global::System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        // Both checks matter: when disposing is false the call comes from the finalizer and
        // managed objects must not be touched, and components stays null when nothing was
        // registered in it. Example: Dispose(false) with a live container skips straight to the
        // base call.
        if (disposing && components != null)
        {
            // Disposing the container disposes every component registered in it.
            components.Dispose();
        }
        // Runs in both branches so the base Form always frees its window handle and child
        // controls, even when components is null or disposing is false.
        base.Dispose(disposing);
    }

    // Requis par le Concepteur Windows Form
    private System.ComponentModel.IContainer components;
        
    // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    // Ne la modifiez pas en utilisant l'éditeur de code.
    [global::System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
    }

    /// <summary>
    /// Same pattern as the Frm_Presentation labels: internal virtual, lock-free get, setter locked
    /// on this instance.
    /// </summary>
    internal virtual global::System.Windows.Forms.Label lblLicenseTo
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        // The Synchronized setter serializes assignments made from several threads; it does not
        // marshal them to the UI thread.
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    internal virtual global::System.Windows.Forms.Label Lbl_DPE_Valide
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    internal virtual global::System.Windows.Forms.Label Lbl_ServiceWeb
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }


    internal virtual global::System.Windows.Forms.Label Lbl_Plate_frome
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    /// <summary>
    /// lbl_num_serie and lbl_detail_serie are declared here but not in Frm_Presentation, which
    /// instead has Label5 and Label6.
    /// </summary>
    internal virtual global::System.Windows.Forms.Label lbl_num_serie
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    internal virtual global::System.Windows.Forms.Label lbl_detail_serie
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    internal virtual global::System.Windows.Forms.Label Lbl_Plate_frome_Office
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    internal virtual global::System.Windows.Forms.Label Lbl_Plate_frome_Windows
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    internal virtual global::System.Windows.Forms.Label Lbl_Site_Internet
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }
    /// <summary>
    /// Requires a version string at construction; the parameter is a plain string, so null is
    /// accepted.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public Frm_Presentation_About(string _InfoVersion)
        : base()
    {
    }
    /// <summary>
    /// Public, so the owner can pass a language object at any point after construction, before or
    /// after the window is shown.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public void Traduction(global::Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
    {
    }
    /// <summary>
    /// The sender/EventArgs signature matches EventHandler, the delegate type of Form.Load.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void Frm_Presentation_About_Load(object sender, global::System.EventArgs e)
    {
    }
    /// <summary>
    /// Separate from Frm_Presentation.InfoVersion: each class has its own static field, and all
    /// About windows share this one.
    /// </summary>
    private static string InfoVersion;

}
