/*
 * Declares part of the FrameDPE Windows Forms window. It holds grid columns, labels, text boxes,
 * buttons, a check box and a panel as virtual auto-properties. Two methods report the product mode
 * from static flags on Maintenance_frmDPE_produit, a Mode_Sauvegarde switch starts as true, and a
 * constructor builds the form. Each control property holds null until something assigns it. Every
 * control setter is marked Synchronized, so on an instance each assignment takes that form's lock
 * and runs one at a time against the form's other synchronized members.
 */
using GemBox.Pdf.Content;
using GemBox.Pdf;
using Torlavo.ExportExcelCalc;
using Torlavo.ExtensionsBasiques;
using Torlavo.Ressources;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using Serilog;
using System.Diagnostics.CodeAnalysis;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.Web;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using Serilog.Formatting.Compact;
using VIBlend.WinForms.Controls;

using Torlavo.mDPEImp;
using Torlavo.mDPE;



namespace Torlavo.mDPE
{
	internal partial class FrameDPE : Form
	{
		/// <summary>
		/// The button columns follow the same pattern as every control property here: a getter that
		/// is never inlined, and a setter that locks on the form itself while it runs because it is
		/// an instance method marked Synchronized.
		/// </summary>
		internal virtual DataGridViewButtonColumn DTGV_Liste_des_recommandations_Modif { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewButtonColumn DTGV_Liste_des_recommandations_Imp { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewButtonColumn DTGV_Liste_des_recommandations_Supp { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		/// <summary>
		/// A text box column, unlike the three button columns before it, so its cells hold editable
		/// text rather than a clickable button.
		/// </summary>
		internal virtual DataGridViewTextBoxColumn DTGV_Liste_des_recommandations_detail_ERE { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual Label Lbl_Type_Batiment_detail { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		/// <summary>
		/// Its declared type is TextBox, so code reading this property gets the TextBox members and
		/// no list or selection members.
		/// </summary>
		internal virtual TextBox Cmb_Type_Batiment_detail { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		/// <summary>
		/// A vButton from the VIBlend WinForms control library rather than a standard Forms button,
		/// so its events and styling follow that library.
		/// </summary>
		internal virtual vButton Btn_DPE_DOMTOM { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		/// <summary>
		/// Each image column in this numbered run shows an image in every cell. Since each property
		/// is virtual, a derived form can override any one of them separately.
		/// </summary>
		internal virtual DataGridViewImageColumn DataGridViewImageColumn1 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn3 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn5 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn6 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn7 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn8 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn9 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn10 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn11 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn12 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn13 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn14 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn15 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn16 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn17 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual DataGridViewImageColumn DataGridViewImageColumn18 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual CheckBox Chk_afficher_DPE2012_apres_juillet2012 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }


		internal virtual Panel Panelademe { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual Label Label51 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		internal virtual Label Label67 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		/// <summary>
		/// Declared public, unlike most controls here. FrameDPE itself is internal, so code outside
		/// this assembly still cannot reach the property through the type.
		/// </summary>
		public virtual TextBox Txt_num_ademe2 { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		public virtual TextBox Txt_historique_ADEME_details { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		/// <summary>
		/// Like the other vButton, this comes from the VIBlend library imported at the top, not
		/// from System.Windows.Forms.
		/// </summary>
		internal virtual vButton btn_generer { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)] set; }

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool fenetre_mode_DPE_plus()
		{
			// Compares the static flag with true, so any other value gives false. The flag is read
			// on every call and the form keeps no copy, so later changes to it show up at once.
			return Maintenance_frmDPE_produit.DPE_plus == true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool fenetre_mode_DPE_plus_3CLModifiee()
		{
			// The same check as fenetre_mode_DPE_plus, but against the DPE_plus_3CLModifiee flag.
			// Each method reads only its own flag, so the result of one does not affect the other.
			return Maintenance_frmDPE_produit.DPE_plus_3CLModifiee == true;
		}

		/// <summary>
		/// The initializer runs before the constructor body, so a new FrameDPE has Mode_Sauvegarde
		/// true until a caller sets it false. Unlike the control properties, its setter is not
		/// Synchronized and takes no lock.
		/// </summary>
		public bool Mode_Sauvegarde { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; } = true;
		[MethodImpl(MethodImplOptions.NoInlining)]
		public FrameDPE()
		{
			// The only step in construction. When it returns, Mode_Sauvegarde already holds true
			// from its initializer, and any control property not assigned along the way is still
			// null.
			InitializeComponent();
		}
	}
}
