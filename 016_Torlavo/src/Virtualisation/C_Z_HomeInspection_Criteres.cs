/*
 * Holds one criterion row as strings and splits three of its pipe-delimited values into up to
 * three parts each. Setting CodeDescription, CodeLiaisonModule or Description reruns its split, so
 * the part accessors always reflect the last value assigned. Reading a part before its source was
 * ever set returns null, not empty text. A static method reorders a list of rows by section key
 * and replaces the caller's list reference with the sorted copy.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data;

namespace Torlavo.Virtualisation
{
    public class C_Z_HomeInspection_Criteres
    {
        /// <summary>
        /// Leaves every field null, including all nine split parts, until a setter runs.
        /// </summary>
        public C_Z_HomeInspection_Criteres() { }
        /// <summary>A technical criterion of the lists, by its name and description.</summary>
        public C_Z_HomeInspection_Criteres(string __Nom_Criteres, string __Description)
        {
            // Both assignments go through the property setters, so Description_1 to Description_3
            // are filled here, while the CodeDescription and CodeLiaisonModule parts stay null.
            Nom_Criteres = __Nom_Criteres;
            Description = __Description;
        }
        /// <summary>The criterion's name, as the lists sort it.</summary>
        public string Nom => Nom_Criteres;
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string ClefComposant_Section { get => _ClefComposant_Section; set => _ClefComposant_Section = value; }
        public string Nom_Criteres { get => _Nom_Criteres; set => _Nom_Criteres = value; }
        public string Partie_Inspectee { get => _Partie_Inspectee; set => _Partie_Inspectee = value; }
        public string Partie_Inspectee_titre { get => _Partie_Inspectee_titre; set => _Partie_Inspectee_titre = value; }
        public string CodeDescription 
        { 
            get => _CodeDescription;  
            set
            { 
                _CodeDescription = value;
                // The three parts are cleared first, so a shorter new value leaves no pieces of an
                // earlier one; null or empty input ends with all three parts empty.
                _code_description_1 = "";
                _code_description_2 = "";
                _code_description_3 = "";
                if (!string.IsNullOrEmpty(_CodeDescription))
                {
                    //On utilise Split pour s'assurer qu'on a 3 string dans le tableau
                    string[] _tempo = _CodeDescription.Split('|');
                    // Split always yields at least one element, so part 1 is always set here.
                    // Example: "A|B" gives "A", "B", ""; "A|B|C|D" keeps A, B and C and drops D.
                    if (_tempo.Length >= 1) _code_description_1 = _tempo[0];
                    if (_tempo.Length >= 2) _code_description_2 = _tempo[1];
                    if (_tempo.Length >= 3) _code_description_3 = _tempo[2];
                }
            }
        }
        /// <summary>
        /// Returns the part cached by the CodeDescription setter, not a fresh split; null if that
        /// setter never ran.
        /// </summary>
        public string code_description_1() { return _code_description_1; }
        public string code_description_2() { return _code_description_2; }
        public string code_description_3() { return _code_description_3; }
        public string CodeLiaisonModule 
        { 
            get => _CodeLiaisonModule;  
            set                 
            {
                _CodeLiaisonModule = value;
                // Same rule as CodeDescription: reset all three parts to empty, then fill them
                // from the first three pipe-separated pieces and ignore any extra pieces.
                _CodeLiaisonModule_1 = "";
                _CodeLiaisonModule_2 = "";
                _CodeLiaisonModule_3 = "";
                if (!string.IsNullOrEmpty(_CodeLiaisonModule))
                {
                    //On utilise Split pour s'assurer qu'on a 3 string dans le tableau
                    string[] _tempo = _CodeLiaisonModule.Split('|');
                    if (_tempo.Length >= 1) _CodeLiaisonModule_1 = _tempo[0];
                    if (_tempo.Length >= 2) _CodeLiaisonModule_2 = _tempo[1];
                    if (_tempo.Length >= 3) _CodeLiaisonModule_3 = _tempo[2];
                }
            }
        }
        public string CodeLiaisonModule_1() { return _CodeLiaisonModule_1; }
        public string CodeLiaisonModule_2() { return _CodeLiaisonModule_2; }
        public string CodeLiaisonModule_3() { return _CodeLiaisonModule_3; }
        public string Description 
        { 
            get => _Description; 
            set 
            { 
                _Description = value; 
                // Same rule again; this setter is the one the two-argument constructor triggers.
                _description_1 = "";
                _description_2 = "";
                _description_3 = "";
                if (!string.IsNullOrEmpty(_Description))
                {
                    //On utilise Split pour s'assurer qu'on a 3 string dans le tableau
                    string[] _tempo = _Description.Split('|');
                    if (_tempo.Length >= 1) _description_1 = _tempo[0];
                    if (_tempo.Length >= 2) _description_2 = _tempo[1];
                    if (_tempo.Length >= 3) _description_3 = _tempo[2];
                }
            }
        }
        public string Description_1() { return _description_1; }
        public string Description_2() { return _description_2; }
        public string Description_3() { return _description_3; }
        /// <summary>
        /// Result values are stored as raw text, with no parsing or validation.
        /// </summary>
        public string Result_Crietere1 { get => _Result_Crietere1; set => _Result_Crietere1 = value; }
        public string Result_Crietere2 { get => _Result_Crietere2; set => _Result_Crietere2 = value; }
        public string Result_Crietere3 { get => _Result_Crietere3; set => _Result_Crietere3 = value; }
        public string Result_Crietere4 { get => _Result_Crietere4; set => _Result_Crietere4 = value; }
        public string Result_CrietereNA { get => _Result_CrietereNA; set => _Result_CrietereNA = value; }
        public string Result_CrietereNImp { get => _Result_CrietereNImp; set => _Result_CrietereNImp = value; }
        public string Result_Crietere4PT { get => _Result_Crietere4PT; set => _Result_Crietere4PT = value; }
        public string Result_CrietereWind { get => _Result_CrietereWind; set => _Result_CrietereWind = value; }
        public string Photo { get => _Photo; set => _Photo = value; }
        /// <summary>
        /// OrderBy builds a new list and the ref parameter points the caller's variable at it; any
        /// other reference to the original list keeps the old order. Keys compare with the default
        /// string comparer, null first, so "S10" comes before "S2". The sort is stable, so rows
        /// whose keys all tie keep their input order.
        /// </summary>
        public static void Trier_ClefComposant_Section(ref List<C_Z_HomeInspection_Criteres> _liste)
        {
            var sortedList = _liste.OrderBy(a => a.ClefComposant_Section).ThenBy(b => b.Trie_Description).ThenBy(c => c.Trie_index).ToList();
            _liste = sortedList;
        }
        public string Partie_Inspectee_titre_et_Partie_Inspectee()
        {
            // Null parts join as empty text, so a null title with part "Toit" gives " Toit", and
            // two nulls give a single space.
            return Partie_Inspectee_titre + " " + Partie_Inspectee;
        }
        public string Couts { get => _Couts; set => _Couts = value; }

        private string _ClefComposant;
        private string _ClefComposant_Section;
        private string _Nom_Criteres;
        private string _Partie_Inspectee;
        private string _Partie_Inspectee_titre;
        private string _CodeDescription;
        private string _CodeLiaisonModule;
        private string _Description;

        private string _Result_Crietere1;
        private string _Result_Crietere2;
        private string _Result_Crietere3;
        private string _Result_Crietere4;
        private string _Result_CrietereNA;
        private string _Result_CrietereNImp;
        private string _Result_Crietere4PT;
        private string _Result_CrietereWind;

        private string _Photo;
        private string _Couts;

        private string _code_description_1;
        private string _code_description_2;
        private string _code_description_3;

        private string _CodeLiaisonModule_1;
        private string _CodeLiaisonModule_2;
        private string _CodeLiaisonModule_3;

        private string _description_1;
        private string _description_2;
        private string _description_3;

        //Il faut les cacher puisque la liste de variables peut être modifié dynamiquement
        int Trie_Description = 0;
        int Trie_index = 0;

    }
}
