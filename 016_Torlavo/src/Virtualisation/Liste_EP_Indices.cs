/*
 * Defines the CHAMP variant of the six-entry code and label table, built lazily into a static
 * list. C_EP_IndicesCHAMP is a plain string pair. Liste_EP_IndicesCHAMP keeps one list of them in
 * a static field shared by the whole process. EP_Indices fills the field on first read when it is
 * null. EP_Indices_SansCreation returns the field unbuilt and possibly null. Both setters replace
 * the shared list.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation {
    //
    // C_EP_IndicesCHAMP
    // 
    public class C_EP_IndicesCHAMP {
        private string _ref_parties;
        private string _NomParties;



        /// <summary>
        /// C_EP_IndicesCHAMP
        /// </summary>
        public C_EP_IndicesCHAMP() {
        }

        /// <summary>
        /// Copies both strings with no check, so nulls are stored as nulls.
        /// </summary>
        public C_EP_IndicesCHAMP(string __ref_parties, string __NomParties) {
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
    // Liste_EP_IndicesCHAMP
    // 
    public class Liste_EP_IndicesCHAMP {


        //
        // _EP_Indices
        // 
        private static List<C_EP_IndicesCHAMP> _EP_Indices;



        //
        // Liste_EP_IndicesCHAMP
        // 
        /// <summary>
        /// Liste_EP_IndicesCHAMP
        /// </summary>
        public Liste_EP_IndicesCHAMP() {
        }


        /// <summary>
        /// Creer_EP_Indices
        /// </summary>
        public static void Creer_EP_Indices() {
            
                // A new list replaces the field on every call, so entries added or assigned before
                // are lost.
                _EP_Indices = new  List<C_EP_IndicesCHAMP>();
                _EP_Indices.Add(new C_EP_IndicesCHAMP("--00--", " ," ));
                _EP_Indices.Add(new C_EP_IndicesCHAMP("--02--", "EXTERIEURS ," ));
                _EP_Indices.Add(new C_EP_IndicesCHAMP("--03--", "PARTIES COMMUNES EXTERIEURES ," ));
                _EP_Indices.Add(new C_EP_IndicesCHAMP("--05--", "LOGEMENT ," ));
                // The entries stay in insertion order, so --05-- comes before --04--, and callers
                // needing code order must sort.
                _EP_Indices.Add(new C_EP_IndicesCHAMP("--04--", "PARTIES COMMUNES INTERIEURES ," ));
                _EP_Indices.Add(new C_EP_IndicesCHAMP("--06--", "EQUIPEMENTS PRIVATIFS ," ));

            }

        
            /// <summary>
            /// EP_Indices
            /// </summary>
            public static List<C_EP_IndicesCHAMP> EP_Indices {
                get { 
                    do {

                        // Any list already stored, including an empty one, is returned without a
                        // rebuild.
                        if ((Liste_EP_IndicesCHAMP._EP_Indices != null)) {


                            return Liste_EP_IndicesCHAMP._EP_Indices;
                        } else {
                            // The build happens only when the field is null, and the do-while body
                            // runs once.
                            Liste_EP_IndicesCHAMP.Creer_EP_Indices();

                            return Liste_EP_IndicesCHAMP._EP_Indices;
                        }
                    } while (false);
                } 
                // Assigning null resets the table, and the next EP_Indices read recreates the six
                // defaults.
                set { Liste_EP_IndicesCHAMP._EP_Indices = value; }
            }


        /// <summary>
        /// Does not build anything, so it returns null until EP_Indices, Creer_EP_Indices or a
        /// setter has filled the field.
        /// </summary>
        public static List<C_EP_IndicesCHAMP> EP_Indices_SansCreation {
            get {
                do {

                    return Liste_EP_IndicesCHAMP._EP_Indices;

                } while (false);
            }
            set { Liste_EP_IndicesCHAMP._EP_Indices = value; }
        }


    }



}
