/*
 * Defines record types whose members are all strings, and most of them carry a text ranking key,
 * id_classement_champs. Most types have a copy constructor that copies every property one by one,
 * and most have a static sort that takes the list by ref. The sort first scans the keys for the
 * exact texts "-1" and "-1/". If it finds one, it warns with a message box and rewrites every key
 * in list order as "1", "2", and so on. It then gives the caller a new list ordered by each key's
 * numeric value, with non-numeric keys last. No state is shared between instances or between
 * calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;

using System.Management;
using System.Windows.Forms;

using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    #region C_Z_Amiante_HAP_doc_remis

    /// <summary>
    /// Record of four strings: a ClefComposant, the Doc_Remis and Doc_Demandes values and the
    /// ranking key. Every field is null until it is set, either directly or through the copy
    /// constructor.
    /// </summary>
    public class C_Z_Amiante_HAP_doc_remis

    {
        /// <summary>
        /// Ranking key held as text. The final ordering below compares numeric keys as numbers.
        /// </summary>
        string _id_classement_champs;
        string _ClefComposant;
        string _Doc_Remis;
        string _Doc_Demandes;

        /// <summary>
        /// The setter stores any text without checks, including null, blanks or non-numeric values.
        /// The sort below reads and sometimes overwrites this key.
        /// </summary>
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

        //Tri par ordre croissant
        public static void Trier_id_classement_champs(ref List<C_Z_Amiante_HAP_doc_remis> _liste)
        {

            // The keys are copied and sorted with the default string comparer only so they can be
            // scanned for the sentinel texts. Order does not matter to the scan, so sorting the
            // copy changes nothing in the result. A null _liste throws NullReferenceException when
            // the loop enumerates it.
            List<string> _list_temp = new List<string>();
            foreach (C_Z_Amiante_HAP_doc_remis element in _liste)
                _list_temp.Add(element.id_classement_champs);
            _list_temp.Sort();
            // test afin d'ajuster bug sur valeur négative qui fausse le classement => mise a zéro si  bidule = "-1/" 
            foreach (string mot in _list_temp)
            {
                // Only the exact texts "-1" and "-1/" match. Other negative keys such as "-2" pass
                // the test and parse as numbers, so they sort ahead of every positive key. Each
                // matching key repeats the message and the renumbering, so two "-1" entries show
                // the box twice, but the final keys come out the same.
                if (mot == "-1/" || mot == "-1")
                {
                    // The box has only an OK button. The renumbering below runs once it is closed,
                    // whatever the user did.
                    MessageBox.Show("Mauvaise déclaration de la liste _liste, vérifier la syntaxe de l'attribut id_classement_champs de Classement_Champs\nLa suite des variables a été modifiée pour créer une nouvelle liste de tri");
                    // Keys are rewritten in the list's current order, not the sorted order. For
                    // items keyed "3", "-1", "7" this gives "1", "2", "3", and the final sort then
                    // keeps that order. The old keys are lost on the item objects themselves,
                    // which any other reference to them also sees.
                    int i = 1;
                    foreach (C_Z_Amiante_HAP_doc_remis comp in _liste)
                    {
                        comp.id_classement_champs = Convert.ToString(i);
                        i++;
                    }
                }
            }
            // Numeric keys are compared as numbers, so "2" comes before "10". Non-numeric keys come
            // after them, in text order. An empty list gives back an empty list.
            _liste = _liste.OrderBy(x => { int n; return int.TryParse(x.id_classement_champs, out n) ? n : int.MaxValue; }).ThenBy(x => x.id_classement_champs).ToList();
            // Clearing the local only drops its reference. The caller's variable already holds the
            // newly built list.
            _list_temp = null;
        }

        /// <summary>
        /// Leaves every field null, so the sort treats such an item's key as non-numeric.
        /// </summary>
        public C_Z_Amiante_HAP_doc_remis()
        {
        }

        /// <summary>
        /// Copies all four properties from element, so a null element throws
        /// NullReferenceException. Strings are immutable, so the new record shares no changeable
        /// state with its source.
        /// </summary>
        public C_Z_Amiante_HAP_doc_remis(C_Z_Amiante_HAP_doc_remis element)
        {
            ClefComposant = element.ClefComposant;
            Doc_Remis = element.Doc_Remis;
            Doc_Demandes = element.Doc_Demandes;
            id_classement_champs = element.id_classement_champs;
        }

        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }

        public string Doc_Remis
        {
            get
            {
                return this._Doc_Remis;
            }
            set
            {
                this._Doc_Remis = value;
            }
        }

        public string Doc_Demandes
        {
            get
            {
                return this._Doc_Demandes;
            }
            set
            {
                this._Doc_Demandes = value;
            }
        }
    }

    #endregion

    #region C_Z_Amiante_HAP_Ecart_Norme

    /// <summary>
    /// Record of six strings: a ClefComposant, an Observation, three answer fields Oui, Non and SO,
    /// and the ranking key. The class adds no rule linking the answer fields, so any mix of them
    /// can be set at once.
    /// </summary>
    public class C_Z_Amiante_HAP_Ecart_Norme

    {
        string _id_classement_champs;
        string _ClefComposant;
        string _Observation;
        string _Oui;
        string _Non;
        string _SO;

        /// <summary>
        /// Ranking key for Trier_id_classement_champs. Surrounding spaces and a sign still parse,
        /// so " 5" and "+5" both count as 5 in the numeric ordering.
        /// </summary>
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

        //Tri par ordre croissant
        public static void Trier_id_classement_champs(ref List<C_Z_Amiante_HAP_Ecart_Norme> _liste)
        {

            // The sorted copy is only searched for the sentinel keys. Null keys are allowed in it
            // because the comparer accepts null.
            List<string> _list_temp = new List<string>();
            foreach (C_Z_Amiante_HAP_Ecart_Norme element in _liste)
                _list_temp.Add(element.id_classement_champs);
            _list_temp.Sort();
            // test afin d'ajuster bug sur valeur négative qui fausse le classement => mise a zéro si  bidule = "-1/" 
            foreach (string mot in _list_temp)
            {
                // Matches only the exact sentinel texts, so " -1" or "-01" are not caught. These
                // still parse as -1 and move to the front of the final ordering.
                if (mot == "-1/" || mot == "-1")
                {
                    MessageBox.Show("Mauvaise déclaration de la liste _liste, vérifier la syntaxe de l'attribut id_classement_champs de Classement_Champs\nLa suite des variables a été modifiée pour créer une nouvelle liste de tri");
                    // Renumbering starts at 1 and follows list position. For three items, the keys
                    // become "1", "2" and "3" no matter what they held before.
                    int i = 1;
                    foreach (C_Z_Amiante_HAP_Ecart_Norme comp in _liste)
                    {
                        comp.id_classement_champs = Convert.ToString(i);
                        i++;
                    }
                }
            }
            // Numeric keys are compared as numbers, so "2" comes before "10". Non-numeric keys come
            // after them, in text order.
            _liste = _liste.OrderBy(x => { int n; return int.TryParse(x.id_classement_champs, out n) ? n : int.MaxValue; }).ThenBy(x => x.id_classement_champs).ToList();
            _list_temp = null;
        }

        /// <summary>
        /// All six fields start null.
        /// </summary>
        public C_Z_Amiante_HAP_Ecart_Norme()
        {
        }

        /// <summary>
        /// Copies all six properties from element. The new object is independent, but the two hold
        /// the same string instances.
        /// </summary>
        public C_Z_Amiante_HAP_Ecart_Norme(C_Z_Amiante_HAP_Ecart_Norme element)
        {
            ClefComposant = element.ClefComposant;
            Observation = element.Observation;
            Oui = element.Oui;
            Non = element.Non;
            SO = element.SO;
            id_classement_champs = element.id_classement_champs;
        }

        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }

        public string Observation
        {
            get
            {
                return this._Observation;
            }
            set
            {
                this._Observation = value;
            }
        }

        public string Oui
        {
            get
            {
                return this._Oui;
            }
            set
            {
                this._Oui = value;
            }
        }

        public string Non
        {
            get
            {
                return this._Non;
            }
            set
            {
                this._Non = value;
            }
        }

        /// <summary>
        /// Stored as given, and nothing here keeps SO, Oui and Non exclusive of one another.
        /// </summary>
        public string SO
        {
            get
            {
                return this._SO;
            }
            set
            {
                this._SO = value;
            }
        }
    }

    #endregion

    #region C_Z_Amiante_HAP_PVAnalyses

    /// <summary>
    /// Record describing a plan document: its key, file name, folder, relative access path, legend
    /// and a source hash. Unlike most types here it has no copy constructor.
    /// </summary>
    public class C_Z_Amiante_HAP_PVAnalyses

    {
        string _id_classement_champs;

        string _Clef_composant;

        string _Plan;

        string _Repertoire_plan;

        string _Acces_relatif_plan;

        string _Legende;

        string _MD5_PDF_Source;

        /// <summary>
        /// Public field with no property wrapper, so callers set and read it directly. The sort
        /// never reads it, and nothing in this class assigns it.
        /// </summary>
        public string Num_Prelevement_deduit;


        /// <summary>
        /// Ranking key read and, when a sentinel is present, overwritten by the sort below.
        /// </summary>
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

        //Tri par ordre croissant
        public static void Trier_id_classement_champs(ref List<C_Z_Amiante_HAP_PVAnalyses> _liste)
        {

            // The items in _liste are not copied. Renumbering writes into the same objects the
            // caller holds, and only the list container is replaced.
            List<string> _list_temp = new List<string>();
            foreach (C_Z_Amiante_HAP_PVAnalyses element in _liste)
                _list_temp.Add(element.id_classement_champs);
            _list_temp.Sort();
            // test afin d'ajuster bug sur valeur négative qui fausse le classement => mise a zéro si  bidule = "-1/" 
            foreach (string mot in _list_temp)
            {
                // The test runs on each key in the sorted copy. Even one "-1" among otherwise
                // valid keys renumbers the whole list from 1.
                if (mot == "-1/" || mot == "-1")
                {
                    MessageBox.Show("Mauvaise déclaration de la liste _liste, vérifier la syntaxe de l'attribut id_classement_champs de Classement_Champs\nLa suite des variables a été modifiée pour créer une nouvelle liste de tri");
                    int i = 1;
                    // For items keyed "4", "-1/", "12", the keys become "1", "2" and "3" in that
                    // same list order.
                    foreach (C_Z_Amiante_HAP_PVAnalyses comp in _liste)
                    {
                        comp.id_classement_champs = Convert.ToString(i);
                        i++;
                    }
                }
            }
            // Numeric keys are compared as numbers, so eleven records renumbered come out as "1",
            // "2", ... "11".
            _liste = _liste.OrderBy(x => { int n; return int.TryParse(x.id_classement_champs, out n) ? n : int.MaxValue; }).ThenBy(x => x.id_classement_champs).ToList();
            _list_temp = null;
        }

        /// <summary>
        /// Every field, Num_Prelevement_deduit included, starts null.
        /// </summary>
        public C_Z_Amiante_HAP_PVAnalyses()
        {
        }

        public string Plan
        {
            get
            {
                return this._Plan;
            }
            set
            {
                this._Plan = value;
            }
        }

        public string Clef_composant
        {
            get
            {
                return this._Clef_composant;
            }
            set
            {
                this._Clef_composant = value;
            }
        }

        public string Repertoire_plan
        {
            get
            {
                return this._Repertoire_plan;
            }
            set
            {
                this._Repertoire_plan = value;
            }
        }

        public string Acces_relatif_plan
        {
            get
            {
                return this._Acces_relatif_plan;
            }
            set
            {
                this._Acces_relatif_plan = value;
            }
        }
        public string Legende
        {
            get
            {
                return this._Legende;
            }
            set
            {
                this._Legende = value;
            }
        }
        /// <summary>
        /// Holds whatever text a caller assigns. No hash is computed or checked in this class.
        /// </summary>
        public string MD5_PDF_Source
        {
            get
            {
                return this._MD5_PDF_Source;
            }
            set
            {
                this._MD5_PDF_Source = value;
            }
        }
    }

    #endregion

    # region C_General_Plan_Point_a_placer_module
    /// <summary>
    /// Holder of five public string fields with no constructor logic, no ranking key and no sort.
    /// All fields start null.
    /// </summary>
    public class C_General_Plan_Point_a_placer_module
    {
        public string Prestation;
        public string Nom_Point_a_placer;
        public string Type_elt_a_placer;
        public string Clef_Point_a_placer;
        public string localisation_ou_piece;
    }
    #endregion

    #region C_Z_Amiante_Strategie_Composants

    /// <summary>
    /// Inspection record of twelve strings, covering the category, the component, the inspected
    /// part, several inspection status fields, a justification, a sample count and an XML payload.
    /// It has a copy constructor but no sort method of its own.
    /// </summary>
    public class C_Z_Amiante_Strategie_Composants

    {
        string _id_classement_champs;
        string _ClefComposant;
        string _Categorie;
        string _Composant;
        string _PartieInspectee;
        string _A_Inspecter;
        string _Non_Inspecte;
        string _Partiellement_Inspecte;
        string _SO;
        string _Justification;
        string _Nbre_Prelevement;
        string _XML;

        /// <summary>
        /// The ranking key here has no ordering code in this type. Its value is only stored and
        /// copied.
        /// </summary>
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

        /// <summary>
        /// Leaves all twelve fields null.
        /// </summary>
        public C_Z_Amiante_Strategie_Composants()
        {
        }

        /// <summary>
        /// Copies all twelve properties from element, so a null element throws
        /// NullReferenceException.
        /// </summary>
        public C_Z_Amiante_Strategie_Composants(C_Z_Amiante_Strategie_Composants element)
        {
            ClefComposant = element.ClefComposant;
            Categorie = element.Categorie;
            Composant = element.Composant;
            PartieInspectee = element.PartieInspectee;
            A_Inspecter = element.A_Inspecter;
            Non_Inspecte = element.Non_Inspecte;
            Partiellement_Inspecte = element.Partiellement_Inspecte;
            SO = element.SO;
            Justification = element.Justification;
            Nbre_Prelevement = element.Nbre_Prelevement;
            XML = element.XML;
            id_classement_champs = element.id_classement_champs;
        }

        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }

        public string Categorie
        {
            get
            {
                return this._Categorie;
            }
            set
            {
                this._Categorie = value;
            }
        }

        public string Composant
        {
            get
            {
                return this._Composant;
            }
            set
            {
                this._Composant = value;
            }
        }

        public string PartieInspectee
        {
            get
            {
                return this._PartieInspectee;
            }
            set
            {
                this._PartieInspectee = value;
            }
        }

        public string A_Inspecter
        {
            get
            {
                return this._A_Inspecter;
            }
            set
            {
                this._A_Inspecter = value;
            }
        }

        public string Non_Inspecte
        {
            get
            {
                return this._Non_Inspecte;
            }
            set
            {
                this._Non_Inspecte = value;
            }
        }

        public string Partiellement_Inspecte
        {
            get
            {
                return this._Partiellement_Inspecte;
            }
            set
            {
                this._Partiellement_Inspecte = value;
            }
        }

        public string SO
        {
            get
            {
                return this._SO;
            }
            set
            {
                this._SO = value;
            }
        }

        public string Justification
        {
            get
            {
                return this._Justification;
            }
            set
            {
                this._Justification = value;
            }
        }

        /// <summary>
        /// The count is kept as text, and no numeric parsing or range check happens here.
        /// </summary>
        public string Nbre_Prelevement
        {
            get
            {
                return this._Nbre_Prelevement;
            }
            set
            {
                this._Nbre_Prelevement = value;
            }
        }

        /// <summary>
        /// Kept as a plain string, and this class never parses or validates it as XML.
        /// </summary>
        public string XML
        {
            get
            {
                return this._XML;
            }
            set
            {
                this._XML = value;
            }
        }
    }

    #endregion

    #region C_Z_Documents_Annexes

    /// <summary>
    /// Record of an attached plan: its key, file name, folder, relative access path and title, plus
    /// the ranking key used by the sort below.
    /// </summary>
    public class C_Z_Documents_Annexes

    {
        string _id_classement_champs;
        string _ClefComposant;
        string _Plan;
        string _Repertoire_plan;
        string _Acces_relatif_plan;
        string _Plan_titre;

        /// <summary>
        /// Plain text key. Null or non-numeric values sort after all numeric ones.
        /// </summary>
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

        //Tri par ordre croissant
        public static void Trier_id_classement_champs(ref List<C_Z_Documents_Annexes> _liste)
        {

            // Building and sorting this copy leaves _liste untouched, so the scan below can call
            // MessageBox and renumber without changing the list it loops over.
            List<string> _list_temp = new List<string>();
            foreach (C_Z_Documents_Annexes element in _liste)
                _list_temp.Add(element.id_classement_champs);
            _list_temp.Sort();
            // test afin d'ajuster bug sur valeur négative qui fausse le classement => mise a zéro si  bidule = "-1/" 
            foreach (string mot in _list_temp)
            {
                // Each sentinel found triggers its own message and a full renumbering. Only the
                // first pass changes the keys, so later passes write the same values again.
                if (mot == "-1/" || mot == "-1")
                {
                    MessageBox.Show("Mauvaise déclaration de la liste _liste, vérifier la syntaxe de l'attribut id_classement_champs de Classement_Champs\nLa suite des variables a été modifiée pour créer une nouvelle liste de tri");
                    int i = 1;
                    // Keys follow list position from 1. A list of ten annexes ends up with "1" to
                    // "10", and the numeric ordering then puts "10" last instead of after "1".
                    foreach (C_Z_Documents_Annexes comp in _liste)
                    {
                        comp.id_classement_champs = Convert.ToString(i);
                        i++;
                    }
                }
            }
            // Numeric keys are compared as numbers, so after renumbering "2" sorts before "10". A
            // new list is returned through ref.
            _liste = _liste.OrderBy(x => { int n; return int.TryParse(x.id_classement_champs, out n) ? n : int.MaxValue; }).ThenBy(x => x.id_classement_champs).ToList();
            _list_temp = null;
        }

        /// <summary>
        /// All six fields start null.
        /// </summary>
        public C_Z_Documents_Annexes()
        {
        }

        /// <summary>
        /// Copies all six properties from __Annexes, so a null argument throws
        /// NullReferenceException.
        /// </summary>
        public C_Z_Documents_Annexes(C_Z_Documents_Annexes __Annexes)
        {
            ClefComposant = __Annexes.ClefComposant;
            Plan = __Annexes.Plan;
            Repertoire_plan = __Annexes.Repertoire_plan;
            Acces_relatif_plan = __Annexes.Acces_relatif_plan;
            Plan_titre = __Annexes.Plan_titre;
            id_classement_champs = __Annexes.id_classement_champs;
        }

        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }

        public string Plan
        {
            get
            {
                return this._Plan;
            }
            set
            {
                this._Plan = value;
            }
        }

        public string Repertoire_plan
        {
            get
            {
                return this._Repertoire_plan;
            }
            set
            {
                this._Repertoire_plan = value;
            }
        }

        public string Acces_relatif_plan
        {
            get
            {
                return this._Acces_relatif_plan;
            }
            set
            {
                this._Acces_relatif_plan = value;
            }
        }

        public string Plan_titre
        {
            get
            {
                return this._Plan_titre;
            }
            set
            {
                this._Plan_titre = value;
            }
        }
    }

    #endregion

    #region C_Z_DPE_2020_Lexique_Definition

    /// <summary>
    /// Glossary record holding a ClefComposant, a Type, a Titre and a Definition, three answer
    /// fields Oui, Oui_Auto and Non, and the ranking key.
    /// </summary>
    public class C_Z_DPE_2020_Lexique_Definition

    {
        string _id_classement_champs;
        string _ClefComposant;
        string _Type;
        string _Titre;
        string _Definition;
        string _Oui;
        string _Oui_Auto;
        string _Non;

        /// <summary>
        /// Key used by the sort. When the sort renumbers, it is replaced by the item's position,
        /// starting at 1.
        /// </summary>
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

        //Tri par ordre croissant
        public static void Trier_id_classement_champs(ref List<C_Z_DPE_2020_Lexique_Definition> _liste)
        {

            // If every key is valid, the scan finds nothing. The list is then only reordered, and
            // no key or item is changed.
            List<string> _list_temp = new List<string>();
            foreach (C_Z_DPE_2020_Lexique_Definition element in _liste)
                _list_temp.Add(element.id_classement_champs);
            _list_temp.Sort();
            // test afin d'ajuster bug sur valeur négative qui fausse le classement => mise a zéro si  bidule = "-1/" 
            foreach (string mot in _list_temp)
            {
                // Only "-1" and "-1/" trigger the renumbering. A null key is simply placed among
                // the non-numeric keys, and among those the default comparer puts null first.
                if (mot == "-1/" || mot == "-1")
                {
                    MessageBox.Show("Mauvaise déclaration de la liste _liste, vérifier la syntaxe de l'attribut id_classement_champs de Classement_Champs\nLa suite des variables a été modifiée pour créer une nouvelle liste de tri");
                    // With keys "5", "-1", "abc", the renumbering gives "1", "2", "3". The earlier
                    // "abc" no longer lands at the end, because every key is now numeric.
                    int i = 1;
                    foreach (C_Z_DPE_2020_Lexique_Definition comp in _liste)
                    {
                        comp.id_classement_champs = Convert.ToString(i);
                        i++;
                    }
                }
            }
            // Numeric keys are compared as numbers, so "9" comes before "10". The caller's variable
            // receives a new list.
            _liste = _liste.OrderBy(x => { int n; return int.TryParse(x.id_classement_champs, out n) ? n : int.MaxValue; }).ThenBy(x => x.id_classement_champs).ToList();
            _list_temp = null;
        }

        /// <summary>
        /// All eight fields start null.
        /// </summary>
        public C_Z_DPE_2020_Lexique_Definition()
        {
        }

        /// <summary>
        /// Copies all eight properties from element. The source and copy can then be changed
        /// independently, because each setter only replaces a string reference.
        /// </summary>
        public C_Z_DPE_2020_Lexique_Definition(C_Z_DPE_2020_Lexique_Definition element)
        {
            ClefComposant = element.ClefComposant;
            Type = element.Type;
            Titre = element.Titre;
            Definition = element.Definition;
            Oui = element.Oui;
            Oui_Auto = element.Oui_Auto;
            Non = element.Non;
            id_classement_champs = element.id_classement_champs;
        }

        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }

        public string Type
        {
            get
            {
                return this._Type;
            }
            set
            {
                this._Type = value;
            }
        }

        public string Titre
        {
            get
            {
                return this._Titre;
            }
            set
            {
                this._Titre = value;
            }
        }

        public string Definition
        {
            get
            {
                return this._Definition;
            }
            set
            {
                this._Definition = value;
            }
        }

        public string Oui
        {
            get
            {
                return this._Oui;
            }
            set
            {
                this._Oui = value;
            }
        }

        /// <summary>
        /// Stored apart from Oui, and no code here ties the two values together.
        /// </summary>
        public string Oui_Auto
        {
            get
            {
                return this._Oui_Auto;
            }
            set
            {
                this._Oui_Auto = value;
            }
        }

        public string Non
        {
            get
            {
                return this._Non;
            }
            set
            {
                this._Non = value;
            }
        }
    }
    #endregion
}
