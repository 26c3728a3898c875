/*
 * Provides the same kind of code and label table as its siblings, under the TER names.
 * C_EP_IndicesTER is a plain pair of strings. Liste_EP_IndicesTER keeps one list of them in a
 * static field shared by every caller. EP_Indices fills that field with six default entries the
 * first time it finds it null. EP_Indices_SansCreation only reads the field, so it can return
 * null. Either setter swaps the whole shared list for another one.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation {
    //
    // C_EP_IndicesTER
    // 
    public class C_EP_IndicesTER {
        private string _ref_parties;
        private string _NomParties;



        /// <summary>
        /// C_EP_IndicesTER
        /// </summary>
        public C_EP_IndicesTER() {
        }

        /// <summary>
        /// The values are copied in without validation, so null and empty strings pass through
        /// unchanged.
        /// </summary>
        public C_EP_IndicesTER(string __ref_parties, string __NomParties) {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        /// <summary>
        /// ref_parties
        /// </summary>
        public string ref_parties {
            get { return this._ref_parties; }
            set { this._ref_parties = value; }
        }


        /// <summary>
        /// NomParties
        /// </summary>
        public string NomParties {
            get { return this._NomParties; }
            set { this._NomParties = value; }
        }


    }



    //
    // Liste_EP_IndicesTER
    // 
    public class Liste_EP_IndicesTER {


        //
        // _EP_Indices
        // 
        private static List<C_EP_IndicesTER> _EP_Indices;



        //
        // Liste_EP_IndicesTER
        // 
        /// <summary>
        /// Liste_EP_IndicesTER
        /// </summary>
        public Liste_EP_IndicesTER() {
        }


        /// <summary>
        /// Creer_EP_Indices
        /// </summary>
        public static void Creer_EP_Indices() {
                // A fresh list replaces the field on every call, so a list assigned earlier
                // through a setter is lost.
                _EP_Indices = new List< C_EP_IndicesTER>();


                _EP_Indices.Add(new C_EP_IndicesTER("--00--", " ," ));
                _EP_Indices.Add(new C_EP_IndicesTER("--02--", "EXTERIEURS ," ));
                _EP_Indices.Add(new C_EP_IndicesTER("--03--", "PARTIES COMMUNES EXTERIEURES ," ));
                // Order follows the Add calls, not the codes: --05-- sits before --04--, at
                // positions 3 and 4 counting from 0.
                _EP_Indices.Add(new C_EP_IndicesTER("--05--", "LOGEMENT ," ));
                _EP_Indices.Add(new C_EP_IndicesTER("--04--", "PARTIES COMMUNES INTERIEURES ," ));
                _EP_Indices.Add(new C_EP_IndicesTER("--06--", "EQUIPEMENTS PRIVATIFS ," ));



            }

        
            /// <summary>
            /// EP_Indices
            /// </summary>
            public static List<C_EP_IndicesTER> EP_Indices {
                get { 
                    do {

                        // Any non-null list, even an empty one set by a caller, is returned
                        // without being rebuilt.
                        if ((Liste_EP_IndicesTER._EP_Indices != null)) {



                            return Liste_EP_IndicesTER._EP_Indices;
                        } else {
                            // The defaults are built only when the field is null. The do-while
                            // body runs once, and both branches return from it.
                            Liste_EP_IndicesTER.Creer_EP_Indices();


                            return Liste_EP_IndicesTER._EP_Indices;
                        }
                    } while (false);
                } 
                // Setting null resets the table, so the next EP_Indices read creates the defaults
                // again.
                set { Liste_EP_IndicesTER._EP_Indices = value; }
            }


        /// <summary>
        /// Never builds the list, so callers must handle null before EP_Indices or Creer_EP_Indices
        /// has run.
        /// </summary>
        public static List<C_EP_IndicesTER> EP_Indices_SansCreation {
            get {
                do {

                    return Liste_EP_IndicesTER._EP_Indices;

                } while (false);
            }
            set { Liste_EP_IndicesTER._EP_Indices = value; }
        }


    }



}
