/*
 * Declares three data classes: one with seven string fields keyed by ClefComposantBatiment and
 * ClefComposant, one with only a constructor, and one with eight string fields that share the same
 * two keys. Those shared keys are the only link in this code between the two populated classes.
 * Nothing here loads, saves or checks the values, and every field starts null.
 */
using System;
using System.Data.SQLite;
using Torlavo.CommonTorlavo;
using System.CodeDom.Compiler;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe Z_Climatisation_Documentation
    /// </summary>
    public class C_Z_Climatisation_Documentation
    {
        /// <summary>
        /// All seven fields start null; Presence and Absence are separate strings, so nothing keeps
        /// them consistent with each other.
        /// </summary>
        string _Index,_ClefComposantBatiment, _ClefComposant,_Document, _Presence, _Absence, _Commentaires;

        public C_Z_Climatisation_Documentation() {

        }

        public string Index { get => _Index; set => _Index = value; }
        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Document { get => _Document; set => _Document = value; }
        public string Presence { get => _Presence; set => _Presence = value; }
        public string Absence { get => _Absence; set => _Absence = value; }
        public string Commentaires { get => _Commentaires; set => _Commentaires = value; }
    }

    /// <summary>
    /// Classe Z_Climatisation_General
    /// </summary>
    public class C_Z_Climatisation_General
    {
        /// <summary>
        /// Holds no state, so any instance is interchangeable with any other.
        /// </summary>
        public C_Z_Climatisation_General()
        {
        }
    }

    /// <summary>
    /// Classe Z_Climatisation_Unite
    /// </summary>
    public class C_Z_Climatisation_Unite
    {
        /// <summary>
        /// Carries the same two key fields as the documentation class, so a caller can match rows
        /// of both on ClefComposantBatiment and ClefComposant.
        /// </summary>
        string _ClefComposantBatiment, _ClefComposant, _Localisation, _Marque, _Modele, _Type, _Local, _Commentaires;

        public C_Z_Climatisation_Unite() { }

        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Localisation { get => _Localisation; set => _Localisation = value; }
        public string Marque { get => _Marque; set => _Marque = value; }
        public string Modele { get => _Modele; set => _Modele = value; }
        public string Type { get => _Type; set => _Type = value; }
        public string Local { get => _Local; set => _Local = value; }
        public string Commentaires { get => _Commentaires; set => _Commentaires = value; }
    }
}
