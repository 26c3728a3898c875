/*
 * Represents one inspection row with text columns for the room, the point checked, five state
 * values, observations, photo, earlier values and price comparison data, plus static helpers that
 * reorder a list of such rows. Trier_id_classement_champs and Trier_Local share one scheme: they
 * build a fresh list by insertion, leave every ordering decision to
 * TypeOutil.ManipString.MettreApres on the chosen key, then rebind the caller's variable to that
 * new list. The table name is a static string shared by all rows, read once through
 * Erreurs.Langue.Lecture.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_EDL_Reperage
    {
        #region Constructeurs

        /// <summary>
        /// Fields stay null until set, and the sort helpers pass these keys straight to
        /// MettreApres, so rows with null keys reach that call unchanged.
        /// </summary>
        public C_Z_EDL_Reperage()
        {
        }

        public C_Z_EDL_Reperage(C_Z_EDL_Reperage _C_Z_EDL_Reperage)
        {

        }
        #endregion

        #region struturentable

        /// <summary>
        /// Ordering key for Trier_id_classement_champs; kept as text, so its order depends only on
        /// what MettreApres decides, not on any numeric value.
        /// </summary>
        private string _id_classement_champs;
        private string _Local;
        private string _Points_verifier;
        private string _Etat_1;
        private string _Etat_2;
        private string _Etat_3;
        private string _Etat_4;
        private string _Etat_5;
        private string _Observation;
        private string _Edit;
        private string _Sal;
        private string _photo;
        private string _anciennes_observation;
        private string _ancien_commantaires;
        private string _ancien_sal;
        private string _comparatif_prix;
        private string _comparatif_prix_XML;
        private string _comparatif_data;
        private string _index;
        private string _ClefComposant;
        private string _Remarques;
        /// <summary>
        /// Set when the type is first used; a failure in Lecture shows up as a
        /// TypeInitializationException on first access to the class.
        /// </summary>
        public static string Table_Z_EDL_Reperage = Erreurs.Langue.Lecture (524, 7);

        #endregion
        #region proprietes

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Insertion sort into a new list: the list object passed in is not modified, only the
        /// caller's variable is pointed at the result, so other references to the old list keep the
        /// old order. In the worst case each row scans the whole result, so the work grows with the
        /// square of the row count.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_EDL_Reperage> _liste)
        {
            List<C_Z_EDL_Reperage> _listetemp = new List<C_Z_EDL_Reperage>();
            for (int i = 0; i < _liste.Count; i++)
            {
                // The first row seeds the result so that every later row has a last element to
                // compare against.
                if (_listetemp.Count == 0)
                {
                    _listetemp.Add(_liste[i]);
                }
                else
                {
                    // Fast path: when MettreApres, given the current last key and the new key,
                    // returns the new key, the row is appended without a scan. For input already
                    // in the order MettreApres favours, every row takes this branch and the loop
                    // makes a single pass.
                    if (TypeOutil.ManipString.MettreApres(_listetemp[_listetemp.Count - 1].id_classement_champs, _liste[i].id_classement_champs) == _liste[i].id_classement_champs)
                    {
                        _listetemp.Add(_liste[i]);
                    }
                    else
                    {
                        // Otherwise scan from the start and place the row just before the first
                        // result row whose key MettreApres returns when paired after the new key;
                        // e.g. result keys [K1, K2] and new key K0, if the call for K1 returns K1,
                        // index 0 is chosen and the result becomes [K0, K1, K2].
                        for (int ii = 0; ii < _listetemp.Count; ii++)
                        {
                            if (TypeOutil.ManipString.MettreApres(_liste[i].id_classement_champs, _listetemp[ii].id_classement_champs) == _listetemp[ii].id_classement_champs)
                            {

                                _listetemp.Insert(ii, _liste[i]);
                                // Stops after the first insertion so the same row is not inserted
                                // again further along the result.
                                break;
                            }
                        }
                    }

                }

            }
            // Rebinding through ref is what makes the sorted list visible to the caller; the local
            // list alone would be lost when the method returns.
            _liste = _listetemp;

        }

        public static void Trier_Localisation(ref List<C_Z_EDL_Reperage> _liste)
        {
        }
        /// <summary>
        /// Same insertion scheme as Trier_id_classement_champs, keyed on Local instead; a change to
        /// the ordering rule made inside MettreApres affects both sorts alike.
        /// </summary>
        public static void Trier_Local(ref List<C_Z_EDL_Reperage> _liste)
        {
            List<C_Z_EDL_Reperage> _listetemp = new List<C_Z_EDL_Reperage>();
            for (int i = 0; i < _liste.Count; i++)
            {
                if (_listetemp.Count == 0)
                {
                    _listetemp.Add(_liste[i]);
                }
                else
                {
                    // Appends without scanning when MettreApres returns the new Local for the pair
                    // (last key, new key).
                    if (TypeOutil.ManipString.MettreApres(_listetemp[_listetemp.Count - 1].Local, _liste[i].Local) == _liste[i].Local)
                    {
                        _listetemp.Add(_liste[i]);
                    }
                    else
                    {
                        for (int ii = 0; ii < _listetemp.Count; ii++)
                        {
                            // Inserts before the first existing row whose Local is returned when
                            // paired after the new Local, then stops.
                            if (TypeOutil.ManipString.MettreApres(_liste[i].Local, _listetemp[ii].Local) == _listetemp[ii].Local)
                            {

                                _listetemp.Insert(ii, _liste[i]);
                                break;
                            }
                        }
                    }

                }

            }
            // Points the caller's variable at the newly built list; the list passed in keeps its
            // old order.
            _liste = _listetemp;

        }
        public string Local
        {
            get
            {
                return _Local;
            }
            set
            {
                _Local = value;
            }
        }

        public string Points_verifier
        {
            get
            {
                return _Points_verifier;
            }
            set
            {
                _Points_verifier = value;
            }
        }

        /// <summary>
        /// Etat_1 to Etat_5 are separate text columns with no link between them in this class;
        /// nothing here limits how many of them are filled.
        /// </summary>
        public string Etat_1
        {
            get
            {
                return _Etat_1;
            }
            set
            {
                _Etat_1 = value;
            }
        }

        public string Etat_2
        {
            get
            {
                return _Etat_2;
            }
            set
            {
                _Etat_2 = value;
            }
        }

        public string Etat_3
        {
            get
            {
                return _Etat_3;
            }
            set
            {
                _Etat_3 = value;
            }
        }

        public string Etat_4
        {
            get
            {
                return _Etat_4;
            }
            set
            {
                _Etat_4 = value;
            }
        }

        public string Etat_5
        {
            get
            {
                return _Etat_5;
            }
            set
            {
                _Etat_5 = value;
            }
        }

        public string Observation
        {
            get
            {
                return _Observation;
            }
            set
            {
                _Observation = value;
            }
        }

        public string Edit
        {
            get
            {
                return _Edit;
            }
            set
            {
                _Edit = value;
            }
        }

        public string Sal
        {
            get
            {
                return _Sal;
            }
            set
            {
                _Sal = value;
            }
        }

        public string photo
        {
            get
            {
                return _photo;
            }
            set
            {
                _photo = value;
            }
        }

        /// <summary>
        /// The earlier observation, comment and Sal values sit next to the current Observation and
        /// Sal; this class never copies one into the other.
        /// </summary>
        public string anciennes_observation
        {
            get
            {
                return _anciennes_observation;
            }
            set
            {
                _anciennes_observation = value;
            }
        }

        public string ancien_commantaires
        {
            get
            {
                return _ancien_commantaires;
            }
            set
            {
                _ancien_commantaires = value;
            }
        }

        public string ancien_sal
        {
            get
            {
                return _ancien_sal;
            }
            set
            {
                _ancien_sal = value;
            }
        }

        /// <summary>
        /// comparatif_prix and comparatif_prix_XML are independent, so setting one does not update
        /// the other.
        /// </summary>
        public string comparatif_prix
        {
            get
            {
                return _comparatif_prix;
            }
            set
            {
                _comparatif_prix = value;
            }
        }

        public string comparatif_prix_XML
        {
            get
            {
                return _comparatif_prix_XML;
            }
            set
            {
                _comparatif_prix_XML = value;
            }
        }

        public string comparatif_data
        {
            get
            {
                return _comparatif_data;
            }
            set
            {
                _comparatif_data = value;
            }
        }

        /// <summary>
        /// Stored as text rather than a number, and it plays no part in the sort helpers above.
        /// </summary>
        public string index
        {
            get
            {
                return _index;
            }
            set
            {
                _index = value;
            }
        }

        /// <summary>
        /// The same text key also appears on C_Z_EDL_Reperage_Autre, so rows of the two types can
        /// be matched by equal values; no such matching happens in this class.
        /// </summary>
        public string ClefComposant
        {
            get
            {
                return _ClefComposant;
            }
            set
            {
                _ClefComposant = value;
            }
        }

        public string Remarques
        {
            get
            {
                return _Remarques;
            }
            set
            {
                _Remarques = value;
            }
        }
        #endregion
    }
}
