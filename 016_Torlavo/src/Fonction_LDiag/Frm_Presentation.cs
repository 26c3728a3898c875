/*
 * A designer-attributed Windows Forms window that declares nine Label properties and is built from
 * a version string passed to its constructor. It keeps two static members shared by every
 * instance, a version string and a flag that starts false, next to one per-instance boolean. Its
 * TopMost_Value property reads back true whatever is assigned to it.
 */
namespace Torlavo.Fonction_LDiag;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public partial class Frm_Presentation : global::System.Windows.Forms.Form
{
    // Form écrasé remplace la méthode Dispose pour nettoyer la liste des composants.
    [global::System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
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
    /// The label properties are internal and virtual, so code in the same assembly can read or swap
    /// a label and a subclass can override the accessors.
    /// </summary>
    internal virtual global::System.Windows.Forms.Label lblLicenseTo
    {
        // NoInlining keeps each getter a real call, so it stays visible in stack traces and
        // profilers.
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        // Synchronized makes the setter lock on the form instance, so two threads assigning labels
        // at once run one after the other; reads take no lock.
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
    /// Label5 and Label6 follow the same pattern as the named labels: lock-free get,
    /// instance-locked set.
    /// </summary>
    internal virtual global::System.Windows.Forms.Label Label5
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get;
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set;
    }

    internal virtual global::System.Windows.Forms.Label Label6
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

    internal virtual global::System.Windows.Forms.Label Lbl_Plate_frome_Office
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
    /// Static, so one value is shared by all Frm_Presentation windows; like any string field it is
    /// null until something assigns it.
    /// </summary>
    private static string InfoVersion;
    /// <summary>
    /// Per-instance flag that starts false; the TopMost_Value accessors below neither read nor
    /// write it.
    /// </summary>
    private bool _TopMost_Value;

    public bool TopMost_Value
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        get
        {
            // The getter returns the constant true, so a read after assigning false still yields
            // true.
            return true;
        }
        // Unlike the label setters, this setter is not Synchronized and takes no lock.
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        set
        {
        }
    }

    /// <summary>
    /// The version string arrives through the constructor, so a window cannot be created without
    /// supplying one; the plain string parameter still accepts null.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public Frm_Presentation(string _InfoVersion)
        : base()
    {
    }
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public void Traduction(global::Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
    {
    }
    /// <summary>
    /// Its sender/EventArgs signature matches EventHandler, the delegate type of Form.Load.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void Frm_Presentation_About_Load(object sender, global::System.EventArgs e)
    {
    }
    /// <summary>
    /// Public and parameterless, so any code holding the window can call it at any point after
    /// construction.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public void MAJ_Info_Licence()
    {
    }

    /// <summary>
    /// The static constructor runs once per application domain, before the first instance is
    /// created or any static member is used.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    static Frm_Presentation()
    {
    }
    /// <summary>
    /// Static field initializers run in textual order before the static constructor body, so the
    /// constructor above already sees this flag as false; the explicit false equals the bool
    /// default.
    /// </summary>
    private static bool _MAJ_licence = false;

    /// <summary>
    /// The EventHandler signature lets it be wired to the Windows label's Click event.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void Lbl_Plate_frome_Windows_Click(object sender, global::System.EventArgs e)
    {
    }
}
