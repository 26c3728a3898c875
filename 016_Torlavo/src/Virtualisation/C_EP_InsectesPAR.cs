/*
 * Holds a one-entry code and label table for the PAR variant, handed out through a lazily built
 * static list. C_EP_InsectesPAR is a string pair. Liste_EP_InsectesPAR keeps its list in a static
 * field shared by all callers. EP_Insectes builds the default list when that field is null.
 * EP_Insectes_SansCreation reads the field without building it. The setters replace the shared
 * list.
 */
using System.Collections.Generic;
using System.Windows.Forms;


namespace Torlavo.Virtualisation {
    //
    // C_EP_InsectesPAR
    // 
    public class C_EP_InsectesPAR {
        private string _ref_parties;
        private string _NomParties;



        /// <summary>
        /// C_EP_InsectesPAR
        /// </summary>
        public C_EP_InsectesPAR() {
        }

        /// <summary>
        /// No validation is done here, so null or empty strings are kept as they are.
        /// </summary>
        public C_EP_InsectesPAR(string __ref_parties, string __NomParties) {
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
    // Liste_EP_InsectesPAR
    // 
    public class Liste_EP_InsectesPAR {


        //
        // _EP_Insectes
        // 
        private static List<C_EP_InsectesPAR> _EP_Insectes;



        //
        // Liste_EP_InsectesPAR
        // 
        /// <summary>
        /// Liste_EP_InsectesPAR
        /// </summary>
        public Liste_EP_InsectesPAR() {
        }


        /// <summary>
        /// Creer_EP_Insectes
        /// </summary>
        public static void Creer_EP_Insectes() {
                // Each call discards the current list, whether it was built earlier or assigned,
                // and starts an empty one.
                _EP_Insectes = new List<C_EP_InsectesPAR>();



                // The single default entry uses code --10--, with a label that differs from the
                // CHAMP table's.
                _EP_Insectes.Add(new C_EP_InsectesPAR("--10--", "S ," ));

                

            }

        
            /// <summary>
            /// EP_Insectes
            /// </summary>
            public static List<C_EP_InsectesPAR> EP_Insectes {
                get { 
                    do {

                        // Returns the stored list as long as it is not null, whatever it contains.
                        if ((Liste_EP_InsectesPAR._EP_Insectes != null)) {


                            return Liste_EP_InsectesPAR._EP_Insectes;
                        } else {
                            // Runs the build only for a null field. The loop body runs once.
                            Liste_EP_InsectesPAR.Creer_EP_Insectes();


                            return Liste_EP_InsectesPAR._EP_Insectes;
                        }
                    } while (false);
                } 
                // Setting null clears the table, and the next EP_Insectes read builds it again.
                set { Liste_EP_InsectesPAR._EP_Insectes = value; }
            }


        /// <summary>
        /// Skips the build, so the caller gets null if nothing has filled the field yet.
        /// </summary>
        public static List<C_EP_InsectesPAR> EP_Insectes_SansCreation {
            get {
                do {

                    return Liste_EP_InsectesPAR._EP_Insectes;

                } while (false);
            }
            set { Liste_EP_InsectesPAR._EP_Insectes = value; }
        }


    }



}
