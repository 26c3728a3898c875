/*
 * Describes one evaluation-grid entry as independent string properties that stay null until
 * callers set them, plus a static helper that reorders a list of entries by id_classement_champs.
 * Numeric-looking values such as Points, Surface, Un, Deux and Trois are kept as text, so any
 * arithmetic needs parsing first.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_LogDec_GrillEval
    {


        private string _id_classement_champs;
        public string id_classement_champs { get; set; }

        /// <summary>
        /// Reassigns the caller's variable to a new sorted list; the list passed in keeps its
        /// order, so other references to it see no change.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_LogDec_GrillEval> _liste)
        {
            // Keys compare as strings, so "10" sorts before "9"; equal keys keep their order and
            // null keys come first.
            _liste = _liste.OrderBy(x => x.id_classement_champs).ToList();
        }
    


    public C_Z_LogDec_GrillEval()
    {
    }

    private string _Type;
    public string Type { get; set; }

    private string _ClefComposant;
    public string ClefComposant { get; set; }

    private string _Points;
    public string Points { get; set; }

    private string _Oui;
    public string Oui { get; set; }

    private string _Non;
    public string Non { get; set; }

    private string _PB;
    public string PB { get; set; }

    private string _Commentaire;
    public string Commentaire { get; set; }

    private string _1;
    public string Un { get; set; }

    private string _2;
    public string Deux { get; set; }

    private string _3;
    public string Trois { get; set; }

    private string _A;
    public string A { get; set; }

    private string _B;
    public string B { get; set; }

    private string _SO;
    public string SO { get; set; }

    private string _Piece;
    public string Piece { get; set; }

    private string _TravauxPrev;
    public string TravauxPrev { get; set; }

    private string _Notes_Travaux;
    public string Notes_Travaux { get; set; }

    private string _Surface;
    public string Surface { get; set; }

    private string _IndexMSF;
    public string IndexMSF { get; set; }

    private string _Photo;
    public string Photo { get; set; }

}
}
