/*
 * Pairs a display text with a separate sort key, and sorts lists of such pairs by the key alone,
 * so Text_final can be shown in an order set by Text_a_trier.
 */
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Torlavo.Ressources;

namespace Torlavo.mDPE
{
    class C_liste_dernier_composants_ajoutes
    {
        //--------------------------------------------------
        //----------------- VARIABLES INTERNES 

        private string _Text_final;
        private string _Text_a_trier;
        //--------------------------------------------------
        //--------------------------------------------------
        //--------------------------------------------------
        public C_liste_dernier_composants_ajoutes()
        { }
        /// <summary>
        /// Assigns through the properties, so both values are stored exactly as passed, nulls
        /// included.
        /// </summary>
        public C_liste_dernier_composants_ajoutes(string __Text_final, string __Text_a_trier)
        {
            Text_final = __Text_final;
            Text_a_trier = __Text_a_trier;
        }

        public string Text_final
        {
            get { return this._Text_final; }
            set
            {
                this._Text_final = value;
            }
        }
        public string Text_a_trier
        {
            get { return this._Text_a_trier; }
            set
            {
                this._Text_a_trier = value;
            }
        }

        //--------------------------------------------------
        //--------------------------------------------------
        //--------------------------------------------------
        public static void Trier_Text_a_trier(ref List<C_liste_dernier_composants_ajoutes> _liste)
        {
            // Sorts on Text_a_trier only, as text, into a new list that replaces the caller's
            // reference. Items with keys "b" then "a" come out as "a", "b", and items with equal
            // keys keep their previous relative order.
            List<C_liste_dernier_composants_ajoutes> tempo = _liste.OrderBy(a => a.Text_a_trier).ToList<C_liste_dernier_composants_ajoutes>();

            _liste = tempo;
        }




    }
}
