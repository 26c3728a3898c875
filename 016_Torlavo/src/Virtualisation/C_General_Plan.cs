/*
 * Describes one plan entry: its name, folder, relative access path, component key, the modules to
 * add it to and a description, plus raw XML text and a sort key. One constructor takes six values
 * and leaves XML_Complet and id_classement_champs null, while the copy constructor copies all
 * eight. Two static helpers reorder a caller's list by replacing its reference with a newly sorted
 * list.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_General_Plan
    {        
        /// <summary>
        /// A public field rather than a property; the six-value constructor never sets it, but the
        /// copy constructor does.
        /// </summary>
        public String XML_Complet;
        string _id_classement_champs;
        private String _Plan;
        private String _Repertoire_plan;
        private String _Acces_relatif_plan;
        private String _ClefComposant;
        private String _Modules_dans_lesquels_ajouter_le_plan;
        private String _Descriptif;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// The key is a string, so ordering is textual rather than numeric: "10" sorts before "9".
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_General_Plan> _liste)
        {
            // The list passed by ref is replaced by a new sorted list; other references to the old
            // list keep the old order.
            _liste = _liste.OrderBy(p => p.id_classement_champs).ToList();
        }

        public static void Trier_Nom(ref List<C_General_Plan> _liste)
        {
            _liste = _liste.OrderBy(p => p.Plan).ToList();
        }


        public C_General_Plan() { }
        public C_General_Plan(
            String __Plan,
            String __Repertoire_plan,
            String __Acces_relatif_plan,
            String __ClefComposant,
            String __Modules_dans_lesquels_ajouter_le_plan,
            String __Descriptif
            )
        {
            Plan = __Plan;
            Repertoire_plan = __Repertoire_plan;
            Acces_relatif_plan = __Acces_relatif_plan;
            ClefComposant = __ClefComposant;
            Modules_dans_lesquels_ajouter_le_plan = __Modules_dans_lesquels_ajouter_le_plan;
            Descriptif = __Descriptif;
        }
        public C_General_Plan(C_General_Plan Composant)
        {
            // A null source leaves every value null instead of throwing.
            if (Composant == null) return;
            // The copy shares the same string references; because strings are immutable, changing
            // a value on one object never affects the other.
            XML_Complet = Composant.XML_Complet;
            id_classement_champs = Composant.id_classement_champs;
            Plan = Composant.Plan;
            Repertoire_plan = Composant.Repertoire_plan;
            Acces_relatif_plan = Composant.Acces_relatif_plan;
            ClefComposant = Composant.ClefComposant;
            Modules_dans_lesquels_ajouter_le_plan = Composant.Modules_dans_lesquels_ajouter_le_plan;
            Descriptif = Composant.Descriptif;
        }

        public String Plan { get { return _Plan; } set { _Plan = value; } }
        public String Repertoire_plan { get { return _Repertoire_plan; } set { _Repertoire_plan = value; } }
        public String Acces_relatif_plan { get { return _Acces_relatif_plan; } set { _Acces_relatif_plan = value; } }
        public String ClefComposant { get { return _ClefComposant; } set { _ClefComposant = value; } }
        public String Modules_dans_lesquels_ajouter_le_plan { get { return _Modules_dans_lesquels_ajouter_le_plan; } set { _Modules_dans_lesquels_ajouter_le_plan = value; } }
        public String Descriptif { get { return _Descriptif; } set { _Descriptif = value; } }
    }
}
