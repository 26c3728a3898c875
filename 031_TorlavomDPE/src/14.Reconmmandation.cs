/*
 * Defines a Windows Forms dialog as a partial class. Its constructor runs InitializeComponent and
 * then stores the caller's component key in Clef_code_Composant. Controls are exposed through
 * virtual properties, and each setter is marked Synchronized, so an assignment locks on the form
 * instance. Dispose releases the designer container only during explicit disposal and only when
 * that container exists, then always hands off to the base Form. The form holds its state in
 * instance fields: a component key, several boolean flags and two lists of C_DPE_Amerioration.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Xml.XPath;
using Torlavo.ExtensionsBasiques;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace Torlavo.mDPE
{
    [DesignerGenerated()]
    internal partial class Frame14Recommandation : System.Windows.Forms.Form
    {

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // Both tests are needed. The disposing flag keeps managed components from being
            // released on the finalization path, and the null test lets Dispose run without
            // throwing when no container was ever created.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            // The base call sits outside the if, so the Form's own cleanup runs whether disposing
            // is true or false and whether or not components exists.
            base.Dispose(disposing);
        }

        // Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;
        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }
        internal virtual VIBlend.WinForms.Controls.vButton Btnvalider
        {
            get
            {
                // The getter returns default, which is null for this reference type, so callers
                // that read the property get null.
                return default;
            }

            // On an instance method, Synchronized takes a lock on this form for the whole setter,
            // so concurrent assignments to control properties run one at a time. NoInlining keeps
            // the setter a separate call so that lock is not lost by inlining.
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual VIBlend.WinForms.Controls.vButton Bnt_reco_manuelle_enregistrer_manuel
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual VIBlend.WinForms.Controls.vButton Bnt_reco_manuelle_charger_manuel
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual VIBlend.WinForms.Controls.vButton Button6
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label33
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label32
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label29
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label31
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label36
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label35
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label37
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label34
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label30
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label28
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_commentaires
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_reco
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_description
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_credit_impots
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_retour_invest
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_economie
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_invesst
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_co2
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_conso
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual TextBox Txt_reco_resume
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual RadioButton Radio_Perso_total
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual RadioButton Radio_ADEME_total
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual ComboBox Cmb_recommandations_Perso_Total
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual ComboBox Cmb_recommandations_ADEME_total
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual VIBlend.WinForms.Controls.vButton Bnt_reco_manuelle_charger
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        internal virtual Label Label41
        {
            get
            {
                return default;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
            }
        }

        /// <summary>
        /// These three public-to-assembly fields are plain state with no validation; other code in
        /// the assembly can read or assign them at any time.
        /// </summary>
        internal bool FormShown;

        internal string Clef_code_Composant;

        /// <summary>
        /// The initializer runs before the constructor body, so this flag is false by the time the
        /// constructor stores the key.
        /// </summary>
        internal bool Conposant_valider_immediatement_apres = false;

        /// <summary>
        /// Neither list has an initializer, and the constructor does not assign one, so both are
        /// null until set. Any code that enumerates them must assign them first or check for null.
        /// </summary>
        List<C_DPE_Amerioration> dt_recommandations_perso_total;

        List<C_DPE_Amerioration> dt_recommandations_ADEME_total;

        /// <summary>
        /// InitializeComponent runs before the key is stored, so controls the designer creates
        /// exist before any code that depends on the key. The key is stored as given, with no check
        /// for null or empty.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Frame14Recommandation(string Clef_Composant)
        {
            InitializeComponent();
            Clef_code_Composant = Clef_Composant;
        }

        /// <summary>
        /// These private flags have no initializer, so they start false like any C# bool field.
        /// </summary>
        private bool _noEvents;

        private bool _formLoaded;

        private bool _Calcul_en_cours;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnLoadFrame(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadConfig()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Cmb_recommandations_ADEME_total_DrawItem(object sender, DrawItemEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Cmb_recommandations_Perso_Total_DrawItem(object sender, DrawItemEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void EnregisterComposant()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Chargement_composant()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool verifier_composant_complet()
        {
            // The result is the constant true, so callers see the component as complete regardless
            // of the form's state.
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal string Creer_commentaire()
        {
            // Returns default, which is null for string, so a caller that concatenates or measures
            // the comment must allow for null.
            return default;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btnvalider_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Bnt_reco_manuelle_charger_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void charger_donnee_recommandation()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Bnt_reco_manuelle_enregistrer_manuel_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Bnt_reco_manuelle_charger_manuel_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Button6_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Verrouiller_deverouiller_txt_reco(bool verouiller)
        {
        }
    }
}
