/*
 * Defines two plain data holders for DPE handling: C_Z_DPE_Type carries three independent mode
 * flags, and C_Z_DPE_Amelioration carries the text values describing one improvement. Neither
 * class has logic beyond its property accessors, so callers set and read every value. A new
 * instance starts with false flags and null strings.
 */
using System;
using System.Net.WebSockets;
using System.Runtime.ExceptionServices;
using Torlavo.Utilitaire;
using Torlavo.Utilitaire.TypeDossier;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Gestion par type avec les conditions à utiliser
    /// </summary>
    public class C_Z_DPE_Type
    {

        #region "Avec Variables"

        /// <summary>
        /// The three mode flags are separate fields; nothing here keeps only one of them set, so
        /// callers may find several true or none.
        /// </summary>
        bool _Mode_DPE_2020;

        bool _Mode_DPE_2012;

        bool _Mode_DPE_2006;
        public bool Mode_DPE_2020 { get => _Mode_DPE_2020; set => _Mode_DPE_2020 = value; }
        public bool Mode_DPE_2012 { get => _Mode_DPE_2012; set => _Mode_DPE_2012 = value; }
        public bool Mode_DPE_2006 { get => _Mode_DPE_2006; set => _Mode_DPE_2006 = value; }

        #endregion


        /// <summary>
        /// Leaves all three flags at their default of false.
        /// </summary>
        public C_Z_DPE_Type()
        {
        }
    }

    /// <summary>
    /// Récupération uniquement des amélioration
    /// </summary>
    public class C_Z_DPE_Amelioration
    {


        #region "Avec Variables"

        /// <summary>
        /// Every field is a string, including those whose names suggest figures or letters, so no
        /// parsing or validation happens here, and each field defaults to null.
        /// </summary>
        string _Resume;

        string _Description;

        string _Nouvelle_conso;

        string _Investissement;

        string _Economies;

        string _Retour_sur_Invest;

        string _Credit_impot;

        string _Recommandation;

        string _Commentaires;

        string _Index;

        string _Conso_CO2;

        string _Clef_groupe_composant;

        string _XML;

        string _DTGV_resultats;

        string _LettreEnergie;

        string _LettreCo2;

        string _Reco_a_detailler;

        string _XML_Sauvagarde;

        string _Gain_pourcent;

        /// <summary>
        /// The public name is Resumer while its backing field is _Resume; outside code reaches this
        /// value only through Resumer.
        /// </summary>
        public string Resumer { get => _Resume; set => _Resume = value; }
        public string Description { get => _Description; set => _Description = value; }
        public string Nouvelle_conso { get => _Nouvelle_conso; set => _Nouvelle_conso = value; }
        public string Investissement { get => _Investissement; set => _Investissement = value; }
        public string Economies { get => _Economies; set => _Economies = value; }
        public string Retour_sur_Invest { get => _Retour_sur_Invest; set => _Retour_sur_Invest = value; }
        public string Credit_impot { get => _Credit_impot; set => _Credit_impot = value; }
        public string Recommandation { get => _Recommandation; set => _Recommandation = value; }
        public string Commentaires { get => _Commentaires; set => _Commentaires = value; }
        public string Index { get => _Index; set => _Index = value; }
        public string Conso_CO2 { get => _Conso_CO2; set => _Conso_CO2 = value; }
        public string Clef_groupe_composant { get => _Clef_groupe_composant; set => _Clef_groupe_composant = value; }
        public string XML { get => _XML; set => _XML = value; }
        public string DTGV_resultats { get => _DTGV_resultats; set => _DTGV_resultats = value; }
        public string LettreEnergie { get => _LettreEnergie; set => _LettreEnergie = value; }
        public string LettreCo2 { get => _LettreCo2; set => _LettreCo2 = value; }
        public string Reco_a_detailler { get => _Reco_a_detailler; set => _Reco_a_detailler = value; }
        public string XML_Sauvagarde { get => _XML_Sauvagarde; set => _XML_Sauvagarde = value; }
        public string Gain_pourcent { get => _Gain_pourcent; set => _Gain_pourcent = value; }

        #endregion

        /// <summary>
        /// Leaves every property null.
        /// </summary>
        public C_Z_DPE_Amelioration()
        {

        }
        /// <summary>
        /// The body is empty, so the passed instance is not read and the new object has all
        /// properties null; passing null does not throw.
        /// </summary>
        public C_Z_DPE_Amelioration(C_Z_DPE_Amelioration _C_Z_DPE_Amelioration)
        {

        }

    }
}
