/*
 * Keeps a fixed table of code and label pairs and hands it out through a static list that is built
 * on first use. C_EP_IndicesPAR holds one pair of strings. Liste_EP_IndicesPAR stores a single
 * list of them in a static field that the whole process shares. Reading EP_Indices builds the six
 * default entries when the field is null, while EP_Indices_SansCreation returns whatever the field
 * holds, null included. Both setters replace the shared list.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation {
    //
    // C_EP_IndicesPAR
    // 
    public class C_EP_IndicesPAR {
        private string _ref_parties;
        private string _NomParties;



        /// <summary>
        /// C_EP_IndicesPAR
        /// </summary>
        public C_EP_IndicesPAR() {
        }

        /// <summary>
        /// Both strings are stored exactly as passed, with no check, so null or empty values are
        /// kept.
        /// </summary>
        public C_EP_IndicesPAR(string __ref_parties, string __NomParties) {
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
    // Liste_EP_IndicesPAR
    // 
    public class Liste_EP_IndicesPAR {


        //
        // _EP_Indices
        // 
        private static List<C_EP_IndicesPAR> _EP_Indices;



        //
        // Liste_EP_IndicesPAR
        // 
        /// <summary>
        /// Liste_EP_IndicesPAR
        /// </summary>
        public Liste_EP_IndicesPAR() {
        }


        /// <summary>
        /// Creer_EP_Indices
        /// </summary>
        public static void Creer_EP_Indices() {
                // Each call starts a new list, so entries added earlier and any list set through
                // the properties are dropped.
                _EP_Indices = new List<C_EP_IndicesPAR>();



                _EP_Indices.Add(new C_EP_IndicesPAR("--00--", " ," ));
                _EP_Indices.Add(new C_EP_IndicesPAR("--02--", "EXTERIEURS ," ));
                _EP_Indices.Add(new C_EP_IndicesPAR("--03--", "PARTIES COMMUNES EXTERIEURES ," ));
                _EP_Indices.Add(new C_EP_IndicesPAR("--05--", "LOGEMENT ," ));
                // Entries keep insertion order, so the list reads --00--, --02--, --03--, --05--,
                // --04--, --06--, and any caller that needs them ordered by code must sort them.
                _EP_Indices.Add(new C_EP_IndicesPAR("--04--", "PARTIES COMMUNES INTERIEURES ," ));
                _EP_Indices.Add(new C_EP_IndicesPAR("--06--", "EQUIPEMENTS PRIVATIFS ," ));


            }

        
            /// <summary>
            /// EP_Indices
            /// </summary>
            public static List<C_EP_IndicesPAR> EP_Indices {
                get { 
                    do {

                        // A non-null field is returned as it is, even if a caller emptied it or
                        // set its own list.
                        if ((Liste_EP_IndicesPAR._EP_Indices != null)) {


                            return Liste_EP_IndicesPAR._EP_Indices;
                        } else {
                            // Only a null field triggers the build. The loop body runs once and
                            // both branches return.
                            Liste_EP_IndicesPAR.Creer_EP_Indices();


                            return Liste_EP_IndicesPAR._EP_Indices;
                        }
                    } while (false);
                } 
                // Assigning null here makes the next EP_Indices read rebuild the six defaults.
                set { Liste_EP_IndicesPAR._EP_Indices = value; }
            }


        /// <summary>
        /// Reads the field without building it, so it gives null until EP_Indices or
        /// Creer_EP_Indices has run or a list has been set.
        /// </summary>
        public static List<C_EP_IndicesPAR> EP_Indices_SansCreation {
            get {
                do {

                    return Liste_EP_IndicesPAR._EP_Indices;

                } while (false);
            }
            set { Liste_EP_IndicesPAR._EP_Indices = value; }
        }


    }



}
