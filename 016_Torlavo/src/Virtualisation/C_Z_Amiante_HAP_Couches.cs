namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Informations sur les couches
    /// C'est la table T_Z_Amiante_HAP_Couches
    /// </summary>
    public class C_Z_Amiante_HAP_Couches
    {
        /// <summary>
        /// ID de l'entrée
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get => _id_classement_champs;
            set => _id_classement_champs = value;
        }

        /// <summary>
        /// Re-trier la liste des couches après avoir affecté l'ordre des carottes sur les couches (C_Couches.carotte_order)
        /// on trie par order de carotte avec id_classement en seconde étape
        /// </summary>
        public int carotte_order = 0;

        /// <summary>
        /// Trier la liste des couches
        /// </summary>
        public static void Trier_Couche(ref List<C_Z_Amiante_HAP_Couches> _liste)
        {
            // Ordonner par carotte_order + id_classement_champs
            _liste = _liste.OrderBy(x => x.carotte_order).ThenBy(x => x.id_classement_champs).ToList();
        }

        public string AnalyseHCT
        {
            get => _AnalyseHCT;
            set => _AnalyseHCT = value;
        }

        public string ConclusionHCT
        {
            get => _ConclusionHCT;
            set => _ConclusionHCT = value;
        }

        private string _ClefComposantCarotte;
        private string _ClefComposant;
        private string _AnalyseAmiante;
        private string _AnalyseHAP;
        private string _ConclusionAmiante;
        private string _ConclusionHAP;
        private string _Description;

        private string _Epaisseur;

        // Nom ou ref de la couche laboratoire
        // La couche sur les images a la bonne épaisseur avec le bon nom mais si le nom est différent ici on crée un nouvel enregistrement avec une epaisseur à  0.
        // Un document "pv d'analyse lié" est sorti pour le laboratoire 
        private string _RefCouches;
        private string _PV_Analyse_Lie;
        private string _Commentaire;
        private string _AnalyseHCT;
        private string _ConclusionHCT;

        public string ClefComposantCarotte
        {
            get => _ClefComposantCarotte;
            set => _ClefComposantCarotte = value;
        }
        public string ClefComposant
        {
            get => _ClefComposant;
            set => _ClefComposant = value;
        }
        public string AnalyseAmiante
        {
            get => _AnalyseAmiante;
            set => _AnalyseAmiante = value;
        }
        public string AnalyseHAP
        {
            get => _AnalyseHAP;
            set => _AnalyseHAP = value;
        }
        public string ConclusionAmiante
        {
            get => _ConclusionAmiante;
            set => _ConclusionAmiante = value;
        }
        public string ConclusionHAP
        {
            get => _ConclusionHAP;
            set => _ConclusionHAP = value;
        }
        public string Description
        {
            get => _Description;
            set => _Description = value;
        }
        public string Epaisseur
        {
            get => _Epaisseur;
            set => _Epaisseur = value;
        }
        public string RefCouches
        {
            get => _RefCouches;
            set => _RefCouches = value;
        }
        public string PV_Analyse_Lie
        {
            get => _PV_Analyse_Lie;
            set => _PV_Analyse_Lie = value;
        }
        public string Commentaire
        {
            get => _Commentaire;
            set => _Commentaire = value;
        }

        /// <summary>
        /// Fields start as empty strings, never null; Epaisseur is text, so an empty value is
        /// distinct from "0".
        /// </summary>
        public C_Z_Amiante_HAP_Couches()
        {
            _id_classement_champs = "0";
            _ClefComposantCarotte = "";
            _ClefComposant = "";
            _AnalyseAmiante = "";
            _AnalyseHAP = "";
            _ConclusionAmiante = "";
            _ConclusionHAP = "";
            _Description = "";
            _Epaisseur = "";
            _RefCouches = "";
            _PV_Analyse_Lie = "";
            _Commentaire = "";
            _AnalyseHCT = "";
            _ConclusionHCT = "";
        }

        /// <summary>
        /// Copies all fields including ClefComposantCarotte, so the copy stays attached to the same
        /// sample. id_classement_champs resets to "0" and carotte_order to 0, which places the copy
        /// first until both are reassigned.
        /// </summary>
        public C_Z_Amiante_HAP_Couches(C_Z_Amiante_HAP_Couches element)
        {
            _id_classement_champs = "0";
            _ClefComposantCarotte = element.ClefComposantCarotte;
            _ClefComposant = element.ClefComposant;
            _AnalyseAmiante = element.AnalyseAmiante;
            _AnalyseHAP = element.AnalyseHAP;
            _ConclusionAmiante = element.ConclusionAmiante;
            _ConclusionHAP = element.ConclusionHAP;
            _Description = element.Description;
            _Epaisseur = element.Epaisseur;
            _RefCouches = element.RefCouches;
            _PV_Analyse_Lie = element.PV_Analyse_Lie;
            _Commentaire = element.Commentaire;
            _AnalyseHCT = element.AnalyseHCT;
            _ConclusionHCT = element.ConclusionHCT;
        }
    }
}
