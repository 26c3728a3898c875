/*
 * A Windows Forms dialog class whose controls are two DataGridView grids, four vButton buttons,
 * two labels and six text-box grid columns, each held in a private field paired with an internal
 * virtual property of the same name. Its constructor receives a string-keyed dictionary of
 * C_Info_liste_colonnes entries. It also exposes a public string and a public dictionary field
 * that a caller can read or set directly. The handler signatures cover mouse-down, cell
 * double-click and drag-over/drop on the grids.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Torlavo.Control_Vblend;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace Torlavo.Fonction_LDiag
{
  /// <summary>
  /// The DesignerGenerated attribute marks the class as designer-managed, and the components
  /// container is released through the Dispose override below.
  /// </summary>
  [DesignerGenerated]
  internal class FrameParam_Liste_Colonnes : Form
  {
    /// <summary>
    /// This container is the only object Dispose releases explicitly, and only when it is non-null.
    /// </summary>
    private IContainer components;

    /// <summary>
    /// AccessedThroughProperty records that this field is reached through the Dtgv_Actuel property,
    /// and each field/property pair below follows the same pattern.
    /// </summary>
    [AccessedThroughProperty("Dtgv_Actuel")]
    private DataGridView _Dtgv_Actuel;

    [AccessedThroughProperty("Dtgv_Toutes")]
    private DataGridView _Dtgv_Toutes;

    [AccessedThroughProperty("Btn_fleche_bas")]
    private VIBlend.WinForms.Controls.vButton _Btn_fleche_bas;

    [AccessedThroughProperty("Btn_fleche_haut")]
    private VIBlend.WinForms.Controls.vButton _Btn_fleche_haut;

    [AccessedThroughProperty("VLabel11")]
    private Label _VLabel11;

    [AccessedThroughProperty("VLabel1")]
    private Label _VLabel1;

    [AccessedThroughProperty("Btn_enregistrer")]
    private VIBlend.WinForms.Controls.vButton _Btn_enregistrer;

    [AccessedThroughProperty("Btn_effacer")]
    private VIBlend.WinForms.Controls.vButton _Btn_effacer;

    [AccessedThroughProperty("ColumnIndex")]
    private DataGridViewTextBoxColumn _ColumnIndex;

    [AccessedThroughProperty("ColumnTitre")]
    private DataGridViewTextBoxColumn _ColumnTitre;

    [AccessedThroughProperty("ColumnLargeur")]
    private DataGridViewTextBoxColumn _ColumnLargeur;

    [AccessedThroughProperty("ColumnIndex1")]
    private DataGridViewTextBoxColumn _ColumnIndex1;

    [AccessedThroughProperty("Column2")]
    private DataGridViewTextBoxColumn _Column2;

    [AccessedThroughProperty("Column5")]
    private DataGridViewTextBoxColumn _Column5;

    private C_Sizer cs;

    private bool _formloaded;

    private string[] tableau_champ_colonnes;

    private string _chine_a_retourner;

    /// <summary>
    /// This is a public field rather than a property, so callers assign it with no validation or
    /// change notification.
    /// </summary>
    public string liste_des_colonnes_a_modifier;

    /// <summary>
    /// This is public as well, so a caller can read or replace the dictionary directly on the form
    /// instance.
    /// </summary>
    public Dictionary<string, C_Info_liste_colonnes> liste_complete;

    /// <summary>
    /// Dispose is called with disposing true from an explicit Dispose and false from finalization,
    /// so managed components are touched only in the first case. base.Dispose runs in both cases,
    /// so the Form's own resources are always released.
    /// </summary>
    [DebuggerNonUserCode]
    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// DebuggerStepThrough makes the debugger step over this method instead of into it.
    /// </summary>
    [DebuggerStepThrough]
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void InitializeComponent()
    {
    }

    internal virtual DataGridView Dtgv_Actuel
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      // The Synchronized option on an instance setter locks on the form object, so two threads
      // assigning this property run one after the other. Every setter below carries the same
      // option.
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual DataGridView Dtgv_Toutes
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual VIBlend.WinForms.Controls.vButton Btn_fleche_bas
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual VIBlend.WinForms.Controls.vButton Btn_fleche_haut
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual Label VLabel11
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual Label VLabel1
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual VIBlend.WinForms.Controls.vButton Btn_enregistrer
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual VIBlend.WinForms.Controls.vButton Btn_effacer
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual DataGridViewTextBoxColumn ColumnIndex
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual DataGridViewTextBoxColumn ColumnTitre
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual DataGridViewTextBoxColumn ColumnLargeur
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual DataGridViewTextBoxColumn ColumnIndex1
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual DataGridViewTextBoxColumn Column2
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    internal virtual DataGridViewTextBoxColumn Column5
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
      set
      {
      }
    }

    /// <summary>
    /// The dictionary is keyed by string and maps each key to one C_Info_liste_colonnes entry, so
    /// each key can appear only once.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public FrameParam_Liste_Colonnes(Dictionary<string, C_Info_liste_colonnes> _liste_complete)
    {
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Liste_Colonnes_Load(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Liste_Colonnes_Resize(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Chargement_Grid_Colonnes()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void Colorier_DTGV()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void Creer_Chaine()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_fleche_haut_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_fleche_bas_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_effacer_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_enregistrer_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void Monte_Ligne_dans_DTGV(DataGridView DTGV)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void Descend_Ligne_dans_DTGV(DataGridView DTGV)
    {
    }

    /// <summary>
    /// The MouseEventArgs parameter carries the pressed button and the pointer position within the
    /// grid.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Dtgv_Toutes_MouseDown(object sender, MouseEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Dtgv_Actuel_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
    {
    }

    /// <summary>
    /// The DragEventArgs parameter carries the dragged data and the pointer position in screen
    /// coordinates.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Dtgv_Actuel_DragDrop(object sender, DragEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Dtgv_Actuel_DragOver(object sender, DragEventArgs e)
    {
    }
  }
}
