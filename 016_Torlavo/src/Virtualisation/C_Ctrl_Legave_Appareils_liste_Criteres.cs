/*
 * Holds one row of ten text values: Numero, Categorie, Sous_Categorie, Designation and six Para_
 * fields, all stored as strings. Each getter returns an empty string in place of a stored null,
 * and each setter accepts any value without checks.
 */
using System;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class C_Ctrl_Legave_Appareils_liste_Criteres
    {
        string _Numero;
        string _Categorie;
        string _Sous_Categorie;
        string _Designation;
        string _Para_Oui_Non;
        string _Para_B;
        string _Para_D;
        string _Para_VF;
        string _Para_NEO;
        string _Para_Important;
        /// <summary>
        /// The parameterless constructor leaves all ten fields null, so every property reads as an
        /// empty string until it is set.
        /// </summary>
        public C_Ctrl_Legave_Appareils_liste_Criteres() { }
        /// <summary>
        /// Takes the ten values by position, in the same order as the fields. Because every
        /// parameter is a string, swapping two arguments still compiles and simply stores them in
        /// the wrong properties.
        /// </summary>
        public C_Ctrl_Legave_Appareils_liste_Criteres(string __Numero, string __Categorie, string __Sous_Categorie, string __Designation, string __Para_Oui_Non, string __Para_B, string __Para_D, string __Para_VF, string __Para_NEO, string __Para_Important)
        {
            Numero      = __Numero;
            Categorie   = __Categorie;
            Sous_Categorie = __Sous_Categorie;
            Designation = __Designation;
            Para_Oui_Non = __Para_Oui_Non;
            Para_B      = __Para_B;
            Para_D      = __Para_D;
            Para_VF     = __Para_VF;
            Para_NEO    = __Para_NEO;
            Para_Important = __Para_Important;
        }
        public string Numero
        {
            get => _Numero ?? String.Empty;
            set => _Numero = value;
        }
        public string Categorie
        {
            get => _Categorie ?? String.Empty;
            set => _Categorie = value;
        }
        public string Sous_Categorie
        {
            get => _Sous_Categorie ?? String.Empty;
            set => _Sous_Categorie = value;
        }
        public string Designation
        {
            get => _Designation ?? String.Empty;
            set => _Designation = value;
        }
        /// <summary>
        /// The Para_ properties hold plain strings like the others, so any limit to particular
        /// values is left to callers.
        /// </summary>
        public string Para_Oui_Non
        {
            get => _Para_Oui_Non ?? String.Empty;
            set => _Para_Oui_Non = value;
        }
        public string Para_B
        {
            get => _Para_B ?? String.Empty;
            set => _Para_B = value;
        }
        public string Para_D
        {
            get => _Para_D ?? String.Empty;
            set => _Para_D = value;
        }
        public string Para_VF
        {
            get => _Para_VF ?? String.Empty;
            set => _Para_VF = value;
        }
        public string Para_NEO
        {
            get => _Para_NEO ?? String.Empty;
            set => _Para_NEO = value;
        }
        public string Para_Important
        {
            get => _Para_Important ?? String.Empty;
            set => _Para_Important = value;
        }
    }
#pragma warning restore CS0169, CS0414
}
