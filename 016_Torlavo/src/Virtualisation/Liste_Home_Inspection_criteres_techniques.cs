/*
 * Builds a shared static list of technical inspection criteria, sorts it by Nom, and hands it out
 * through build-on-first-use properties. Creer_Home_Inspection_criteres_techniques adds the fixed
 * entries and then calls Trier_Criteres_Techniques. That call rebinds the static field to a new
 * sorted list, so readers never see the insertion order. Home_Inspection_criteres_techniques
 * builds the list when the field is null. Home_Inspection_criteres_techniques_SansCreation only
 * reads the field, and both setters replace the shared list.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;


namespace Torlavo.Virtualisation {
    /// <summary>
    /// Only the static members carry state. Instances made with the empty constructor hold nothing,
    /// and every read goes through the static properties.
    /// </summary>
    public class Liste_Home_Inspection_criteres_techniques {

        //
        // _Home_Inspection_criteres_techniques
        // 
        private static List<C_Z_HomeInspection_Criteres> _Home_Inspection_criteres_techniques;



        //
        // Liste_Home_Inspection_criteres_techniques
        // 
        /// <summary>
        /// Liste_Home_Inspection_criteres_techniques
        /// </summary>
        public Liste_Home_Inspection_criteres_techniques() {
        }

        /// <summary>
        /// Public and usable on any list of C_Z_HomeInspection_Criteres. Through ref it swaps the
        /// caller's variable for a sorted copy instead of reordering the list in place.
        /// </summary>
        public static void Trier_Criteres_Techniques(ref List<C_Z_HomeInspection_Criteres> _liste) {
            // The query is ordered by Nom with OrderBy. A null _liste makes OrderBy throw
            // ArgumentNullException. OrderBy is stable, so entries with equal Nom keep their
            // relative order.
            var result = from n in _liste
                         orderby n.Nom
                         select n;

            if (result != null) {
                List<C_Z_HomeInspection_Criteres> _ListeTriee = new List<C_Z_HomeInspection_Criteres>();
                // ToList runs the deferred sort and copies the entries into a new list. A null
                // element would throw here when n.Nom is read. An empty input gives an empty list.
                _ListeTriee = result.ToList();
                // Rebinds the caller's variable to the sorted list. The original list object keeps
                // its old order, so any other reference to it still sees insertion order.
                _liste = _ListeTriee;
            }
            return;
        }

        /// <summary>
        /// Creer_Home_Inspection_criteres_techniques
        /// </summary>
        public static void Creer_Home_Inspection_criteres_techniques() {
            
                // Each call starts a new list, so anything added earlier or assigned through the
                // setters is dropped.
                _Home_Inspection_criteres_techniques = new List<C_Z_HomeInspection_Criteres>();

                // The do-while body runs once and only groups the Add calls with the sort that
                // follows them.
                do {

                    // The order of these Add calls does not reach readers, because the sort at the
                    // end reorders the whole list by Nom. The names keep their leading and
                    // trailing spaces exactly as written.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CHAUFFAGE  ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CLIMATISATION ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("ECLAIRAGE   ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("OUVRANT ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("SOLS ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("MURS ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLAFOND ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CAVE ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CIRCULATION INTERNE ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLOMBERIE SANITAIRE BAIN  ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLOMBERIE SANITAIRE WC  ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLOMBERIE SANITAIRE KITCHENETTE  ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("VENTILATION ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("ELECTRICITE ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("IMMEUBLE GROUPE COLLECTIF ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("AUTRE SPECIFIC ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("COMBLES OUVERTURE ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("COMBLES RANGEMENT ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("DECHET MENAGER ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("DECLARATION RENONCIATION ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("DPE DIAGNOSTIC PERFORMANCE ENERGETIQUE ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("ELECTRICITE DIAGNOSTIC ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("ELEMENT METALLIQUE ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("ESCALIER ", " "));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("FIBROCIMENT ", " "));
                    // From here on the second argument is an empty string instead of a single
                    // space. Both are passed through unchanged.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("GARDIENNAGE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("GARDIEN MAISON ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("GAZ ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("IS ANNEXE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("ISOLATION ACOUSTIQUE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("IS EXT ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("IS INT ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("IS ROBINETTERIE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("LOCALISATION PAR ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("LOCALISATION ALLEE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("LOCAUX POUBELLES  ", ""));

                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLAN DESCENSIF  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("REGLEMENT COPROPRIETE  ", ""));
                    // These names start with a space. Nothing trims them, so they stay distinct
                    // from the names without a leading space added further down.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" REGULATION INDIVIDUELLE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" REGULATION INSTITUTIONNELLE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RENONCIATION ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT BATIMENT  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT DEFINITION  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT EQUIPEMENTS INDIV  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT EQUIPEMENTS PRINC  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT EQUIPEMENTS SECOND  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT PARTIES COMMUNES  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT PRESCRIPTION  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT RENOVATION  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" RT SYTEME  ", ""));
                    // Together with the spaced versions above, the list holds both " REGULATION
                    // INDIVIDUELLE " and "REGULATION INDIVIDUELLE ", and likewise for the RT
                    // names. Nothing removes duplicates, so each pair gives two separate entries
                    // after the sort.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("REGULATION INDIVIDUELLE ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("REGULATION INSTITUTIONNELLE ", ""));
                    // This name differs from " RENONCIATION " only in its spaces, and both stay in
                    // the list.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RENONCIATION    ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT BATIMENT  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT DEFINITION  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT EQUIPEMENTS INDIV  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT EQUIPEMENTS PRINC  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT EQUIPEMENTS SECOND  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT PARTIES COMMUNES  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT PRESCRIPTION  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT RENOVATION  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("RT SYTEME  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("SINISTRE  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TOUR EAU  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TENUE GENERALE  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TROTTOIR   ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TROPPLEIN   ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("VENT  CUISINE   ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("VERANDA INDIVIDUELLE   ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" JARDIN PRIVATIF   ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres(" JARDIN POTAGER   ", ""));


                    // The blank lines between these groups only lay out the source. After the
                    // sort, entries from every group are interleaved by Nom.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("ASCENCEUR", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("AMIANTE", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLAQUES FIBROCIMENT ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLOMBS", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("SOL CONTAMINE", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("METRISE BRUIT  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("METRISE CONSOMMATION EAU ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PANNEAU SOLAIRE", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TERRASSE B O ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TERRASSE B U  ", ""));

                    // These entries are added in the middle of the build, but the later sort
                    // places them by Nom like all the others.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CELLIER", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("SOUS-SOL", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("LOCAL TECHNIQUE ASCENCEUR", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("LOCAL VELOS ", ""));

                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("BOX INDIVIDUEL", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PORTE GARAGE  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("GARAGE    ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TELECOMMANDE  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PARKING  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("AUTRE  ", ""));

                    // Where an entry was added has no effect on where it ends up, because all of
                    // them go through the sort below.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("TRANSMIS  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("COMMENTAIRE  ", ""));



                    // Entries added after a gap in the source still end up placed among the rest
                    // by Nom once the sort runs.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CONFORMITE  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("METRAGE   ", ""));

                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CHAUFFE EAU  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("GENOISE  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("JOINT  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CANALISATION ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("CHAUFFE BAIN  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("SYSTEME VENTILATION  ", ""));
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("PLATRE GAINE SENEITAIRE", ""));
                    // This is the last Add call. Any new criterion inserted above it is also
                    // placed by the sort that follows.
                    _Home_Inspection_criteres_techniques.Add(new C_Z_HomeInspection_Criteres("EDGE  ", ""));

                    // Must run after every Add. Through ref it rebinds the static field to the
                    // sorted copy, so both properties return sorted data, and the unsorted list is
                    // no longer reachable from the field.
                    Trier_Criteres_Techniques(ref _Home_Inspection_criteres_techniques);


                } while (false);

            }

        
            /// <summary>
            /// Home_Inspection_criteres_techniques
            /// </summary>
            public static List<C_Z_HomeInspection_Criteres> Home_Inspection_criteres_techniques {
                get { 
                    do {

                        // A non-null field is returned as it is, so a list set through the setter
                        // is not re-sorted.
                        if ((Liste_Home_Inspection_criteres_techniques._Home_Inspection_criteres_techniques != null)) {
                            return Liste_Home_Inspection_criteres_techniques._Home_Inspection_criteres_techniques;
                        } else {
                            // A null field triggers the full build and sort before it is returned.
                            // The do-while body runs once.
                            Liste_Home_Inspection_criteres_techniques.Creer_Home_Inspection_criteres_techniques();
                            return Liste_Home_Inspection_criteres_techniques._Home_Inspection_criteres_techniques;
                        }
                    } while (false);
                } 
                // An assigned list is stored as given, without sorting. Assigning null makes the
                // next read rebuild and re-sort the defaults.
                set { Liste_Home_Inspection_criteres_techniques._Home_Inspection_criteres_techniques = value; }
            }


        /// <summary>
        /// Reads the field without building it, so it returns null until the list has been built or
        /// assigned.
        /// </summary>
        public static List<C_Z_HomeInspection_Criteres> Home_Inspection_criteres_techniques_SansCreation {
            get {
                do {

                    return Liste_Home_Inspection_criteres_techniques._Home_Inspection_criteres_techniques;

                } while (false);
            }
            set { Liste_Home_Inspection_criteres_techniques._Home_Inspection_criteres_techniques = value; }
        }



    }
}
