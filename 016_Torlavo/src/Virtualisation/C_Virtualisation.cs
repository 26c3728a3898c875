using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Dans le code BE de ModuleFilRouge 5 classes sont déclarées :
    /// Z_Conclusions_ModuleFilRouge : C_Z_Conclusions_ModuleFilRouge
    /// Z_CREP : C_Z_CREP
    /// General_Desciption_Pieces_CREP : C_General_Desciption_Pieces_CREP
    /// General_Zones_Mesurees_Types_Travaux_ModuleFilRouge" : C_General_Zones_Mesurees_Types_Travaux_ModuleFilRouge
    /// General_Donnees_Projet_BE_ModuleFilRouge : C_General_Donnees_Projet_BE_ModuleFilRouge
    /// </summary>
    public class C_Z_Conclusions_ModuleFilRouge
    {
        #region Propriétés
        private string _Prestation;
        public string Prestation {
            get { return _Prestation; }
            set { _Prestation = value; }
        }

        private string _PrestationNomFrame;
        public string PrestationNomFrame {
            get { return _PrestationNomFrame; }
            set { _PrestationNomFrame = value; }
        }

        private string _Detail_Erreur;
        public string Detail_Erreur {
            get { return _Detail_Erreur; }
            set { _Detail_Erreur = value; }
        }

        private string _Niveau_Erreur;
        /// <summary>
        /// 1 : Erreur quasi-bloquante, mais passable
        /// 2 : Erreur bloquante (car DPE Conso impossible)
        /// 3 : Erreur bloquante (car étude ECS seule impossible)
        /// 4 : Erreur bloquante (car étude EP seule impossible)
        /// </summary>
        public string Niveau_Erreur {
            get { return _Niveau_Erreur; }
            set {
                _Niveau_Erreur = value;
            }
        }

        /// <summary>
        /// Maps Niveau_Erreur "1" to "4" to the same integer. Any other value, including null or
        /// empty, makes the throw land in the empty catch, so the method returns 0.
        /// </summary>
        public int Niveau_Erreur_int()
        {
            try
            {
                y_v2.Int_Gestion.InterceptionErreur_Debut(0);

                if (Niveau_Erreur == "1") { return 1; }
                if (Niveau_Erreur == "2") { return 2; }
                if (Niveau_Erreur == "3") { return 3; }
                if (Niveau_Erreur == "4") { return 4; }
                // This exception is caught just below, so it only serves to reach the final return
                // of 0.
                throw new Exception();
            }
            catch { }
            finally { y_v2.Int_Gestion.InterceptionErreur_Fin(); }
            return 0;
        }

        private string _validee;
        /// <summary>
        /// Ou renseigné 'validee' en fait
        /// </summary>
        public string validee
        {
            get { return _validee; }
            set {
                _validee = value;
            }
        }
        #endregion
    }

    public partial class C_Z_CREP
    {
        #region Constructeur par défaut
        public C_Z_CREP()
        {
        }
        #endregion

        #region Constructeur par copie
        /// <summary>
        /// Le constructeur par copie est de la classe fille Z_CREP.
        /// </summary>
        /// <param name="_c">Classe à copier</param>
        /// <param name="modifier_mesure">si vrai alors permet de modifier les champs Mesure et Mesure_dlb, qui sont initialement en Private, en interne à Z_CREP.</param>
        /// <param name="renouveller_la_clef_composant">si vrai renouvelle simplement la clef du composant sur la classe
        /// Cela est nécessaire quand la classe est utilisée pour l'enrichissement de degradation des tableaux des caractéristiques.
        /// car alors chaque ligne doit avoir un id unique, même si des lignes y sont issue de la même mesure.
        /// attention : c'est soumis à modifier_mesure == true</param>
        public C_Z_CREP(C_Z_CREP _c, bool modifier_mesure, bool renouveller_la_clef_composant)
        {
            // Init runs before any copying, so every field set below overrides whatever Init
            // assigned, and fields not copied here keep Init's values.
            Init();
            this.id_classement_champs = _c.id_classement_champs;
            this.CelfComposant = _c.CelfComposant;
            this.Num_mesure = _c.Num_mesure;
            this.Piece = _c.Piece;
            this.Num_UD = _c.Num_UD;
            this.Nom_UD = _c.Nom_UD;
            this.Type_degradation = _c.Type_degradation;
            this.Classement = _c.Classement;
            this.Degradation_du_bati = _c.Degradation_du_bati;
            this.Raison_non_mesure = _c.Raison_non_mesure;
            this.Precision_de_la_mesure = _c.Precision_de_la_mesure;
            this.EstURTemoin = _c.EstURTemoin;
            this.ClefComposantURTemoin = _c.ClefComposantURTemoin;
            this.CelfComposant = _c.CelfComposant;
            this.Repere_plan = _c.Repere_plan;
            if (modifier_mesure == false)
            {
                this.Mesure = _c.Mesure;
            }
            else
            {
                // Only when modifier_mesure is true is Mesure rebuilt from Mesure_dlb; otherwise
                // the source's Mesure string is copied unchanged and Mesure_dlb keeps the value
                // set by Init.
                this.Mesure_dlb = _c.Mesure_dlb;
                // Arrondi a l'entier inf pour ne pas monter la mesure
                this.Mesure = ((int)this.Mesure_dlb).ToString();
                // A component whose key contains "cloiso" (any case) and whose reading lies above
                // 0.5 but below 1 is shown as "1" rather than "0"; for example 0.7 becomes "1",
                // while 0.4 stays "0". This throws if CelfComposant is null once Mesure is "0".
                if (this.Mesure == "0" && this.CelfComposant.ToLower().Contains("cloiso") == true && this.Mesure_dlb > 0.5) { this.Mesure = "1"; }
                // A copy with a rebuilt measurement no longer counts as a reference unit taken
                // from the bank, so the flag and its key are both cleared.
                if (this.EstURTemoin == true)
                {
                    this.EstURTemoin = false;
                    this.ClefComposantURTemoin = "";
                }
            }
            // The key is renewed only when the measurement was also rebuilt, so
            // renouveller_la_clef_composant alone has no effect.
            if (renouveller_la_clef_composant == true && modifier_mesure == true)
            {
                // The key is built from this instance's fields. Those fields are assigned from the
                // source at this point, except Longueur, modelestaticobstruction,
                // modeleobstructiontotalelineaire and Partie_mesuree. Longueur and the two model
                // flags are copied only further down, and Partie_mesuree is never copied, so those
                // four parts of the key are read from the source directly. For example "A12" + "MUR"
                // + "_3" + "_DPE_RepriseURTemoin" gives "A12MUR_3_DPE_RepriseURTemoin".
                this.ClefComposantURTemoin = this.id_classement_champs
                    + this.CelfComposant
                    + (this.Num_mesure != "" ? "_" + this.Num_mesure : "")
                    + ((_c.modelestaticobstruction == true || _c.modeleobstructiontotalelineaire == true) ? "_" + _c.Longueur : "")
                    + (_c.Partie_mesuree == "" ? "" : "_" + _c.Partie_mesuree)
                    + "_DPE_RepriseURTemoin"
                ;
            }

            // Any exception from copying Chambre is swallowed, and Chambre then keeps the value
            // Init gave it.
            try { this.Chambre = _c.Chambre; } catch { }
            // This changes the source object: when it has no Metreur and its code is "0", its
            // metreur_code is cleared before the lookup below.
            if (_c.Metreur == null && _c.metreur_code == "0")
            {
                _c.metreur_code = "";
            }
            // The tranche is rebuilt from the source's origin and code rather than copied by
            // reference. If the lookup throws, Metreur keeps the value Init gave it.
            try { this.Metreur = C_Donnees_Tranches_Metiers.GetNouvelleTrancheParDefaut1(_c.metreur_origine, _c.metreur_code); } catch { }

            this.Repere_UD = _c.Repere_UD;

            this.Longueur = _c.Longueur;
            // Hauteur is taken only when the source has a non-empty value; otherwise the value
            // from Init is kept.
            if (_c.Hauteur != null && _c.Hauteur != "")
            {
                this.Hauteur = _c.Hauteur;
            }
            this.Substrat = _c.Substrat;

            this.M2HorsReference = _c.M2HorsReference;
            this.M3Chauffes = _c.M3Chauffes;

            this.Metreur_Excel = _c.Metreur_Excel;
            this.Raison_non_mesure_elmt_reference = _c.Raison_non_mesure_elmt_reference;
            this.Raison_non_mesure_elmt_obstruction = _c.Raison_non_mesure_elmt_obstruction;

            this.modelestaticobstruction = _c.modelestaticobstruction;

            this.modeleobstructiontotalelineaire = _c.modeleobstructiontotalelineaire;
            this.modeleobstructiontotalelineaire_semidet_umd1 = _c.modeleobstructiontotalelineaire_semidet_umd1;

        }
        /// <summary>
        /// Le constructeur par copie dans la classe fille a un sens particulier lorsqu'il s'agit de créer un item à saisir par le métreur.
        ///
        /// Cette fois il sera fait avec C_General_Desciption_Pieces_CREP.
        /// 
        /// Il s'agira d'un constructeur par copie si un item du tableau des caractéristique avait déjà été saisi.
        /// il s'agira d'un constructeur par défaut sinon.
        /// </summary>
        /// <param name="_c">Class à copier dans l'instance ci-présente</param>
        /// <param name="modifier_mesure">si vrai alors permet de modifier les champs Mesure et Mesure_dlb, qui sont initialement en Private, en interne à Z_CREP.</param>
        public C_Z_CREP(C_General_Desciption_Pieces_CREP _c, bool modifier_mesure = false)
        {
        }
        #endregion

        #region Propriétés
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }
        private string _CelfComposant;
        /// <summary>
        /// Par exemple : un mur projeté aura pour clef de composant :
        /// MMOIS229_SOL_MMOIS200_BAT1
        /// 
        /// Et un composant 'MMOIS405_SOLIER' aura :
        /// MMOIS405_SOLIER
        /// </summary>
        public string CelfComposant
        {
            get { return _CelfComposant; }
            set { _CelfComposant = value; }
        }

        /// <summary>
        /// Celui-ci n'est pas public car égal à la lette C ou D.
        /// Il est utilisé en interne pour calculer _numero_mesure_par_classement.
        /// Lui-même est en interne auxiliaire au calcul de :
        /// - _composant_dans_le_dictionnaire
        /// - _numero_de_ligne_dans_la_salle
        /// qui eux sont utilisés en externe par les classes Chambre et Salle pour en afficher le tableau des caractéristiques.
        /// </summary>
        private string _Num_mesure;
        public string Num_mesure
        {
            get { return _Num_mesure; }
            set { _Num_mesure = value; }
        }

        private string _Piece;
        public string Piece
        {
            get { return _Piece; }
            set { _Piece = value; }
        }
        private string _Repere_plan;
        public string Repere_plan
        {
            get { return _Repere_plan; }
            set { _Repere_plan = value; }
        }

        private string _Num_UD;
        public string Num_UD
        {
            get { return _Num_UD; }
            set { _Num_UD = value; }
        }
        /// <summary>
        /// Pour la plupart des WAT le champs Nom_UD est égal à :
        /// 'Niveau inférieur', 'Niveau supérieur'
        /// Par cela on pourrait deviner que ces WAT ne sont pas capables de donner nativement des valeurs de longueurs, hauteurs
        /// </summary>
        private string _Nom_UD;
        public string Nom_UD
        {
            get { return _Nom_UD; }
            set { _Nom_UD = value; }
        }

        private string _Substrat;
        public string Substrat
        {
            get { return _Substrat; }
            set { _Substrat = value; }
        }
        private string _Revetement_apparent;
        /// <summary>
        /// get n'est pas utilisé
        /// </summary>
        public string Revetement_apparent
        {
            get { return _Revetement_apparent; }
            set { _Revetement_apparent = value; }
        }
        private string _Hauteur;
        public string Hauteur
        {
            get { return _Hauteur; }
            set { _Hauteur = value; }
        }

        private string _Mesure;
        /// <summary>
        /// Pour ces composants normalement : CelfComposant s'achève par '_ECLAIRE'
        /// 0: non éclairé + non chauffé
        /// 1 : non éclairé + chauffé
        /// A noter : il arrive que certaines mesures soient représentées par des nombres < 1, alors la mesure sera à 1
        /// </summary>
        public string Mesure
        {
            get { return _Mesure; }
            set { _Mesure = value; }
        }
        private double _Mesure_dlb;
        /// <summary>
        /// Utilisé lorsque Mesure est un chiffre à virgule.
        /// </summary>
        public double Mesure_dlb
        {
            get { return _Mesure_dlb; }
            set { _Mesure_dlb = value; }
        }
        private string _Type_degradation;
        /// <summary>
        /// Pour les composants qui s'affichent uniquement en tableau des caractéristiques, alors ce champs est à VIDE
        /// </summary>
        public string Type_degradation
        {
            get { return _Type_degradation; }
            set { _Type_degradation = value; }
        }
        private string _Classement;
        public string Classement
        {
            get { return _Classement; }
            set { _Classement = value; }
        }
        private string _Degradation_du_bati;
        public string Degradation_du_bati
        {
            get { return _Degradation_du_bati; }
            set { _Degradation_du_bati = value; }
        }
        private string _Raison_non_mesure;
        public string Raison_non_mesure
        {
            get { return _Raison_non_mesure; }
            set {
                _Raison_non_mesure = value;
            }
        }
        private string _Precision_de_la_mesure;
        public string Precision_de_la_mesure
        {
            get { return _Precision_de_la_mesure; }
            set { _Precision_de_la_mesure = value; }
        }

        private string _Nature_degradation;
        public string Nature_degradation
        {
            get{ return _Nature_degradation; }
            set{ _Nature_degradation = value; }
        }

        private string _Partie_mesuree;
        public string Partie_mesuree{
            get{ return _Partie_mesuree; }
            set{ _Partie_mesuree = value; }
        }        

        private string _PourcentDegradation;
        public string PourcentDegradation {
            get { return _PourcentDegradation; }
            set { _PourcentDegradation = value; }
        }

        private bool _EstURTemoin;
        /// <summary>
        /// Lorsqu'il s'agit d'un Z_CREP repris de la banque d'URTemoin de ur alors EstURTemoin == true
        /// </summary>
        public bool EstURTemoin
        {
            get { return _EstURTemoin; }
            set { _EstURTemoin = value; }
        }
        private string _ClefComposantURTemoin;
        /// <summary>
        /// valeur par défaut, c'est bien la construction habituelle de la clef composantURTemoin
        /// 
        /// Elle sert à un identifiant unique dans le CREP.
        /// Elle contient une espace réservée à la longueur, car certaines classes CREP à plusieurs mesures possibles, en ont besoin.
        /// 
        /// Donc pour le recherche de la clef dans le Dictionnaire, il va être nécessaire de l'exclure de la clef de recherche.
        /// </summary>
        public string ClefComposantURTemoin
        {
            get { return _ClefComposantURTemoin; }
            set { _ClefComposantURTemoin = value; }
        }

        #endregion

        #region méthodes
        public C_Donnees_Tranches_Metiers GetTranche()
        {
            // With no origin set, the stored Metreur is returned as is. Otherwise a fresh tranche
            // is built from metreur_origine and metreur_code on every call.
            if (metreur_origine == null || metreur_origine == "") { return Metreur; }
            return C_Donnees_Tranches_Metiers.GetNouvelleTrancheParDefaut1(metreur_origine, metreur_code);
        }
        /// <summary>
        /// Sorts by id_classement_champs with ordinal-insensitive default string ordering; null
        /// items and empty ids sort as "", so they come first. OrderBy is stable, so equal keys
        /// keep their input order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_CREP> _liste)
        {
            try
            {
                y_v2.Int_Gestion.InterceptionErreur_Debut(0);
                // A new list is assigned to the ref parameter, so the caller's variable points to
                // a new list and the original list object is left unsorted. If anything throws,
                // the caller's list stays unchanged.
                _liste = _liste.OrderBy(a => a == null || string.IsNullOrEmpty(a.id_classement_champs) ? "" : a.id_classement_champs).ToList();
            }
            catch { }
            finally { y_v2.Int_Gestion.InterceptionErreur_Fin(); }
        }
        /// <summary>
        /// Sorts by Piece, then Repere_plan, then Nom_UD. Null items and null or empty fields count
        /// as "", so they come first at each level.
        /// </summary>
        public static void Trier_Piece_Repere_plan_Nom_UD(ref List<C_Z_CREP> _liste)
        {
            try
            {
                y_v2.Int_Gestion.InterceptionErreur_Debut(0);
                // As with the other sort, the result is a new list put back through the ref
                // parameter, and any failure leaves the caller's list unchanged.
                _liste = _liste.OrderBy(a => a == null || string.IsNullOrEmpty(a.Piece) ? "" : a.Piece)
                               .ThenBy(b => b == null || string.IsNullOrEmpty(b.Repere_plan) ? "" : b.Repere_plan)
                               .ThenBy(c => c == null || string.IsNullOrEmpty(c.Nom_UD) ? "" : c.Nom_UD)
                               .ToList();
            }
            catch { }
            finally { y_v2.Int_Gestion.InterceptionErreur_Fin(); }
        }
        #endregion
    }
}
