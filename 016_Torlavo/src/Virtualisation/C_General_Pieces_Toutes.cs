/*
 * Describes one room of a survey: its building, room label, justification, exterior and
 * out-of-scope markers stored as strings, lot, means to apply, a ranking key and a component key.
 * Pieces() turns the room label, or failing that the justification, into a display text. The
 * static sort orders a list by the ranking key.
 */
#pragma warning disable CS8600, CS8602, CS8603, CS8604
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Pieces_Toutes
    {

        // Torlavo : champs supplémentaire dans le modèle torlavo à partir de la version du 30/07/2023
        private string _id_classement_champs;
        private string _ClefComposant;

        private string _Batiment;
        private string _Local;
        private string _Justification;

        private string _PieceExterieure;
        private string _PieceHorsCREP;

        private string _Lot;
        private string _MoyenAMettreEnOeuvre;

        public string id_classement_champs { get; set; }

        // Constructeurs
        public C_General_Pieces_Toutes() { }
        public C_General_Pieces_Toutes(string _p) { Pieces(); }
        public C_General_Pieces_Toutes(C_General_Pieces_Toutes __C_General_Pieces_Visites) { }

        public string Lot{ get; set; }
        public string PieceHorsCREP{ get; set; }
        public string PieceExterieure{ get; set; }
        public string ClefComposant{ get; set; }
        public string Batiment {  get; set; }
        public string Local {  get; set; }
        public string Justification {  get; set; }
        public string MoyenAMettreEnOeuvre {  get; set; }

        // Méthode
        public string Pieces()
        {
            // A null Local passes the != "" test and returns the placeholder, and a non-empty
            // Local is returned as is. An empty Local falls back to Justification: Local "" with
            // Justification "escalier" gives "Justification : escalier", and a null Justification
            // gives the placeholder. An empty Justification yields "Justification : " with nothing
            // after it.
            if (Local != "") 
            { 
                if (Local == null) { return "<Torlavo Non Renseignée>"; }
                else { return Local; }
            }
            else
            {
                if (Justification != null) 
                {
                    return "Justification : " + Justification; 
                }
                else { return "<Torlavo Non Renseignée>"; }
            }
        }

        public static void Trier_id_classement_champs( ref List<C_General_Pieces_Toutes> _liste)
        {
            // Uses the same in-place, culture-sensitive sort as for photos: null keys come first,
            // and entries with equal keys may swap order.
            _liste.Sort(delegate (C_General_Pieces_Toutes _c_a, C_General_Pieces_Toutes _c_b) { return string.Compare(_c_a.id_classement_champs, _c_b.id_classement_champs); });
        }
    }
}
