/*
 * Holds a one-entry table of code and label pairs behind a static, build-on-first-use list.
 * C_EP_InsectesCHAMP is a pair of strings. Liste_EP_InsectesCHAMP keeps the list in a static field
 * shared across the process. EP_Insectes builds it when the field is null.
 * EP_Insectes_SansCreation only reads the field. The setters replace the whole list.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation {
    public class C_EP_InsectesCHAMP {
        private string _ref_parties;
        private string _NomParties;



        /// <summary>
        /// C_EP_InsectesCHAMP
        /// </summary>
        public C_EP_InsectesCHAMP() {
        }

        /// <summary>
        /// Stores both arguments as given, with no null or empty check.
        /// </summary>
        public C_EP_InsectesCHAMP(string __ref_parties, string __NomParties) {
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
    // Liste_EP_InsectesCHAMP
    // 
    public class Liste_EP_InsectesCHAMP {


        //
        // _EP_Insectes
        // 
        private static List<C_EP_InsectesCHAMP> _EP_Insectes;



        //
        // Liste_EP_InsectesCHAMP
        // 
        /// <summary>
        /// Liste_EP_InsectesCHAMP
        /// </summary>
        public Liste_EP_InsectesCHAMP() {
        }


        /// <summary>
        /// Creer_EP_Insectes
        /// </summary>
        public static void Creer_EP_Insectes() {
            
                // Replaces the field with a new list on each call, discarding any earlier or
                // assigned list.
                _EP_Insectes = new  List<C_EP_InsectesCHAMP>();
                // The default table holds only this one entry, with code --10--.
                _EP_Insectes.Add(new C_EP_InsectesCHAMP("--10--", " ," ));
                

            }

        
            /// <summary>
            /// EP_Insectes
            /// </summary>
            public static List<C_EP_InsectesCHAMP> EP_Insectes {
                get { 
                    do {

                        // A non-null field, even an empty one, is returned unchanged.
                        if ((Liste_EP_InsectesCHAMP._EP_Insectes != null)) {


                            return Liste_EP_InsectesCHAMP._EP_Insectes;
                        } else {
                            // The build runs only when the field is null. The do-while body
                            // executes once and returns from either branch.
                            Liste_EP_InsectesCHAMP.Creer_EP_Insectes();

                            return Liste_EP_InsectesCHAMP._EP_Insectes;
                        }
                    } while (false);
                } 
                // A null assignment makes the next EP_Insectes read rebuild the one-entry default.
                set { Liste_EP_InsectesCHAMP._EP_Insectes = value; }
            }


        /// <summary>
        /// Returns the field as it is, so the result is null until the list has been built or set.
        /// </summary>
        public static List<C_EP_InsectesCHAMP> EP_Insectes_SansCreation {
            get {
                do {

                    return Liste_EP_InsectesCHAMP._EP_Insectes;

                } while (false);
            }
            set { Liste_EP_InsectesCHAMP._EP_Insectes = value; }
        }


    }



}
