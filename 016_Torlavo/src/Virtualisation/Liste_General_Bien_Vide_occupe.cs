/*
 * Keeps a fixed table of entries with a code, a type name and a details string, shared through one
 * static list that is built on first read. C_General_Bien_Vide_occupe holds the three strings.
 * Liste_General_Bien_Vide_occupe stores the list in a static field common to the whole process.
 * General_Bien_Vide_occupe builds the six defaults when the field is null.
 * General_Bien_Vide_occupe_SansCreation reads the field without building it. The setters replace
 * the whole list.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation {
    //
    // C_General_Bien_Vide_occupe
    // 
    public class C_General_Bien_Vide_occupe {
        private string _RefLieux;
        private string _NomType;
        private string _NomTypeDetails;



        /// <summary>
        /// C_General_Bien_Vide_occupe
        /// </summary>
        public C_General_Bien_Vide_occupe() {
        }

        /// <summary>
        /// All three strings are stored as passed, with no validation, so null or empty values are
        /// kept.
        /// </summary>
        public C_General_Bien_Vide_occupe(string __RefLieux, string __NomType, string __NomTypeDetails) {
            this._RefLieux = __RefLieux;
            this._NomType = __NomType;
            this._NomTypeDetails = __NomTypeDetails;
        }
        /// <summary>
        /// RefLieux
        /// </summary>
        public string RefLieux {
            get { return this._RefLieux; }
            set { this._RefLieux = value; }
        }


        /// <summary>
        /// NomType
        /// </summary>
        public string NomType {
            get { return this._NomType; }
            set { this._NomType = value; }
        }


        /// <summary>
        ///  NomTypeDetails
        /// </summary>
        public string NomTypeDetails {
            get { return this._NomTypeDetails; }
            set { this._NomTypeDetails = value; }
        }


    }



    //
    // Liste_General_Bien_Vide_occupe
    // 
    public class Liste_General_Bien_Vide_occupe {


        //
        // _General_Bien_Vide_occupe
        // 
        private static List<C_General_Bien_Vide_occupe> _General_Bien_Vide_occupe;



        //
        // Liste_General_Bien_Vide_occupe
        // 
        /// <summary>
        /// Liste_General_Bien_Vide_occupe
        /// </summary>
        public Liste_General_Bien_Vide_occupe() {
        }


        /// <summary>
        /// Creer_Liste_General_Bien_Vide_occupe
        /// </summary>
        public static void Creer_Liste_General_Bien_Vide_occupe() {
            
                // Each call replaces the field with a new list, dropping any earlier entries or a
                // list assigned through the setters.
                _General_Bien_Vide_occupe = new List<C_General_Bien_Vide_occupe>();

                // The do-while body runs exactly once and only groups the Add calls.
                do {

                    // Unlike the other tables, the type names here have no trailing " ," suffix,
                    // and a third string is carried for each entry.
                    _General_Bien_Vide_occupe.Add(new C_General_Bien_Vide_occupe("--00--", " " ," "));
                    _General_Bien_Vide_occupe.Add(new C_General_Bien_Vide_occupe("--02--", "EXTERIEURS", " "));
                    // From this entry on, the details string is empty rather than a single space.
                    // Both forms are stored as written.
                    _General_Bien_Vide_occupe.Add(new C_General_Bien_Vide_occupe("--03--", "PARTIES COMMUNES EXTERIEURES", ""));
                    _General_Bien_Vide_occupe.Add(new C_General_Bien_Vide_occupe("--05--", "LOGEMENT", ""));
                    _General_Bien_Vide_occupe.Add(new C_General_Bien_Vide_occupe("--04--", "PARTIES COMMUNES INTERIEURES", ""));
                    // Insertion order is kept, so --05-- precedes --04--. The list ends with six
                    // entries, indexed 0 to 5.
                    _General_Bien_Vide_occupe.Add(new C_General_Bien_Vide_occupe("--06--", "EQUIPEMENTS PRIVATIFS", ""));

                } while (false);

            }

        
            /// <summary>
            /// General_Bien_Vide_occupe
            /// </summary>
            public static List<C_General_Bien_Vide_occupe> General_Bien_Vide_occupe {
                get { 
                    do {

                        // A non-null field is returned unchanged, even if a caller emptied it or
                        // replaced it.
                        if ((Liste_General_Bien_Vide_occupe._General_Bien_Vide_occupe != null)) {
                            return Liste_General_Bien_Vide_occupe._General_Bien_Vide_occupe;
                        } else {
                            // Only a null field leads to a build, after which the freshly built
                            // list is returned.
                            Liste_General_Bien_Vide_occupe.Creer_Liste_General_Bien_Vide_occupe();
                            return Liste_General_Bien_Vide_occupe._General_Bien_Vide_occupe;
                        }
                    } while (false);
                } 
                // Setting null resets the table, so the next read of General_Bien_Vide_occupe
                // builds the defaults again.
                set { Liste_General_Bien_Vide_occupe._General_Bien_Vide_occupe = value; }
            }


        /// <summary>
        /// Returns the field without building it, so callers see null until the list has been built
        /// or assigned.
        /// </summary>
        public static List<C_General_Bien_Vide_occupe> General_Bien_Vide_occupe_SansCreation {
            get {
                do {

                    return Liste_General_Bien_Vide_occupe._General_Bien_Vide_occupe;

                } while (false);
            }
            set { Liste_General_Bien_Vide_occupe._General_Bien_Vide_occupe = value; }
        }


    }



}
