/*
 * Holds data types and static state for a regeneration workflow, plus a Windows Forms dialog and a
 * static helper module. C_DPE_Analyse_Regeneration_DPE is a plain mutable record: each property
 * reads and writes only its own backing field. Two static classes keep process-wide values (advice
 * strings and mode flags) that any code in the program can read or overwrite. The form attaches
 * its click handlers in control property setters, so handlers follow whichever button instance is
 * assigned. The module exposes a static dialog result initialised to Cancel, and helper methods
 * that take controls by reference.
 */
using System;
using System.Windows.Forms;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// One record per dossier, with no validation and no links between properties; a value goes in
	/// and comes back out unchanged. The names come in _avant/_apres pairs (conso, consoLettre,
	/// co2, co2Lettre, num_ADEME), and each member of a pair is set on its own.
	/// </summary>
	public class C_DPE_Analyse_Regeneration_DPE
	{
		private string _num_dossier;

		private string _adresse;

		private string _telephone;

		private string _emails;

		private string _NomOperateur;

		private string _date_visite;

		/// <summary>
		/// This int is stored apart from the string _date_visite, and nothing here keeps the two in
		/// step: setting date_visite leaves date_visite_int as it was, and the reverse.
		/// </summary>
		private int _date_visite_int;

		private string _date_edition;

		/// <summary>
		/// Same split as the visit date: _date_edition and _date_edition_int are set on their own
		/// and can disagree.
		/// </summary>
		private int _date_edition_int;

		private string _Habitation;

		private string _annee;

		private string _annee_enum;

		private string _date_apres;

		private string _conso_avant;

		private string _conso_apres;

		private string _consoLettre_avant;

		private string _consoLettre_apres;

		private string _co2_avant;

		private string _co2_apres;

		private string _co2Lettre_avant;

		private string _co2Lettre_apres;

		private string _num_ADEME_avant;

		private string _num_ADEME_apres;

		private string _num_ADEME_historique;

		private string _a_faire;

		private string _a_traiter;

		private string _etat_avancement;

		private string _regenere;

		private string _id_dossier;

		private string _repertoire;

		private string _commentaires;

		private string _commentaires_dossier;

		public string num_dossier
		{
			get
			{
				return _num_dossier;
			}
			set
			{
				_num_dossier = value;
			}
		}

		public string adresse
		{
			get
			{
				return _adresse;
			}
			set
			{
				_adresse = value;
			}
		}

		public string telephone
		{
			get
			{
				return _telephone;
			}
			set
			{
				_telephone = value;
			}
		}

		public string emails
		{
			get
			{
				return _emails;
			}
			set
			{
				_emails = value;
			}
		}

		public string NomOperateur
		{
			get
			{
				return _NomOperateur;
			}
			set
			{
				_NomOperateur = value;
			}
		}

		public string date_visite
		{
			get
			{
				return _date_visite;
			}
			set
			{
				_date_visite = value;
			}
		}

		public int date_visite_int
		{
			get
			{
				return _date_visite_int;
			}
			set
			{
				_date_visite_int = value;
			}
		}

		public string date_edition
		{
			get
			{
				return _date_edition;
			}
			set
			{
				_date_edition = value;
			}
		}

		public int date_edition_int
		{
			get
			{
				return _date_edition_int;
			}
			set
			{
				_date_edition_int = value;
			}
		}

		public string Habitation
		{
			get
			{
				return _Habitation;
			}
			set
			{
				_Habitation = value;
			}
		}

		public string annee
		{
			get
			{
				return _annee;
			}
			set
			{
				_annee = value;
			}
		}

		public string annee_enum
		{
			get
			{
				return _annee_enum;
			}
			set
			{
				_annee_enum = value;
			}
		}

		public string date_apres
		{
			get
			{
				return _date_apres;
			}
			set
			{
				_date_apres = value;
			}
		}

		public string conso_avant
		{
			get
			{
				return _conso_avant;
			}
			set
			{
				_conso_avant = value;
			}
		}

		public string conso_apres
		{
			get
			{
				return _conso_apres;
			}
			set
			{
				_conso_apres = value;
			}
		}

		public string consoLettre_avant
		{
			get
			{
				return _consoLettre_avant;
			}
			set
			{
				_consoLettre_avant = value;
			}
		}

		public string consoLettre_apres
		{
			get
			{
				return _consoLettre_apres;
			}
			set
			{
				_consoLettre_apres = value;
			}
		}

		public string co2_avant
		{
			get
			{
				return _co2_avant;
			}
			set
			{
				_co2_avant = value;
			}
		}

		public string co2_apres
		{
			get
			{
				return _co2_apres;
			}
			set
			{
				_co2_apres = value;
			}
		}

		public string co2Lettre_avant
		{
			get
			{
				return _co2Lettre_avant;
			}
			set
			{
				_co2Lettre_avant = value;
			}
		}

		public string co2Lettre_apres
		{
			get
			{
				return _co2Lettre_apres;
			}
			set
			{
				_co2Lettre_apres = value;
			}
		}

		public string num_ADEME_avant
		{
			get
			{
				return _num_ADEME_avant;
			}
			set
			{
				_num_ADEME_avant = value;
			}
		}

		public string num_ADEME_apres
		{
			get
			{
				return _num_ADEME_apres;
			}
			set
			{
				_num_ADEME_apres = value;
			}
		}

		public string num_ADEME_historique
		{
			get
			{
				return _num_ADEME_historique;
			}
			set
			{
				_num_ADEME_historique = value;
			}
		}

		public string a_faire
		{
			get
			{
				return _a_faire;
			}
			set
			{
				_a_faire = value;
			}
		}

		public string a_traiter
		{
			get
			{
				return _a_traiter;
			}
			set
			{
				_a_traiter = value;
			}
		}

		public string etat_avancement
		{
			get
			{
				return _etat_avancement;
			}
			set
			{
				_etat_avancement = value;
			}
		}

		public string regenere
		{
			get
			{
				return _regenere;
			}
			set
			{
				_regenere = value;
			}
		}

		public string id_dossier
		{
			get
			{
				return _id_dossier;
			}
			set
			{
				_id_dossier = value;
			}
		}

		public string repertoire
		{
			get
			{
				return _repertoire;
			}
			set
			{
				_repertoire = value;
			}
		}

		public string commentaires
		{
			get
			{
				return _commentaires;
			}
			set
			{
				_commentaires = value;
			}
		}

		public string commentaires_dossier
		{
			get
			{
				return _commentaires_dossier;
			}
			set
			{
				_commentaires_dossier = value;
			}
		}

		/// <summary>
		/// Every string property starts as null and both int properties start as 0, so readers must
		/// handle null until a caller fills the record.
		/// </summary>
		public C_DPE_Analyse_Regeneration_DPE()
		{
		}
	}
}
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// These public static fields are shared by the whole process and are null until some code
    /// assigns them. They are not readonly, so any assignment anywhere replaces the value for every
    /// later reader.
    /// </summary>
    public class C_DPE_Conseil_Regeneration_DPE
    {
        public static string _1_Mur_non_doubles;

        public static string _2_Fenetres_sans_joints;

        public static string _3_Fenetres_Deperditives;
    }
}
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Five independent static switches. Nothing here stops more than one of them being true at
    /// once, so code that reads them must settle any conflict itself.
    /// </summary>
    public sealed class Mdl_Mode_Regeneration_DPE
    {
        public static bool Mode_Generation_DPE_dossier_ADEME;

        public static bool Mode_Generation_DPE_Cas_Test;

        public static bool Mode_Regeneration_DPE;

        public static bool Mode_Regeneration_DPE_ADEME_ORIGINAL;

        public static bool Mode_Regeneration_DPE_Pas_ADEME;

        /// <summary>
        /// Runs once, before the class is first used, and sets every flag to false; that matches
        /// the default for bool, so all modes start off.
        /// </summary>
        static Mdl_Mode_Regeneration_DPE()
        {
            Mode_Generation_DPE_dossier_ADEME = false;
            Mode_Generation_DPE_Cas_Test = false;
            Mode_Regeneration_DPE = false;
            Mode_Regeneration_DPE_ADEME_ORIGINAL = false;
            Mode_Regeneration_DPE_Pas_ADEME = false;
        }
    }
}
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Dialog whose controls are held in fields behind internal virtual properties; only the two
    /// button properties also wire event handlers.
    /// </summary>
    public class Frm_RestaurationParametres : Form
    {
        private System.ComponentModel.IContainer components;

        private VIBlend.WinForms.Controls.vButton _Btn_Importer;

        private VIBlend.WinForms.Controls.vButton _BtnActuPDFFinal;

        private DataGridView _DTGV_Fichiers;

        private Label _Label1;

        private TextBox _Txt_filtre_num_dossiers;

        private Label _Label2;

        private DataGridViewTextBoxColumn _DTGV_Name;

        private DataGridViewTextBoxColumn _DTGV_Date;

        private DataGridViewTextBoxColumn _DTGV_Taille;

        internal virtual VIBlend.WinForms.Controls.vButton Btn_Importer
        {
            get
            {
                return _Btn_Importer;
            }
            set
            {
                // A new delegate is built on each set, but removal still works because delegates
                // with the same target and method compare equal, so -= detaches the handler added
                // earlier.
                EventHandler handler = Btn_Importer_Click;
                // The handler is detached from the old button before the field changes. This stops
                // the old button from still calling this form, and stops a double subscription if
                // the same button is assigned again.
                if (_Btn_Importer != null)
                {
                    _Btn_Importer.Click -= handler;
                }
                _Btn_Importer = value;
                // Assigning null detaches the handler and attaches nothing, so clicks are no
                // longer handled until a new button is assigned.
                if (_Btn_Importer != null)
                {
                    _Btn_Importer.Click += handler;
                }
            }
        }

        internal virtual VIBlend.WinForms.Controls.vButton BtnActuPDFFinal
        {
            get
            {
                return _BtnActuPDFFinal;
            }
            set
            {
                // Same swap pattern as Btn_Importer: unsubscribe from the outgoing button, store
                // the value, then subscribe to the incoming one.
                EventHandler handler = BtnActuPDFFinal_Click;
                if (_BtnActuPDFFinal != null)
                {
                    _BtnActuPDFFinal.Click -= handler;
                }
                _BtnActuPDFFinal = value;
                if (_BtnActuPDFFinal != null)
                {
                    _BtnActuPDFFinal.Click += handler;
                }
            }
        }

        /// <summary>
        /// Unlike the button properties, this setter and the ones after it only store the control;
        /// they wire no events.
        /// </summary>
        internal virtual DataGridView DTGV_Fichiers
        {
            get
            {
                return _DTGV_Fichiers;
            }
            set
            {
                _DTGV_Fichiers = value;
            }
        }

        internal virtual Label Label1
        {
            get
            {
                return _Label1;
            }
            set
            {
                _Label1 = value;
            }
        }

        internal virtual TextBox Txt_filtre_num_dossiers
        {
            get
            {
                return _Txt_filtre_num_dossiers;
            }
            set
            {
                _Txt_filtre_num_dossiers = value;
            }
        }

        internal virtual Label Label2
        {
            get
            {
                return _Label2;
            }
            set
            {
                _Label2 = value;
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Name
        {
            get
            {
                return _DTGV_Name;
            }
            set
            {
                _DTGV_Name = value;
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Date
        {
            get
            {
                return _DTGV_Date;
            }
            set
            {
                _DTGV_Date = value;
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Taille
        {
            get
            {
                return _DTGV_Taille;
            }
            set
            {
                _DTGV_Taille = value;
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
        }

        /// <summary>
        /// Only the Load subscription happens here; InitializeComponent is not called, so each
        /// control property must be assigned before code that uses it runs.
        /// </summary>
        public Frm_RestaurationParametres()
        {
            Load += LanceurFenetre_Load;
        }

        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        private void LanceurFenetre_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Forwards to a parameterless method so the same reset can run without a sender or event
        /// arguments.
        /// </summary>
        private void BtnActuPDFFinal_Click(object sender, EventArgs e)
        {
            BtnActuPDFFinal__Click();
        }

        /// <summary>
        /// Needs Label1 and Txt_filtre_num_dossiers to be assigned, because both are dereferenced
        /// directly. Setting Text to an empty string raises TextChanged on the TextBox whenever it
        /// held text before.
        /// </summary>
        private void BtnActuPDFFinal__Click()
        {
            Label1.Text = "";
            Txt_filtre_num_dossiers.Text = "";
            // Focus comes last, after the text is cleared, so the user can type a new filter at
            // once. WinForms ignores the call (it returns false) if the box is hidden or disabled.
            Txt_filtre_num_dossiers.Focus();
        }

        private void Btn_Importer_Click(object sender, EventArgs e)
        {
        }
    }
}
namespace Torlavo.Virtualisation
{
    public sealed class Mdl_Frame_vitualisation
    {
        /// <summary>
        /// Shared by the whole process; the static constructor sets it to Cancel before any code
        /// can read it.
        /// </summary>
        internal static DialogResult Message_Quitter_Sav_Cloud_ou_non_result;

        static Mdl_Frame_vitualisation()
        {
            Message_Quitter_Sav_Cloud_ou_non_result = DialogResult.Cancel;
        }

        /// <summary>
        /// The ref parameter lets the method replace the caller's TextBox reference, not just
        /// change the control it points to.
        /// </summary>
        public static void Ajouter_Modifier_Txt_Perimetre_du_reperage(ref TextBox Txt_Perimetre_du_reperage)
        {
        }

        /// <summary>
        /// Same ref pattern for a ComboBox: any control assigned inside would replace the caller's
        /// variable.
        /// </summary>
        public static void Ajouter_Modifier_Txt_Meteo(ref ComboBox Txt_Meteo)
        {
        }

        public static void Ajouter_Modifier_Txt_Precision_lieux(ref TextBox Txt_bien_coprop_detail)
        {
        }

        /// <summary>
        /// The form is passed by ref so its reference could be replaced; the method returns null,
        /// so callers must handle a null result.
        /// </summary>
        public static string Rechercher_Importer_dossier(ref Form _form)
        {
            return null;
        }

        /// <summary>
        /// default(DialogResult) is DialogResult.None, the enum's zero value, and not the Cancel
        /// kept in Message_Quitter_Sav_Cloud_ou_non_result. The method neither reads nor updates
        /// that field, whatever the flag passed in.
        /// </summary>
        public static DialogResult Message_Quitter_Sav_Cloud_ou_non(bool Pas_de_question_car_savegarde_directe)
        {
            return default(DialogResult);
        }
    }
}
