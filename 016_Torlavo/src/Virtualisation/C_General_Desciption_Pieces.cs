/*
 * Describes one element of a room with eleven string values: component, location, information,
 * type, degradation, degradation details, measure and four generic data slots. It also builds a
 * one-line text summary from a list of such elements. An instance can be made empty, from all
 * eleven values, or as a copy of another. Two static helpers reorder a list, by ordering key or by
 * location, and Creer_resume_description joins the component, the first data slot and the measure
 * of each element it receives.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using ConstDeclarations;
using static C_General_Console;
using static C_Fonctions_Autres;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
    public class C_General_Desciption_Pieces
    {
        private string _id_classement_champs;
        private string _CelfComposant;
        private string _Localistion;
        private string _Informations;

        private string _Type;
        private string _CREP_degaradtion;
        private string _CREP_degaradtion_Details;
        private string _CREP_mesure;
        private string _Data_1;
        private string _Data_2;
        private string _Data_3;
        private string _Data_4;

        /// <summary>
        /// Like Trier_Localistion below, this assigns a new ordered list to the reference and
        /// leaves the list first passed in unchanged. Ordering is textual, so "10" sorts before
        /// "2", and ties keep their input order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_General_Desciption_Pieces> _liste)
        {
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }
        public static void Trier_Localistion(ref List<C_General_Desciption_Pieces> _liste)
        {
            _liste = _liste.OrderBy(a => a.Localistion).ToList();
        }
        public string id_classement_champs
        {
            get
            {
                return _id_classement_champs;
            }

            set
            {
                _id_classement_champs = value;
            }
        }

        public C_General_Desciption_Pieces()
        {

        }

        /// <summary>
        /// Sets every descriptive value but leaves id_classement_champs null until it is assigned.
        /// </summary>
        public C_General_Desciption_Pieces(string __CelfComposant, string __Localistion, string __Informations, string __Type, string __CREP_degaradtion, string __CREP_degaradtion_Details, string __CREP_mesure, string __Data_1, string __Data_2, string __Data_3, string __Data_4)
        {
            _CelfComposant = __CelfComposant;
            _Localistion = __Localistion;
            _Informations = __Informations;
            _Type = __Type;
            _CREP_degaradtion = __CREP_degaradtion;
            _CREP_degaradtion_Details = __CREP_degaradtion_Details;
            _CREP_mesure = __CREP_mesure;
            _Data_1 = __Data_1;
            _Data_2 = __Data_2;
            _Data_3 = __Data_3;
            _Data_4 = __Data_4;
        }

        /// <summary>
        /// Copies the eleven descriptive values through the source's properties, but not
        /// id_classement_champs, so the copy starts with a null ordering key. Strings are
        /// immutable, so a later change on one object does not show on the other.
        /// </summary>
        public C_General_Desciption_Pieces(C_General_Desciption_Pieces c)
        {
            _CelfComposant = c.CelfComposant;
            _Localistion = c.Localistion;
            _Informations = c.Informations;
            _Type = c.Type;
            _CREP_degaradtion = c.CREP_degaradtion;
            _CREP_degaradtion_Details = c.CREP_degaradtion_Details;
            _CREP_mesure = c.CREP_mesure;
            _Data_1 = c.Data_1;
            _Data_2 = c.Data_2;
            _Data_3 = c.Data_3;
            _Data_4 = c.Data_4;
        }

        public string CelfComposant
        {
            get
            {
                return _CelfComposant;
            }

            set
            {
                _CelfComposant = value;
            }
        }

        public string Localistion
        {
            get
            {
                return _Localistion;
            }

            set
            {
                _Localistion = value;
            }
        }

        public string Informations
        {
            get
            {
                return _Informations;
            }

            set
            {
                _Informations = value;
            }
        }

        public string Type
        {
            get
            {
                return _Type;
            }

            set
            {
                _Type = value;
            }
        }

        public string CREP_degaradtion
        {
            get
            {
                return _CREP_degaradtion;
            }

            set
            {
                _CREP_degaradtion = value;
            }
        }

        public string CREP_degaradtion_Details
        {
            get
            {
                return _CREP_degaradtion_Details;
            }

            set
            {
                _CREP_degaradtion_Details = value;
            }
        }

        public string CREP_mesure
        {
            get
            {
                return _CREP_mesure;
            }

            set
            {
                _CREP_mesure = value;
            }
        }

        public string Data_1
        {
            get
            {
                return _Data_1;
            }

            set
            {
                _Data_1 = value;
            }
        }

        public string Data_2
        {
            get
            {
                return _Data_2;
            }

            set
            {
                _Data_2 = value;
            }
        }

        public string Data_3
        {
            get
            {
                return _Data_3;
            }

            set
            {
                _Data_3 = value;
            }
        }

        public string Data_4
        {
            get
            {
                return _Data_4;
            }

            set
            {
                _Data_4 = value;
            }
        }
        /// <summary>
        /// Returns nom_pieces and ": ", then each element's component with its Data_1 in
        /// parentheses, separated by "/", then one final parenthesis holding all measures, also
        /// separated by "/". The list is summarised as given and is not filtered by nom_pieces,
        /// which only serves as the prefix.
        /// </summary>
        public static  string Creer_resume_description(List<C_General_Desciption_Pieces> _General_Liste_Desciption_Pieces, string nom_pieces)
        {
            string resume_description = "";
            string resume_mesure = "";

            foreach (C_General_Desciption_Pieces dp in _General_Liste_Desciption_Pieces)
            {
                // This test is true only before the first element, because each pass appends at
                // least " (" afterwards. So the first element starts both strings and every later
                // one is joined with "/". A null component, measure or data value is concatenated
                // as an empty string.
                if (resume_description == "")
                {
                    resume_description = dp.CelfComposant;
                    resume_mesure = dp.CREP_mesure;
                }
                else
                {
                    resume_description = resume_description + "/" + dp.CelfComposant;
                    resume_mesure = resume_mesure + "/" + dp.CREP_mesure;
                }
                // Example: with nom_pieces "Cuisine", the elements (Mur, Data_1 "a", measure
                // "0.3") and (Sol, "b", "1.2") give "Mur (a)" and then "Mur (a)/Sol (b)", with
                // measures "0.3/1.2". The result is "Cuisine: Mur (a)/Sol (b) (0.3/1.2)".
                resume_description = resume_description + " (" + dp.Data_1 + ")";
            }
            // An empty list returns only the prefix with its colon and space, for example
            // "Cuisine: ".
            return nom_pieces + ": " + ((resume_description!="")?(resume_description+" ("+ resume_mesure +")"):"");
        }
    }
}
