/*
 * Holds one set of heating calculation values as a mutable bag of properties, with no logic of its
 * own. Each property is a plain get/set over its private field, so values are stored exactly as
 * given, with no range checks and no links between them. Without a constructor, numbers start at
 * 0, flags at false and strings at null until a caller assigns them. Callers must fill in every
 * value they later read, because reading an unset member returns its default and does not raise an
 * error.
 */
namespace Torlavo.mDPE
{
    /// <summary>
    /// Internal, so only code in the same assembly can create or read it. Several instances never
    /// share state, because each one owns its own fields.
    /// </summary>
    internal class C_Chauffage_Calcul_Resultat
    {
        /// <summary>
        /// Null until assigned. Nothing in this class builds this string from the numeric fields,
        /// so it can fall out of step with them if either side is changed alone.
        /// </summary>
        private string _Valeur_de_codage_a_sauvegarder_xml;
        private double _Rg;
        private double _I0;
        /// <summary>
        /// Kept apart from the double I0. Setting one never parses or formats the other, so a
        /// caller that needs both must assign both.
        /// </summary>
        private string _I0_ADEME;
        private double _Prs1;
        private double _Prs2;
        /// <summary>
        /// Stored next to Rg but independent of it, and no code here chooses between the two
        /// values.
        /// </summary>
        private double _Rg_manuel;
        private double _Re;
        private double _Rd;
        private double _Rr;
        /// <summary>
        /// Double fields accept any double, including negative values, NaN and infinity, because
        /// none of the setters checks its input.
        /// </summary>
        private double _Pn;
        private double _Pveil;
        private double _Rpn;
        private double _Rpnint;
        private double _Qp0;
        private double _Tfonc100;
        private double _Tfonc30;
        private double _Fmaj;
        /// <summary>
        /// An int that defaults to 0, so callers can't tell a class set to 0 from one that was
        /// never set.
        /// </summary>
        private int _Classe_Chaudiere_bois;
        /// <summary>
        /// Textual and integer forms of an installation year are kept as separate fields. For
        /// example, setting this string to "1995" leaves emetteur_annee_installation_int at 0 until
        /// a caller assigns it too.
        /// </summary>
        private string _emetteur_annee_installation;
        private int _emetteur_annee_installation_int;
        private int _annee_installation_int;
        /// <summary>
        /// Boolean options default to false, so an unset flag reads the same as one set to false.
        /// </summary>
        private bool _ventillateur_combusion;
        private bool _veilleuse;
        private bool _collectif;
        private bool _regulation;
        /// <summary>
        /// These four flags are stored only as data. Nothing in this class reads them or ties them
        /// to any control.
        /// </summary>
        private bool _Z_visuel_Panel_temp_distrib_Enabled;
        private bool _Z_visuel_chk_regulation_terminale_Enabled;
        private bool _Z_visuel_Chk_robthermostatique_Enabled;
        private bool _Z_visuel_lbl_rendement_Enabled;
        private double _Fch;
        /// <summary>
        /// Null until assigned. Callers that compare or switch on it must handle null before it is
        /// set.
        /// </summary>
        private string _Energie;
        private double _Coeff_CO2_Reseau_de_chaleur;
        private double _Pch_requise;

        /// <summary>
        /// Reading or writing any property below has no side effects: it only copies the value to
        /// or from its backing field.
        /// </summary>
        public string Valeur_de_codage_a_sauvegarder_xml
        {
            get => this._Valeur_de_codage_a_sauvegarder_xml;
            set => this._Valeur_de_codage_a_sauvegarder_xml = value;
        }

        public double Rg
        {
            get => this._Rg;
            set => this._Rg = value;
        }

        public double I0
        {
            get => this._I0;
            set => this._I0 = value;
        }

        public string I0_ADEME
        {
            get => this._I0_ADEME;
            set => this._I0_ADEME = value;
        }

        public double Prs1
        {
            get => this._Prs1;
            set => this._Prs1 = value;
        }

        public double Prs2
        {
            get => this._Prs2;
            set => this._Prs2 = value;
        }

        public double Rg_manuel
        {
            get => this._Rg_manuel;
            set => this._Rg_manuel = value;
        }

        public double Re
        {
            get => this._Re;
            set => this._Re = value;
        }

        public double Rd
        {
            get => this._Rd;
            set => this._Rd = value;
        }

        public double Rr
        {
            get => this._Rr;
            set => this._Rr = value;
        }

        public double Pn
        {
            get => this._Pn;
            set => this._Pn = value;
        }

        public double Pveil
        {
            get => this._Pveil;
            set => this._Pveil = value;
        }

        public double Rpn
        {
            get => this._Rpn;
            set => this._Rpn = value;
        }

        public double Rpnint
        {
            get => this._Rpnint;
            set => this._Rpnint = value;
        }

        public double Qp0
        {
            get => this._Qp0;
            set => this._Qp0 = value;
        }

        public double Tfonc100
        {
            get => this._Tfonc100;
            set => this._Tfonc100 = value;
        }

        public double Tfonc30
        {
            get => this._Tfonc30;
            set => this._Tfonc30 = value;
        }

        public double Fmaj
        {
            get => this._Fmaj;
            set => this._Fmaj = value;
        }

        public int Classe_Chaudiere_bois
        {
            get => this._Classe_Chaudiere_bois;
            set => this._Classe_Chaudiere_bois = value;
        }

        public string emetteur_annee_installation
        {
            get => this._emetteur_annee_installation;
            set => this._emetteur_annee_installation = value;
        }

        public int emetteur_annee_installation_int
        {
            get => this._emetteur_annee_installation_int;
            set => this._emetteur_annee_installation_int = value;
        }

        public int annee_installation_int
        {
            get => this._annee_installation_int;
            set => this._annee_installation_int = value;
        }

        public bool ventillateur_combusion
        {
            get => this._ventillateur_combusion;
            set => this._ventillateur_combusion = value;
        }

        public bool veilleuse
        {
            get => this._veilleuse;
            set => this._veilleuse = value;
        }

        public bool collectif
        {
            get => this._collectif;
            set => this._collectif = value;
        }

        public bool regulation
        {
            get => this._regulation;
            set => this._regulation = value;
        }

        public bool Z_visuel_Panel_temp_distrib_Enabled
        {
            get => this._Z_visuel_Panel_temp_distrib_Enabled;
            set => this._Z_visuel_Panel_temp_distrib_Enabled = value;
        }

        public bool Z_visuel_chk_regulation_terminale_Enabled
        {
            get => this._Z_visuel_chk_regulation_terminale_Enabled;
            set => this._Z_visuel_chk_regulation_terminale_Enabled = value;
        }

        public bool Z_visuel_Chk_robthermostatique_Enabled
        {
            get => this._Z_visuel_Chk_robthermostatique_Enabled;
            set => this._Z_visuel_Chk_robthermostatique_Enabled = value;
        }

        public bool Z_visuel_lbl_rendement_Enabled
        {
            get => this._Z_visuel_lbl_rendement_Enabled;
            set => this._Z_visuel_lbl_rendement_Enabled = value;
        }

        public double Fch
        {
            get => this._Fch;
            set => this._Fch = value;
        }

        public string Energie
        {
            get => this._Energie;
            set => this._Energie = value;
        }

        public double Coeff_CO2_Reseau_de_chaleur
        {
            get => this._Coeff_CO2_Reseau_de_chaleur;
            set => this._Coeff_CO2_Reseau_de_chaleur = value;
        }

        public double Pch_requise
        {
            get => this._Pch_requise;
            set => this._Pch_requise = value;
        }
    }
}
