/*
 * Holds a second flat record of text values, built the same way as C_Z_Dechet: each private string
 * field is read and written only through a public get/set property that returns it unchanged.
 * Besides ClefComposant and Categorie it groups general values, Maitre_oeuvre_ fields with three
 * Chk_ flags, and TVX_ and DateTvx_ fields. Nothing validates, converts or cross-checks the
 * values, and there is no constructor code, so every property reads null until set.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Has no reference to C_Z_Dechet; sharing the names ClefComposant and Categorie does not link
    /// an instance to any other record, so any pairing by key is done outside this class.
    /// </summary>
    public class C_Z_Dechet_General
    {

        #region Champs
        private string _ClefComposant;
        private string _Categorie;
        /// <summary>
        /// Surface, AnneeConst and NbrePersonne are strings, so a value such as "120" must be
        /// parsed by the caller before any comparison or sum, and non-numeric text is accepted
        /// here.
        /// </summary>
        private string _Surface;
        private string _Usage;
        private string _AnneeConst;
        private string _NbrePersonne;
        private string _Enseigne;
        private string _Conclusion;

        /// <summary>
        /// The three Chk_ fields are separate strings the class never relates, so setting the Mme
        /// one does not clear Mr or PMoral and any combination can be stored.
        /// </summary>
        private string _Chk_maitre_oeuvre_Mme;
        private string _Chk_maitre_oeuvre_Mr;
        private string _Chk_maitre_oeuvre_PMoral;
        private string _Maitre_oeuvre_BP;
        private string _Maitre_oeuvre_Cedex;
        private string _Maitre_oeuvre_CP;
        private string _Maitre_oeuvre_DateNaissance;
        private string _Maitre_oeuvre_Fixe;
        private string _Maitre_oeuvre_Loc;
        private string _Maitre_oeuvre_Mail;
        private string _Maitre_oeuvre_no;
        private string _Maitre_oeuvre_nom;
        private string _Maitre_oeuvre_Port;
        private string _Maitre_oeuvre_prenom;
        private string _Maitre_oeuvre_RS;
        private string _Maitre_oeuvre_rue;
        private string _Maitre_oeuvre_siret;

        /// <summary>
        /// No order is kept between _DateTvx_1 and _DateTvx_2; a second date earlier than the
        /// first, or text that is not a date at all, is stored as given.
        /// </summary>
        private string _DateTvx_1;
        private string _DateTvx_2;
        private string _TVX_Decontamination;
        private string _TVX_TriPrimaire;
        private string _TVX_Abattage;
        /// <summary>
        /// Each _oui_non field stands beside a TVX_ field of similar name but is not updated with
        /// it, so the two can disagree.
        /// </summary>
        private string _TVX_Decontamination_oui_non;
        private string _TVX_Abattage_oui_non;
        #endregion Champs




        #region Propriétés
        /// <summary>
        /// Setting ClefComposant stores the text exactly; empty or null keys are not refused.
        /// </summary>
        public string ClefComposant
        {
            get { return this._ClefComposant; }
            set { this._ClefComposant = value; }
        }
        public string Categorie
        {
            get { return this._Categorie; }
            set { this._Categorie = value; }
        }
        public string Surface
        {
            get { return this._Surface; }
            set { this._Surface = value; }
        }
        public string Usage
        {
            get { return this._Usage; }
            set { this._Usage = value; }
        }
        public string AnneeConst
        {
            get { return this._AnneeConst; }
            set { this._AnneeConst = value; }
        }
        public string NbrePersonne
        {
            get { return this._NbrePersonne; }
            set { this._NbrePersonne = value; }
        }
        public string Enseigne
        {
            get { return this._Enseigne; }
            set { this._Enseigne = value; }
        }
        public string Conclusion
        {
            get { return this._Conclusion; }
            set { this._Conclusion = value; }
        }

        /// <summary>
        /// Typed as string rather than bool, so whatever text a caller writes is kept and any test
        /// of it is a string comparison in the caller.
        /// </summary>
        public string Chk_maitre_oeuvre_Mme
        {
            get { return this._Chk_maitre_oeuvre_Mme; }
            set { this._Chk_maitre_oeuvre_Mme = value; }
        }
        public string Chk_maitre_oeuvre_Mr
        {
            get { return this._Chk_maitre_oeuvre_Mr; }
            set { this._Chk_maitre_oeuvre_Mr = value; }
        }
        public string Chk_maitre_oeuvre_PMoral
        {
            get { return this._Chk_maitre_oeuvre_PMoral; }
            set { this._Chk_maitre_oeuvre_PMoral = value; }
        }
        public string Maitre_oeuvre_BP
        {
            get { return this._Maitre_oeuvre_BP; }
            set { this._Maitre_oeuvre_BP = value; }
        }
        public string Maitre_oeuvre_Cedex
        {
            get { return this._Maitre_oeuvre_Cedex; }
            set { this._Maitre_oeuvre_Cedex = value; }
        }
        public string Maitre_oeuvre_CP
        {
            get { return this._Maitre_oeuvre_CP; }
            set { this._Maitre_oeuvre_CP = value; }
        }
        /// <summary>
        /// Maitre_oeuvre_DateNaissance is free text; no parsing happens, so any string, valid date
        /// or not, is kept as set.
        /// </summary>
        public string Maitre_oeuvre_DateNaissance
        {
            get { return this._Maitre_oeuvre_DateNaissance; }
            set { this._Maitre_oeuvre_DateNaissance = value; }
        }
        public string Maitre_oeuvre_Fixe
        {
            get { return this._Maitre_oeuvre_Fixe; }
            set { this._Maitre_oeuvre_Fixe = value; }
        }
        public string Maitre_oeuvre_Loc
        {
            get { return this._Maitre_oeuvre_Loc; }
            set { this._Maitre_oeuvre_Loc = value; }
        }
        public string Maitre_oeuvre_Mail
        {
            get { return this._Maitre_oeuvre_Mail; }
            set { this._Maitre_oeuvre_Mail = value; }
        }
        public string Maitre_oeuvre_no
        {
            get { return this._Maitre_oeuvre_no; }
            set { this._Maitre_oeuvre_no = value; }
        }
        public string Maitre_oeuvre_nom
        {
            get { return this._Maitre_oeuvre_nom; }
            set { this._Maitre_oeuvre_nom = value; }
        }
        public string Maitre_oeuvre_Port
        {
            get { return this._Maitre_oeuvre_Port; }
            set { this._Maitre_oeuvre_Port = value; }
        }
        public string Maitre_oeuvre_prenom
        {
            get { return this._Maitre_oeuvre_prenom; }
            set { this._Maitre_oeuvre_prenom = value; }
        }
        /// <summary>
        /// Maitre_oeuvre_RS, Maitre_oeuvre_nom and Maitre_oeuvre_prenom are all kept side by side;
        /// none is cleared when another is set, whichever Chk_ flag is chosen.
        /// </summary>
        public string Maitre_oeuvre_RS
        {
            get { return this._Maitre_oeuvre_RS; }
            set { this._Maitre_oeuvre_RS = value; }
        }
        public string Maitre_oeuvre_rue
        {
            get { return this._Maitre_oeuvre_rue; }
            set { this._Maitre_oeuvre_rue = value; }
        }
        public string Maitre_oeuvre_siret
        {
            get { return this._Maitre_oeuvre_siret; }
            set { this._Maitre_oeuvre_siret = value; }
        }

        public string DateTvx_1
        {
            get { return this._DateTvx_1; }
            set { this._DateTvx_1 = value; }
        }
        public string DateTvx_2
        {
            get { return this._DateTvx_2; }
            set { this._DateTvx_2 = value; }
        }
        public string TVX_Decontamination
        {
            get { return this._TVX_Decontamination; }
            set { this._TVX_Decontamination = value; }
        }
        public string TVX_TriPrimaire
        {
            get { return this._TVX_TriPrimaire; }
            set { this._TVX_TriPrimaire = value; }
        }
        public string TVX_Abattage
        {
            get { return this._TVX_Abattage; }
            set { this._TVX_Abattage = value; }
        }
        public string TVX_Decontamination_oui_non
        {
            get { return this._TVX_Decontamination_oui_non; }
            set { this._TVX_Decontamination_oui_non = value; }
        }
        /// <summary>
        /// Last property; like TVX_Decontamination_oui_non it only stores text and drives no other
        /// field.
        /// </summary>
        public string TVX_Abattage_oui_non
        {
            get { return this._TVX_Abattage_oui_non; }
            set { this._TVX_Abattage_oui_non = value; }
        }


        #endregion Propriétés


    }
}
