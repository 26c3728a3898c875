/*
 * Keeps a six-entry reference and type-name table in a static list that is built on first read.
 * C_General_Perimetre_Reperage_general pairs a Reference string with a NomType string.
 * Liste_General_Perimetre_Reperage_general keeps the list in a static field shared by the whole
 * process. General_Perimetre_Reperage_general creates the defaults when that field is null.
 * General_Perimetre_Reperage_general_Sans_Creation returns the field unbuilt, possibly null. Both
 * setters overwrite the shared list.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation {
    //
    // C_General_Perimetre_Reperage_general
    // 
    public class C_General_Perimetre_Reperage_general {
        private string _Reference;
        private string _NomType;



        /// <summary>
        /// C_General_Perimetre_Reperage_general
        /// </summary>
        public C_General_Perimetre_Reperage_general() {
        }

        /// <summary>
        /// Stores the reference and the type name exactly as passed, with no check for null or
        /// empty values.
        /// </summary>
        public C_General_Perimetre_Reperage_general(string __Reference, string __NomType) {
            this._Reference = __Reference;
            this._NomType = __NomType;
        }
        /// <summary>
        /// Reference
        /// </summary>
        public string Reference {
            get { return this._Reference; }
            set { this._Reference = value; }
        }


        /// <summary>
        /// NomType
        /// </summary>
        public string NomType {
            get { return this._NomType; }
            set { this._NomType = value; }
        }


    }



    //
    // Liste_General_Perimetre_Reperage_general
    // 
    public class Liste_General_Perimetre_Reperage_general {


        //
        // _General_Perimetre_Reperage_general
        // 
        private static List<C_General_Perimetre_Reperage_general> _General_Perimetre_Reperage_general;



        //
        // Liste_General_Perimetre_Reperage_general
        // 
        /// <summary>
        /// Liste_General_Perimetre_Reperage_general
        /// </summary>
        public Liste_General_Perimetre_Reperage_general() {
        }


        /// <summary>
        /// Creer_Liste_General_Perimetre_Reperage_general
        /// </summary>
        public static void Creer_Liste_General_Perimetre_Reperage_general() {

                // Every call starts a new list, so any list built before or set through a property
                // is discarded.
                _General_Perimetre_Reperage_general = new List<C_General_Perimetre_Reperage_general>();

                // Each reference has the same --NN-- shape as the codes in the sibling tables, and
                // each type name carries a trailing " ," as it does in the EP tables.
                _General_Perimetre_Reperage_general.Add(new C_General_Perimetre_Reperage_general("--00--", " ," ));
                _General_Perimetre_Reperage_general.Add(new C_General_Perimetre_Reperage_general("--02--", "EXTERIEURS ," ));
                _General_Perimetre_Reperage_general.Add(new C_General_Perimetre_Reperage_general("--03--", "PARTIES COMMUNES EXTERIEURES ," ));
                _General_Perimetre_Reperage_general.Add(new C_General_Perimetre_Reperage_general("--05--", "LOGEMENT ," ));
                _General_Perimetre_Reperage_general.Add(new C_General_Perimetre_Reperage_general("--04--", "PARTIES COMMUNES INTERIEURES ," ));
                // Entries stay in the order added, so --05-- comes at index 3 and --04-- at index
                // 4. Sort them if code order is needed.
                _General_Perimetre_Reperage_general.Add(new C_General_Perimetre_Reperage_general("--06--", "EQUIPEMENTS PRIVATIFS ," ));



            }

        
            /// <summary>
            /// General_Perimetre_Reperage_general
            /// </summary>
            public static List<C_General_Perimetre_Reperage_general> General_Perimetre_Reperage_general {
                get { 
                    do {

                        // A stored list is returned as it is, whatever it contains, as long as it
                        // is not null.
                        if ((Liste_General_Perimetre_Reperage_general._General_Perimetre_Reperage_general != null)) {
                            return Liste_General_Perimetre_Reperage_general._General_Perimetre_Reperage_general;
                        } else {
                            // The defaults are built only for a null field. The loop body runs
                            // once and both branches return.
                            Liste_General_Perimetre_Reperage_general.Creer_Liste_General_Perimetre_Reperage_general();
                            return Liste_General_Perimetre_Reperage_general._General_Perimetre_Reperage_general;
                        }
                    } while (false);
                } 
                // Assigning null here makes the next read of General_Perimetre_Reperage_general
                // rebuild the six defaults.
                set { Liste_General_Perimetre_Reperage_general._General_Perimetre_Reperage_general = value; }
            }


        /// <summary>
        /// Its name ends in _Sans_Creation, with the extra underscore. It never builds the list, so
        /// it returns null until the field has been filled.
        /// </summary>
        public static List<C_General_Perimetre_Reperage_general> General_Perimetre_Reperage_general_Sans_Creation {
            get {
                do {

                    return Liste_General_Perimetre_Reperage_general._General_Perimetre_Reperage_general;

                } while (false);
            }
            set { Liste_General_Perimetre_Reperage_general._General_Perimetre_Reperage_general = value; }
        }


    }

}
