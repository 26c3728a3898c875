/*
 * Builds fixed catalogues of reference and label string pairs, one catalogue per kind of building
 * element, held in memory for the whole process. Each C_ class only stores two strings. Each
 * Liste_ class keeps one static List of its C_ class and fills it with a fixed run of Add calls
 * when its Creer_ method finds the list empty. Both static properties of a Liste_ class read and
 * replace the same backing field, so code must call the matching Creer_ method before reading
 * entries, or it gets an empty list. Calling it again adds nothing once the list holds any item.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Pairs one catalogue reference with one display label for the charpente catalogue. It stores
    /// the two strings it is given and does nothing else with them.
    /// </summary>
    public class C_General_Type_Charpente
    {
        /// <summary>
        /// Backing field for refPieces. It stays null when the parameterless constructor is used
        /// and nothing assigns the property afterwards.
        /// </summary>
        string _refPieces;
        /// <summary>
        /// Backing field for Nom. It is written only through the Nom setter, which the two-argument
        /// constructor also goes through.
        /// </summary>
        string _Nom;
        /// <summary>
        /// Leaves both strings null. A caller using this form must set refPieces and Nom itself
        /// before the entry carries any data.
        /// </summary>
        public C_General_Type_Charpente()
        {

        }
        
        /// <summary>
        /// Stores both arguments through the public setters exactly as given. Neither value is
        /// trimmed or checked for null, and nothing compares the reference with those of other
        /// entries.
        /// </summary>
        public C_General_Type_Charpente(string __refPieces, string __Nom)
        {

            // Assigning through the property rather than the field gives the same result here,
            // because the setter only copies the value into _refPieces.
            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Reference key of the entry, returned exactly as stored, with no trimming, case change or
        /// other normalising on the way in or out.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Human-readable label. Labels repeat inside the catalogue, for example at the two entries
        /// for 9 à 15,99 cm, so Nom alone does not pick out a single entry.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Owns the charpente catalogue. All of its state is static, so every part of the process that
    /// reads General_Type_Charpente sees the same list object.
    /// </summary>
    public class Liste_General_Type_Charpente
    {
        /// <summary>
        /// Created empty when the type is first used. It gains entries only from
        /// Creer_Liste_General_Type_Charpentes, or from other code calling Add on the list that
        /// either property returns.
        /// </summary>
        static List<C_General_Type_Charpente> _General_Type_Charpente = new List<C_General_Type_Charpente>();
        /// <summary>
        /// Has nothing to set up because the catalogue lives in a static field. Creating an
        /// instance neither fills nor clears the list.
        /// </summary>
        public Liste_General_Type_Charpente()
        {
        }
        /// <summary>
        /// Fills the catalogue in a fixed order. The list keeps the order of the Add calls, so
        /// inserting a new line between existing ones shifts the index of every later entry for any
        /// code that reads entries by position.
        /// </summary>
        public static void Creer_Liste_General_Type_Charpentes()
        {
            // The guard reads the same list it is about to fill. A second call finds the first
            // call's entries and adds nothing. If other code has already put even one item in the
            // list, none of these entries are added. The field must not be null here, because
            // Count is read directly.
            if (General_Type_Charpente_SansCreation.Count == 0)
            {
                // --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("X9S6EH70CG64BJ56RGG2", "ISOLANT RAFFRACHISSANT - 4,00 cm "));
                // Each group follows the same pattern: a block comment names the group, then one
                // Add line per entry. The grouping exists only in the source, because the list
                // itself stays flat.
                General_Type_Charpente.Add(new C_General_Type_Charpente("N81N5FW875UB9ETV2UPK", "ISOLANT RAFFRACHISSANT - 12,00 cm - 8 kg/m3"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("UY19ZL4Z4G9X271HWKRB", "ISOLANT RAFFRACHISSANT - 12,00 cm "));
                General_Type_Charpente.Add(new C_General_Type_Charpente("ST17TA2XFJ2G3UBR2IH9", "ISOLANT RAFFRACHISSANT  - 15/16/17,00 cm "));
                General_Type_Charpente.Add(new C_General_Type_Charpente("QCH7BGO2F0KD1QHK2N59", "ISOLANT RAFFRACHISSANT  - Laine de verre/de roche - 09 à 13,00 cm "));
                // The density figure appears only in the label text. No field holds it, so code
                // that needs it must read it from Nom.
                General_Type_Charpente.Add(new C_General_Type_Charpente("J2KF42KU6LK5VANBGUBZ", "ISOLANT RAFFRACHISSANT  - Laine de verre/de roche - 09 à 13,00 cm -32 kg/m3 "));
                General_Type_Charpente.Add(new C_General_Type_Charpente("D7IH2035EH062U5BTC20", "ISOLANT RAFFRACHISSANT  - Fibre de bois - 09 à 13,00 cm"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("4808RLDRUM5N050G2FCV", "ISOLANT RAFFRACHISSANT  - 09 à 13,00 cm "));
                General_Type_Charpente.Add(new C_General_Type_Charpente("KP81UEUB6CYKXMHLU62E", "ISOLANT RAFFRACHISSANT  - 09 à 13,00 cm -25 kg/m3 "));
                // --- JOINTS – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("5LFL155CG87Z4A2V9L9G", "ISOLANT RAFFRACHISSANT - Joints - 0,5%"));
                // The percentage in these labels is plain text and nothing here parses it. Adding
                // a new rate means adding a new Add line with its own reference.
                General_Type_Charpente.Add(new C_General_Type_Charpente("XHKZ4WJGNSE0LN1A568X", "ISOLANT RAFFRACHISSANT - Joints - 1,0%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("7YTK8Y623N3X3HLJGS5P", "ISOLANT RAFFRACHISSANT - Joints - 2,0%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("4787V0XV1GA46CL88B9S", "ISOLANT RAFFRACHISSANT - Joints - 3,0%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("0Y5Z9NRPBG41JYO4P0A5", "ISOLANT RAFFRACHISSANT -  Jointsl - 5%"));
                // --- RELIQUATS  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("9QEK0IKWUC290TENXTH6", "ISOLANT RAFFRACHISSANT - Reliquats - 0,5%"));
                // Each Reliquats entry is a separate list item with its own reference, so the five
                // rates are five independent entries rather than one setting with a value.
                General_Type_Charpente.Add(new C_General_Type_Charpente("4KI1319BS210DEW1X49U", "ISOLANT RAFFRACHISSANT - Reliquats - 2%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("DYJ03UKHMC0X9Y54YE4H", "ISOLANT RAFFRACHISSANT - Reliquats - 5%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("26GO2J1BEO7ESDR517EV", "ISOLANT RAFFRACHISSANT - Reliquats - 10%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("H797B8L0CM512DLU6R91 ", "ISOLANT RAFFRACHISSANT - Reliquats - 15%"));
                // --- DECHETS  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("682G1D2C7H1YUUI4L767", "ISOLANT RAFFRACHISSANT  - Déchets - 0,6%"));
                // Labels are stored as written, including repeated spaces in some lines. An exact
                // comparison against Nom has to match them character for character.
                General_Type_Charpente.Add(new C_General_Type_Charpente("Y95Q20X1EP6413SL86DG", "ISOLANT RAFFRACHISSANT - Déchets - 1%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("2VABLGFJD5Z3NT87V7OH", "ISOLANT RAFFRACHISSANT - Déchets - 2%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("XV53UEB8D93U52DIJ84I", "ISOLANT RAFFRACHISSANT - Déchets - 5%"));
                // --- COUPES  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("KH724F8I8H1UT1D2QEJV", "ISOLANT RAFFRACHISSANT - Coupes - 0,05%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("Y6GPB2EQMU4RAUU1UKNW", "ISOLANT RAFFRACHISSANT - Coupes - 0,1%"));
                // The Coupes group uses the same 0,05% to 2% rate labels in the other catalogues,
                // but each catalogue gives them different references. A reference from one list
                // does not identify an entry in another.
                General_Type_Charpente.Add(new C_General_Type_Charpente("L90ULNA1D597B49Z1Q3Z", "ISOLANT RAFFRACHISSANT - Coupes - 0,5%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("P647JDZBMA0WVEPIG5Q4", "ISOLANT RAFFRACHISSANT - Coupes - 1%"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("XL822NRLP36N7CDB4QQY", "ISOLANT RAFFRACHISSANT - Coupes - 2%"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("T3P2WM9L7C7J5USVF4O7", "ISOLANT RAFFRACHISSANT +  MOUSSE - 3,00 à 4,99 cm50% mousse + 50% ISOLANT RAFFRACHISSANT"));
                // The label on this line and the one before differ only in spacing around the
                // percentages. An exact comparison still tells them apart, while their references
                // differ completely.
                General_Type_Charpente.Add(new C_General_Type_Charpente("V32841X8A7G2I0HWV5PK", "ISOLANT RAFFRACHISSANT + MOUSSE - 3,00 à 4,99 cm 50% mousse + 50%ISOLANT RAFFRACHISSANT"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("T2Y6YSG1648YP175ID0X", "ISOLANT RAFFRACHISSANT + MOUSSE - 5 à 8,99 cm 20% mousse + 80% ISOLANT RAFFRACHISSANT"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("74022K7U656ZOZS2F2T6", "ISOLANT RAFFRACHISSANT + MOUSSE - 5 à 8,99 cm 20% mousse + 80%ISOLANT RAFFRACHISSANT"));
                // This entry and the next have identical labels and differ only by reference. A
                // search on Nom that stops at the first match returns this one.
                General_Type_Charpente.Add(new C_General_Type_Charpente("W59L7HC817KC4NZU5CSR", "ISOLANT RAFFRACHISSANT + MOUSSE - 9 à 15,99 cm 20% mousse + 80%ISOLANT RAFFRACHISSANT"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("BS2419669C9D7N5W79AC", "ISOLANT RAFFRACHISSANT + MOUSSE - 9 à 15,99 cm 20% mousse + 80%ISOLANT RAFFRACHISSANT"));
                // --- SURFACE DE TRANCHE  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("05PJJ265MP204BI7H4F4", "ISOLANT RAFFRACHISSANT - Surface de tranche - 16%"));
                // Both Surface de tranche entries differ from each other only by the percentage at
                // the end of the label.
                General_Type_Charpente.Add(new C_General_Type_Charpente("T0009384H47OH8752IBO", "ISOLANT RAFFRACHISSANT - Surface de tranche - 20%"));
                // --- ISOLANT RAFFRACHISSANT + LAINE DE VERRE  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("ZZ05532554779RE20K7W", "(3,00 CM DE ISOLANT RAFFRACHISSANT + 13 CM LAINE DE VERRE) - 3,00 CM DE ISOLANT RAFFRACHISSANT(43%) + 13 CM LAINE DE VERRE"));
                // The mixed groups describe one combination twice, once for each layer order. Each
                // order is its own entry with its own reference.
                General_Type_Charpente.Add(new C_General_Type_Charpente("10VUMRFBF4EQIRONPNKG", "(3,00 CM DE ISOLANT RAFFRACHISSANT + 13 CM LAINE DE VERRE) - 13,00 CM DE LAINE DE VERRE (57%) + 3,00 CM DE ISOLANT RAFFRACHISSANT"));
                // --- ISOLANT RAFFRACHISSANT + LAINE DE VERRE  ---- //
                General_Type_Charpente.Add(new C_General_Type_Charpente("VX3U1324ETXFG5Y2LH6S", "(4,00 CM DE ISOLANT RAFFRACHISSANT + 13 CM LAINE DE VERRE) - 4,00 CM DE ISOLANT RAFFRACHISSANT (57%) + 13 CM LAINE DE VERRE"));
                // The label text repeats the combination name before the dash and then describes
                // the layer order. Both halves sit in the one Nom string.
                General_Type_Charpente.Add(new C_General_Type_Charpente("380ELQCJNU2PVWM9TW5O", "(4,00 CM DE ISOLANT RAFFRACHISSANT + 13 CM LAINE DE VERRE) - 13,00 CM DE LAINE DE VERRE (43%) + 4,00 CM DE ISOLANT RAFFRACHISSANT"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT Ép1- 4 cm Ép 2 - 8 cm  ---- // 
                General_Type_Charpente.Add(new C_General_Type_Charpente("SS19SR6462Z98FNW3B94", "(4,00 CM DE ISOLANT RAFFRACHISSANT + 8 CM DE MOUSSE) - 4,00 CM ISOLANT RAFFRACHISSANT (33%) + 8 CM DE MOUSSE (66%)"));
                General_Type_Charpente.Add(new C_General_Type_Charpente("OH12F)54Z274P4432SDF", "(4,00 CM DE ISOLANT RAFFRACHISSANT + 12 CM DE MOUSSE) - 4,00 CM ISOLANT RAFFRACHISSANT (25%) + 12 CM DE MOUSSE (75%)"));
                // --- ISOLANT RAFFRACHISSANT + MOUSSE Ép 1 – 12 et Ép 2 - 8 cm  ---- // 
                General_Type_Charpente.Add(new C_General_Type_Charpente("ZD48THY4828YN9VI3B8F", "(12,00 CM DE ISOLANT RAFFRACHISSANT + 8 CM DE MOUSSE) - 12,00 CM ISOLANT RAFFRACHISSANT (60%) + 8 CM DE MOUSSE (40%)"));
                // Last Add of the fill. Once it runs, the list holds the whole charpente
                // catalogue, and later calls to Creer_Liste_General_Type_Charpentes skip straight
                // past the guard.
                General_Type_Charpente.Add(new C_General_Type_Charpente("T7M5K4C9EU0H21TVEWQU", "(12,00 CM DE ISOLANT RAFFRACHISSANT + 8 CM DE MOUSSE) - 8,00 CM MOUSSE (40%) + 12 CM ISOLANT RAFFRACHISSANT (60%) "));
            }
        }
        /// <summary>
        /// Accessor the Creer method adds through. It returns the live list, so Add or Remove calls
        /// made on the returned reference change the shared catalogue for every reader.
        /// </summary>
        public static List<C_General_Type_Charpente> General_Type_Charpente
        {
            get { return _General_Type_Charpente; }
            // Replacing the list swaps the static field, which General_Type_Charpente_SansCreation
            // also returns. Setting null makes the next Creer call fail when it reads Count.
            set { _General_Type_Charpente = value; }
        }
        /// <summary>
        /// Reads and writes the same field as General_Type_Charpente and fills nothing itself.
        /// Reading it before Creer_Liste_General_Type_Charpentes has run gives an empty list.
        /// </summary>
        public static List<C_General_Type_Charpente> General_Type_Charpente_SansCreation
        {
            get { return _General_Type_Charpente; }
            set { _General_Type_Charpente = value; }
        }

    }

    /// <summary>
    /// Two-string holder with the same shape as C_General_Type_Charpente. It is used as the element
    /// type of the Dalle_Sol catalogue.
    /// </summary>
    public class C_General_Type_Dalle_sol
    {
        /// <summary>
        /// Null until the setter or the two-argument constructor assigns it.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Parameterless form. Both fields stay null until the properties are set.
        /// </summary>
        public C_General_Type_Dalle_sol()
        {

        }
        /// <summary>
        /// Stores the arguments through the setters with no check, so null or duplicate references
        /// are accepted as they are.
        /// </summary>
        public C_General_Type_Dalle_sol(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the stored reference unchanged. This is the only per-entry key, since labels
        /// repeat within and across catalogues.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Display label for the entry. It is free text and no code here reads meaning out of it.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Owns the Dalle_Sol catalogue through one static list shared by the process. Instances carry
    /// no data of their own.
    /// </summary>
    public class Liste_General_Type_Dalle_Sol
    {
        /// <summary>
        /// Shared backing field for both static properties below. It starts as an empty list when
        /// the type is first used.
        /// </summary>
        static List<C_General_Type_Dalle_sol> _General_Type_Dalle_Sol = new List<C_General_Type_Dalle_sol>();
        /// <summary>
        /// Empty on purpose: building an instance does not touch the static catalogue.
        /// </summary>
        public Liste_General_Type_Dalle_Sol()
        {
        }
        /// <summary>
        /// Appends the Dalle_Sol entries in source order, and only when the list is empty. Callers
        /// that read General_Type_Dalle_Sol need to run this first.
        /// </summary>
        public static void Creer_Liste_General_Type_Dalle_Sol()
        {
            // Because the check is on Count, one stray item added by other code before this call
            // stops the whole catalogue from being filled. Repeat calls add no duplicates.
            if (General_Type_Dalle_Sol_SansCreation.Count == 0)
            {
                // --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("KJ1BF9674KC5JD0S8M04", "ISOLANT RAFFRACHISSANT - 12,00 cm "));
                // The thickness ranges in these labels are text only. Nothing converts them to
                // numbers or checks that the ranges do not overlap.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("YHM8INI5JJTEH66Y7OKK", "ISOLANT RAFFRACHISSANT - 14/16,00 cm "));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("90V1554VSTF008Y8RGFS", "ISOLANT RAFFRACHISSANT - 20,00 cm "));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("36H9KST5XF8L334R66RL", "ISOLANT RAFFRACHISSANT - Laine de verre/de roche - 10 à 16,00 cm "));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("0LFDS0ZSE3U93QOAO9FU", "ISOLANT RAFFRACHISSANT -  - 10 à 16,00 cm "));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("8DN6AR955S4V0LL45Z5R", "ISOLANT RAFFRACHISSANT - 17 à 20,00 cm "));
                // --- JOINTS – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("8K0OD8HA53B5065RPK07", "ISOLANT RAFFRACHISSANT - Joints - 0,5%"));
                // The Joints rates match those in the other catalogues by label, but every
                // reference here is specific to Dalle_Sol.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("X2JRTOA0NN21NC6ELMW3", "ISOLANT RAFFRACHISSANT - Joints - 1,0%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("V354WATV487C7G1Z5W2B", "ISOLANT RAFFRACHISSANT - Joints - 2,0%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("RV6979RNO109F974ME49", "ISOLANT RAFFRACHISSANT - Joints- 3,0%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("3070KWQ0M56L0Y4NB03W", "ISOLANT RAFFRACHISSANT - Joints - 5%"));
                // --- RELIQUATS  ---- //
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("EYBJUY1Q7I3R49TCMNZO", "ISOLANT RAFFRACHISSANT - Reliquats - 0,5%"));
                // Order within the Reliquats group runs from the lowest rate to the highest, and
                // the list keeps that order for readers that walk it by index.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("33WCZJMEX73827F23L4X", "ISOLANT RAFFRACHISSANT - Reliquats - 2%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("JF531IUTW73J9P9Y93I3", "ISOLANT RAFFRACHISSANT - Reliquats - 5%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("337V1858W24VHW8F1H1B", "ISOLANT RAFFRACHISSANT - Reliquats - 10%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("0XK324FC92532F5X2BFP ", "ISOLANT RAFFRACHISSANT - Reliquats - 15%"));
                // --- DECHETS  ---- //
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("5410EFMBM0RL61X4FIX7", "ISOLANT RAFFRACHISSANT - Déchets - 0,6%"));
                // Each rate is its own list item, so a consumer chooses a rate by choosing an
                // entry, not by supplying a number.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("DH93620WQB379XM49R1I", "ISOLANT RAFFRACHISSANT - Déchets - 1%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("9C5QM14J046VK30048P1", "ISOLANT RAFFRACHISSANT - Déchets - 2%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("5IF4PTDH3L1772NVSKMB", "ISOLANT RAFFRACHISSANT - Déchets - 5%"));
                // --- COUPES  ---- //
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("40B7Z23Y0F254VLEZ0PJ", "ISOLANT RAFFRACHISSANT - Coupes - 0,05%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("46MW5ZTXR24TA9RX6OR9", "ISOLANT RAFFRACHISSANT - Coupes - 0,1%"));
                // The Coupes group keeps the same rate ladder as in the other catalogues, listed
                // in the same ascending order.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("S698NK298MBBFU8RGYFC", "ISOLANT RAFFRACHISSANT - Coupes - 0,5%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("50C53TIJ6R1N8JIACS0Z", "ISOLANT RAFFRACHISSANT - Coupes - 1%"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("N541L3XIU070N57PP28C", "ISOLANT RAFFRACHISSANT - Coupes - 2%"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT  ---- //
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("5989KBS71C0W4RA9O06E", "ISOLANT RAFFRACHISSANT + MOUSSE - 3,00 à 5,99 cm 25% mousse + 75% ISOLANT RAFFRACHISSANT"));
                // This label and the previous one differ only by the space before the second
                // ISOLANT, so an exact match on Nom separates them while a match that ignores
                // spaces would not.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("M1Q2N145824K4828QV8A", "ISOLANT RAFFRACHISSANT + MOUSSE - 3,00 à 5,99 cm 25% mousse + 75%ISOLANT RAFFRACHISSANT"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("G43F84815J90ZX8U38OV", "ISOLANT RAFFRACHISSANT + MOUSSE - 6,00 à 10,99 cm 17% mousse + 83% ISOLANT RAFFRACHISSANT"));
                // Same spacing-only difference from the line above as in the previous pair. The
                // two entries are told apart by their references.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("PP9U9774FY22LL512EV9", "ISOLANT RAFFRACHISSANT + MOUSSE - 6,00 à 10,99 cm 17% mousse + 83%ISOLANT RAFFRACHISSANT"));
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("SO1WXA993I1660335399", "ISOLANT RAFFRACHISSANT + MOUSSE - 11,00 à 15,99 cm 17% mousse + 83%ISOLANT RAFFRACHISSANT"));
                // The range in this label begins at 1,00, so it spans ranges used by earlier
                // entries in the group. Nothing here checks ranges against each other.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("R2EU8T0738X72RJ6NB99", "ISOLANT RAFFRACHISSANT + MOUSSE - 1,00 à 20,99 cm 17% mousse + 83%ISOLANT RAFFRACHISSANT"));
                // --- SURFACE DE TRANCHE  ---- //
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("FJ7F3975S1E8YG3KP62C", "ISOLANT RAFFRACHISSANT - Surface de tranche - 16%"));
                // Final entry of this catalogue. After it, any further call to
                // Creer_Liste_General_Type_Dalle_Sol finds a non-empty list and returns without
                // adding.
                General_Type_Dalle_Sol.Add(new C_General_Type_Dalle_sol("B7AUUZ67933V6A8H1613", "ISOLANT RAFFRACHISSANT - Surface de tranche - 20%"));
            }
        }
        /// <summary>
        /// Returns the live shared list. Adding to it from outside before the Creer method runs
        /// stops the fixed entries from being added.
        /// </summary>
        public static List<C_General_Type_Dalle_sol> General_Type_Dalle_Sol
        {
            get { return _General_Type_Dalle_Sol; }
            // The setter replaces the catalogue for both properties at once, since they share
            // _General_Type_Dalle_Sol.
            set { _General_Type_Dalle_Sol = value; }
        }
        /// <summary>
        /// A second name for the same list. Reading it shows only what the list currently holds,
        /// and it is the property the Creer guard checks.
        /// </summary>
        public static List<C_General_Type_Dalle_sol> General_Type_Dalle_Sol_SansCreation
        {
            get { return _General_Type_Dalle_Sol; }
            set { _General_Type_Dalle_Sol = value; }
        }
    }

    /// <summary>
    /// Reference and label holder for the Elements catalogue, with the same two-string layout as
    /// the other C_ classes.
    /// </summary>
    public class C_General_Type_Elements
    {
        /// <summary>
        /// Reference string. Default null when built with the parameterless constructor.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Leaves both values null. Code building entries this way must fill both properties
        /// itself.
        /// </summary>
        public C_General_Type_Elements()
        {

        }
        /// <summary>
        /// Stores the two arguments without validation. The Creer method below is the only code
        /// here that calls it.
        /// </summary>
        public C_General_Type_Elements(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the stored reference with no conversion.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Label text. In this catalogue the percentages are written with leading zeros, such as
        /// 00,5%, so the same rate is spelled differently from the other catalogues and cannot be
        /// matched across lists by Nom.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Static owner of the Elements catalogue. It follows the same fill-once pattern as the other
    /// Liste_ classes.
    /// </summary>
    public class Liste_General_Type_Elements
    {
        /// <summary>
        /// Single list behind both properties. It is empty until Creer_Liste_General_Type_Elements
        /// runs.
        /// </summary>
        static List<C_General_Type_Elements> _General_Type_Elements = new List<C_General_Type_Elements>();
        /// <summary>
        /// No instance state exists, so this constructor has nothing to initialise.
        /// </summary>
        public Liste_General_Type_Elements()
        {
        }
        /// <summary>
        /// Fills the Elements catalogue once, in source order. The first entry sits under its own
        /// heading ahead of the main ISOLANT RAFFRACHISSANT group.
        /// </summary>
        public static void Creer_Liste_General_Type_Elements()
        {
            // Skips the whole fill when the list already holds anything, so calling this twice, or
            // after other code has added items, leaves the list as it is. The field must not be
            // null when this runs.
            if (General_Type_Elements_SansCreation.Count == 0)
            {
                // --- - 2,00 cm  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("5Q1FT6UNJB9G234O2QXW", "ISOLANT RAFFRACHISSANT - 2,00 cm (Homrzl)"));
                // --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("6BEQ4WFHHQ338YN48HE3", "ISOLANT RAFFRACHISSANT - 2,00 cm "));
                // Entries in this group go from the thinnest to the thickest, but nothing in the
                // list enforces that order beyond the sequence of Add calls.
                General_Type_Elements.Add(new C_General_Type_Elements("6J2U4IQEEK68471HI4ND", "ISOLANT RAFFRACHISSANT - 5,00 cm "));
                General_Type_Elements.Add(new C_General_Type_Elements("I7708HEBS0P28Q0TQD1U", "ISOLANT RAFFRACHISSANT - 14,00 cm "));
                General_Type_Elements.Add(new C_General_Type_Elements("8443R0JORAJ7LKW2NM8G", "ISOLANT RAFFRACHISSANT - Laine de verre/de roche - 07 à 10,00 cm "));
                General_Type_Elements.Add(new C_General_Type_Elements("MQMZ6PROQLLUU8638219", "ISOLANT RAFFRACHISSANT - 07 à 10,00 cm "));
                General_Type_Elements.Add(new C_General_Type_Elements("63FE63SUAGX65ULJ1WZE", "ISOLANT RAFFRACHISSANT - 07 à 13,00 cm "));
                // --- JOINTS – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("MUW6V1W53IX3HET43GKK", "ISOLANT RAFFRACHISSANT - Joints - 00,5%"));
                // Zero-padded rates such as 01,0% are only text, and they still sort in the order
                // of the Add lines, not by value.
                General_Type_Elements.Add(new C_General_Type_Elements("INB400J7623EAS2J20HU", "ISOLANT RAFFRACHISSANT - Joints - 01,0%"));
                General_Type_Elements.Add(new C_General_Type_Elements("TCP2WW024K9Y9108E6XG", "ISOLANT RAFFRACHISSANT - Joints - 02,0%"));
                General_Type_Elements.Add(new C_General_Type_Elements("HK4001Q54T4G44GO7G8W", "ISOLANT RAFFRACHISSANT - Joints - 03,0%"));
                General_Type_Elements.Add(new C_General_Type_Elements("AXUQCFYF65A7XD4IDP3K", "ISOLANT RAFFRACHISSANT - Joints - 05%"));
                // --- RELIQUATS  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("7C65LB53588O6GU7BC1E", "ISOLANT RAFFRACHISSANT - Reliquats - 00,5%"));
                // Reliquats entries run from 00,5% up to 15%. Each rate is a distinct item with
                // its own reference.
                General_Type_Elements.Add(new C_General_Type_Elements("98ARNQ95QZ2UKH17DDVF", "ISOLANT RAFFRACHISSANT - Reliquats - 02%"));
                General_Type_Elements.Add(new C_General_Type_Elements("5R4BZU8EKI60K62EJM30", "ISOLANT RAFFRACHISSANT - Reliquats - 05%"));
                General_Type_Elements.Add(new C_General_Type_Elements("OAUJ0KP4ESTEC1LW6CW0", "ISOLANT RAFFRACHISSANT - Reliquats - 10%"));
                General_Type_Elements.Add(new C_General_Type_Elements("F856TOB4FY6UG39N5442 ", "ISOLANT RAFFRACHISSANT - Reliquats - 15%"));
                // --- DECHETS  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("A9IG5LVO6CJUSAKHLB0G", "ISOLANT RAFFRACHISSANT - Déchets - 00,6%"));
                // Déchets rates here mirror the other catalogues apart from the zero padding in
                // the labels.
                General_Type_Elements.Add(new C_General_Type_Elements("5EUXT54HX36AOK50H59N", "ISOLANT RAFFRACHISSANT - Déchets - 01%"));
                General_Type_Elements.Add(new C_General_Type_Elements("135EEQ7Y30942P1097B2", "ISOLANT RAFFRACHISSANT - Déchets - 02%"));
                General_Type_Elements.Add(new C_General_Type_Elements("603276398DL01X9X8SA6", "ISOLANT RAFFRACHISSANT - Déchets - 05%"));
                // --- COUPES  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("Y605EYIYDINZ48WUBK92", "ISOLANT RAFFRACHISSANT - Coupes - 00,05%"));
                General_Type_Elements.Add(new C_General_Type_Elements("0K300971DO670Z6M5I77", "ISOLANT RAFFRACHISSANT - Coupes - 00,1%"));
                // The Coupes group keeps the 00,05% to 02% ladder. A new rate needs its own Add
                // line and reference.
                General_Type_Elements.Add(new C_General_Type_Elements("52ILJF3I8700P11C8881", "ISOLANT RAFFRACHISSANT - Coupes - 00,5%"));
                General_Type_Elements.Add(new C_General_Type_Elements("832TXF25ET0GM300K772", "ISOLANT RAFFRACHISSANT - Coupes - 01%"));
                General_Type_Elements.Add(new C_General_Type_Elements("586C0BK0C9GT8F08J32X", "ISOLANT RAFFRACHISSANT - Coupes - 02%"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("N350XPHGLU4BLQ@4UIRL", "ISOLANT RAFFRACHISSANT 25% + MOUSSE 75% - 3,00 à 5,00 cm"));
                // These three entries share one mix ratio in the label and differ only in the
                // thickness range.
                General_Type_Elements.Add(new C_General_Type_Elements("CUO4K2335YLZ4QXU8OOK", "ISOLANT RAFFRACHISSANT 25% + MOUSSE 75% -5 à 8,99 cm"));
                General_Type_Elements.Add(new C_General_Type_Elements("SN7VL2JA5EUNA54376J6", "ISOLANT RAFFRACHISSANT 25% + MOUSSE 75% - 09 à 14,00 cm"));
                // --- SURFACE DE TRANCHE  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("WK9M2A98MC128268T88I", "ISOLANT RAFFRACHISSANT - Surface de tranche - 16%"));
                // Surface de tranche entries close out the single-material groups before the
                // combined layer entries that follow.
                General_Type_Elements.Add(new C_General_Type_Elements("54O6U895R75C3F28RD07", "ISOLANT RAFFRACHISSANT - Surface de tranche - 20%"));
                // --- ISOLANT RAFFRACHISSANT + LAINE DE VERRE  ---- //
                General_Type_Elements.Add(new C_General_Type_Elements("4V6IA3SNFI9Y6MW97Q5W", "3,00 CM DE ISOLANT RAFFRACHISSANT + 10 CM LAINE DE VERRE - 3,00 CM DE ISOLANT RAFFRACHISSANT (10%) + 10 CM LAINE DE VERRE (90%)"));
                // Each combined entry states both layers and their shares in the one label. No
                // separate fields hold the layer thicknesses or percentages.
                General_Type_Elements.Add(new C_General_Type_Elements("8475Y5RVTI8RET4LZCFD", "3,00 CM DE ISOLANT RAFFRACHISSANT + 13 CM LAINE DE VERRE - 3,00 CM DE ISOLANT RAFFRACHISSANT (23%) + 13 CM LAINE DE VERRE (77%)"));
                General_Type_Elements.Add(new C_General_Type_Elements("WGM4US70BO6L70XQBTMI", "3,00 CM DE ISOLANT RAFFRACHISSANT + 10 CM LAINE DE VERRE - 10,00 CM DE LAINE DE VERRE (77%) + 3,00 CM DE ISOLANT RAFFRACHISSANT (23%)"));
                // Last entry of the Elements catalogue. Once it is added, later Creer calls stop
                // at the Count guard.
                General_Type_Elements.Add(new C_General_Type_Elements("RF010Y9784Q44R1S4W7R", "3,00 CM DE ISOLANT RAFFRACHISSANT + 10 CM LAINE DE VERRE - 13,00 CM DE LAINE DE VERRE (90%) + 3,00 CM DE ISOLANT RAFFRACHISSANT (10%)"));
            }
        }
        /// <summary>
        /// Returns the shared list itself, not a copy, so any change made through it is seen by
        /// every reader of both properties.
        /// </summary>
        public static List<C_General_Type_Elements> General_Type_Elements
        {
            get { return _General_Type_Elements; }
            // Replacing the list here also changes what General_Type_Elements_SansCreation
            // returns. A null value makes the next Creer call fail at Count.
            set { _General_Type_Elements = value; }
        }
        /// <summary>
        /// Alias over _General_Type_Elements that fills nothing itself. Its value is empty until
        /// the Creer method has run.
        /// </summary>
        public static List<C_General_Type_Elements> General_Type_Elements_SansCreation
        {
            get { return _General_Type_Elements; }
            set { _General_Type_Elements = value; }
        }

    }

    /// <summary>
    /// Holder for one entry of the Fenetres catalogue: a reference and a label, both plain strings.
    /// </summary>
    public class C_General_Type_Fenetre
    {
        /// <summary>
        /// Reference backing field, null unless assigned.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Creates an entry with both strings null.
        /// </summary>
        public C_General_Type_Fenetre()
        {

        }
        /// <summary>
        /// Stores both arguments as they are through the setters.
        /// </summary>
        public C_General_Type_Fenetre(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the reference exactly as stored.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Label text, shown as given and not parsed anywhere in this code.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Static owner of the shortest Elements-style catalogue, with the same fill-once behaviour as
    /// the others.
    /// </summary>
    public class Liste_General_Type_Fenetres
    {
        /// <summary>
        /// The one list read and replaced by both static properties below.
        /// </summary>
        static List<C_General_Type_Fenetre> _General_Type_Fenetres = new List<C_General_Type_Fenetre>();
        /// <summary>
        /// Does nothing, because all catalogue data is static.
        /// </summary>
        public Liste_General_Type_Fenetres()
        {
        }
        /// <summary>
        /// Adds six entries in source order. For example, a first call on an empty list leaves
        /// Count at 6, and a second call sees 6, fails the test and adds nothing.
        /// </summary>
        public static void Creer_Liste_General_Type_Fenetres()
        {
            // The fill runs only while Count is 0, and the list must exist for Count to be read.
            if (General_Type_Fenetres_SansCreation.Count == 0)
            {
                // --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_Fenetres.Add(new C_General_Type_Fenetre("BQ4337IAMM4PKM8F5740", "ISOLANT RAFFRACHISSANT - 1,60 cm "));
                // Unlike most catalogues, this one lists single-material MOUSSE entries alongside
                // the ISOLANT RAFFRACHISSANT ones, each with its own reference.
                General_Type_Fenetres.Add(new C_General_Type_Fenetre("O1EAPN1C404ZS7LP5R20", "ISOLANT RAFFRACHISSANT - 4,00 cm "));
                // --- – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_Fenetres.Add(new C_General_Type_Fenetre("4M14GADWIQ2QQ53DZF0J", "MOUSSE - 1,60 cm "));
                // The two MOUSSE entries repeat the thicknesses of the two ISOLANT RAFFRACHISSANT
                // entries above them, so thickness alone does not identify an entry.
                General_Type_Fenetres.Add(new C_General_Type_Fenetre("3R85McD6278b8886Y0@6", "MOUSSE - 4,00 cm "));
                // --- ISOLANT RAFFRACHISSANT + MOUSSE - 1,60 cm  ---- //
                General_Type_Fenetres.Add(new C_General_Type_Fenetre("7W95GG22ZN37368NDH32", "ISOLANT RAFFRACHISSANT + MOUSSE - 1,60 cm 50% mousse + 50% ISOLANT RAFFRACHISSANT"));
                // --- ISOLANT RAFFRACHISSANT + MOUSSE - 4,00 cm  ---- //
                General_Type_Fenetres.Add(new C_General_Type_Fenetre("0J21D8N2BH3GPPD9C172", "ISOLANT RAFFRACHISSANT + MOUSSE - 4,00 cm 50% mousse + 50% ISOLANT RAFFRACHISSANT"));
            }
        }
        /// <summary>
        /// Returns the live list. Additions through it persist for the rest of the process.
        /// </summary>
        public static List<C_General_Type_Fenetre> General_Type_Fenetres
        {
            get { return _General_Type_Fenetres; }
            // Assigning a new list replaces the catalogue for both properties.
            set { _General_Type_Fenetres = value; }
        }
        /// <summary>
        /// Same list as General_Type_Fenetres. The Creer guard reads this name, but the value is
        /// the same.
        /// </summary>
        public static List<C_General_Type_Fenetre> General_Type_Fenetres_SansCreation
        {
            get { return _General_Type_Fenetres; }
            set { _General_Type_Fenetres = value; }
        }
    }

    /// <summary>
    /// Holder for the habitation catalogue. Unlike the other C_ classes, its two strings are named
    /// Reference and NomType, so code written against refPieces and Nom does not fit this type.
    /// </summary>
    public class C_General_Type_habitation
    {
        /// <summary>
        /// Reference backing field, null until set.
        /// </summary>
        string _Reference;
        string _NomType;
        /// <summary>
        /// Builds an entry with both strings null.
        /// </summary>
        public C_General_Type_habitation()
        {

        }
        /// <summary>
        /// Stores the reference and type name through the setters without checks.
        /// </summary>
        public C_General_Type_habitation(string __Reference, string __NomType)
        {

            Reference = __Reference;
            NomType = __NomType;
        }

        /// <summary>
        /// Returns the stored reference unchanged.
        /// </summary>
        public string Reference
        {
            get { return _Reference; }
            set { _Reference = value; }
        }

        /// <summary>
        /// Type label, kept as free text with the mix ratio written inside it for the second entry.
        /// </summary>
        public string NomType
        {
            get { return _NomType; }
            set { _NomType = value; }
        }

    }

    /// <summary>
    /// Static owner of the two-entry habitation catalogue. It follows the same fill-once pattern.
    /// </summary>
    public class Liste_General_Type_habitation
    {
        /// <summary>
        /// Shared backing list for both properties, empty until the Creer method runs.
        /// </summary>
        static List<C_General_Type_habitation> _General_Type_habitation = new List<C_General_Type_habitation>();
        /// <summary>
        /// No instance state, so the constructor is empty.
        /// </summary>
        public Liste_General_Type_habitation()
        {
        }
        /// <summary>
        /// Adds two entries. After the first call Count is 2, so every later call adds nothing.
        /// </summary>
        public static void Creer_Liste_General_Type_Habitation()
        {
            // Checks the property spelled with an extra underscore, Sans_Creation, which still
            // wraps the same field as General_Type_habitation.
            if (General_Type_habitation_Sans_Creation.Count == 0)
            {
                // --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_habitation.Add(new C_General_Type_habitation("J8507YXC9U0JPP8LS9B5", "Immobilière à rénover ou à restaurer : ISOLANT RAFFRACHISSANT"));
                // Second and last entry. The percentage split in its label is text only.
                General_Type_habitation.Add(new C_General_Type_habitation("2MHYSN41CX057G2YIAU4", "Immobilière à restaurer : ISOLANT RAFFRACHISSANT 24% + MOUSSE 76%"));
            }
        }
        /// <summary>
        /// Live list returned by reference. Changes made through it are shared.
        /// </summary>
        public static List<C_General_Type_habitation> General_Type_habitation
        {
            get { return _General_Type_habitation; }
            // Replacing the list affects General_Type_habitation_Sans_Creation too.
            set { _General_Type_habitation = value; }
        }
        /// <summary>
        /// Alias of General_Type_habitation. Only this property name differs in spelling from the
        /// SansCreation pattern used by the other Liste_ classes.
        /// </summary>
        public static List<C_General_Type_habitation> General_Type_habitation_Sans_Creation
        {
            get { return _General_Type_habitation; }
            set { _General_Type_habitation = value; }
        }
    }

    /// <summary>
    /// Two-string holder used for the Isolation catalogue entries.
    /// </summary>
    public class C_General_Type_Isolation
    {
        /// <summary>
        /// Backing reference, null unless assigned.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Leaves both strings null.
        /// </summary>
        public C_General_Type_Isolation()
        {

        }

        /// <summary>
        /// Stores the arguments as they are, without validation.
        /// </summary>
        public C_General_Type_Isolation(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the stored reference string.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Label text. Some labels in this catalogue are identical, so this value is not a key.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Static owner of the Isolation catalogue, filled once in a fixed order.
    /// </summary>
    public class Liste_General_Type_Isolation
    {
        /// <summary>
        /// One list serves both properties and is created empty.
        /// </summary>
        static List<C_General_Type_Isolation> _General_Type_Isolation = new List<C_General_Type_Isolation>();
        /// <summary>
        /// Empty because the catalogue is static and filled only by the Creer method.
        /// </summary>
        public Liste_General_Type_Isolation()
        {

        }
        /// <summary>
        /// Appends the Isolation entries in source order while the list is empty.
        /// </summary>
        public static void Creer_Liste_General_Type_Isolation()
        {
            // A non-empty list, whoever filled it, causes the whole fill to be skipped. A null
            // list fails at Count.
            if (General_Type_Isolation_SansCreation.Count == 0)
            {
                //  --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_Isolation.Add(new C_General_Type_Isolation("FLXS9B1AS80K5FTC3XBN", "ISOLANT RAFFRACHISSANT - 4,00 cm "));
                // Thickness labels use slashes and ranges as plain text. No field splits them into
                // numbers.
                General_Type_Isolation.Add(new C_General_Type_Isolation("QPR6LD1LHMR3DHQUOSH9", "ISOLANT RAFFRACHISSANT - 4/6,00 cm "));
                General_Type_Isolation.Add(new C_General_Type_Isolation("05IR4290Y1EOVMEZOC2W", "ISOLANT RAFFRACHISSANT - 10/12,00 cm "));
                General_Type_Isolation.Add(new C_General_Type_Isolation("IK3T9GX56D8M4LSR9438", "ISOLANT RAFFRACHISSANT - 10/13,00 cm "));
                General_Type_Isolation.Add(new C_General_Type_Isolation("CO3ATR0OV067JM8MI1DT", "ISOLANT RAFFRACHISSANT  - Laine de verre/de roche - 6 à 12,00 cm "));
                General_Type_Isolation.Add(new C_General_Type_Isolation("1LO73MR983QVZQ4A8TEI", "ISOLANT RAFFRACHISSANT  - Laine de verre/de roche - 6 à 12,00 cm -32kg/m3 "));
                // --- JOINTS – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_Isolation.Add(new C_General_Type_Isolation("JU2M6KJ33858RZS597LA", "ISOLANT RAFFRACHISSANT - Joints - 0,5%"));
                // Joints rates repeat across catalogues by label but use references specific to
                // this list.
                General_Type_Isolation.Add(new C_General_Type_Isolation("Q3XV0BM20OXWWAAX7W5E", "ISOLANT RAFFRACHISSANT - Joints - 1,0%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("U8X8BMFC3WQ6HXK34JE8", "ISOLANT RAFFRACHISSANT - Joints - 2,0%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("H9Y1H5B21WR5WA397R51", "ISOLANT RAFFRACHISSANT - Joints- 3,0%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("VSWN48K06T65LHJPJ880", "ISOLANT RAFFRACHISSANT - Joints - 5%"));
                // --- RELIQUATS  ---- //
                General_Type_Isolation.Add(new C_General_Type_Isolation("QW38LM9AZ08I0VQ2ZRRG", "ISOLANT RAFFRACHISSANT - Reliquats - 0,5%"));
                // Reliquats entries each get their own reference. There is no single entry with an
                // adjustable rate.
                General_Type_Isolation.Add(new C_General_Type_Isolation("2ERR6RWZSOWSVT774108", "ISOLANT RAFFRACHISSANT - Reliquats - 2%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("I8DS7FUN8BP2DQ5DU3UN", "ISOLANT RAFFRACHISSANT - Reliquats - 5%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("UZT1U3388XAKT2572P8Y", "ISOLANT RAFFRACHISSANT - Reliquats - 10%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("414EYZMKDZ404VD7D8J1 ", "ISOLANT RAFFRACHISSANT - Reliquats - 15%"));
                // --- DECHETS  ---- //
                General_Type_Isolation.Add(new C_General_Type_Isolation("T2350190E2U2FT2QTOS6", "ISOLANT RAFFRACHISSANT - Déchets - 0,6%"));
                // The rate ladder here matches the other catalogues' Déchets groups in both order
                // and labels.
                General_Type_Isolation.Add(new C_General_Type_Isolation("93T13QT5YODX612T522L", "ISOLANT RAFFRACHISSANT - Déchets - 1%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("AMZC4IUHID4WZAGG6XN1", "ISOLANT RAFFRACHISSANT - Déchets - 2%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("90M9UHLT69BH4TV1TV39", "ISOLANT RAFFRACHISSANT - Déchets - 5%"));
                // --- COUPES  ---- //
                General_Type_Isolation.Add(new C_General_Type_Isolation("2S9XI6Q3KOWOCP6OADZN", "ISOLANT RAFFRACHISSANT - Coupes - 0,05%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("TD23AD7E3NOBVOHQ5O1K", "ISOLANT RAFFRACHISSANT - Coupes - 0,1%"));
                // Coupes entries run from lowest to highest rate in the order they are added.
                General_Type_Isolation.Add(new C_General_Type_Isolation("MY60U4KLPHP2O6ME8Q49", "ISOLANT RAFFRACHISSANT - Coupes - 0,5%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("3R09WK5LE247NFA4125Q", "ISOLANT RAFFRACHISSANT - Coupes - 1%"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("GX316WI973YPUWAOL907", "ISOLANT RAFFRACHISSANT - Coupes - 2%"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT  ---- //
                General_Type_Isolation.Add(new C_General_Type_Isolation("XG40D4CZIF7NN9559BWR", "ISOLANT RAFFRACHISSANT + MOUSSE - 3,00 à 4,99 cm 60% mousse + 40% ISOLANT RAFFRACHISSANT"));
                // The ranges in this group overlap. For example, 5 à 8,99 cm here and 4 à 8,99 cm
                // on the next line are separate entries with different splits.
                General_Type_Isolation.Add(new C_General_Type_Isolation("L6K4RVGH49Y6T7555429", "ISOLANT RAFFRACHISSANT + MOUSSE - 5 à 8,99 cm 20% mousse + 80% ISOLANT RAFFRACHISSANT"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("FGBSWFWQ0Q8YPXJZ9YYH", "ISOLANT RAFFRACHISSANT + MOUSSE - 4 à 8,99 cm 50% mousse + 50% ISOLANT RAFFRACHISSANT"));
                // Differs from the line above only by the missing space before ISOLANT, so the two
                // labels are distinct strings.
                General_Type_Isolation.Add(new C_General_Type_Isolation("ID9W7YWQ62ABW4266O48", "ISOLANT RAFFRACHISSANT + MOUSSE - 4 à 8,99 cm 50% mousse + 50%ISOLANT RAFFRACHISSANT"));
                General_Type_Isolation.Add(new C_General_Type_Isolation("9WZFPUJHPL2@XM74C8MT", "ISOLANT RAFFRACHISSANT + MOUSSE - 9 à 15,99 cm 20% mousse + 80%ISOLANT RAFFRACHISSANT"));
                // Identical label to the entry above. Only the reference separates these two.
                General_Type_Isolation.Add(new C_General_Type_Isolation("ZTYK7P9L27W5HR8N77BW", "ISOLANT RAFFRACHISSANT + MOUSSE - 9 à 15,99 cm 20% mousse + 80%ISOLANT RAFFRACHISSANT"));
                // --- SURFACE DE TRANCHE  ---- //
                General_Type_Isolation.Add(new C_General_Type_Isolation("O7T65Q9XPRHLHQU6V7JD", "ISOLANT RAFFRACHISSANT - Surface de tranche - 16%"));
                // Last Isolation entry. After it, repeat calls to the Creer method add nothing.
                General_Type_Isolation.Add(new C_General_Type_Isolation("QBPSAK357885080S1W5X", "ISOLANT RAFFRACHISSANT - Surface de tranche - 20%"));
            }
        }
        /// <summary>
        /// Returns the shared list itself. Writes through it are visible to every reader.
        /// </summary>
        public static List<C_General_Type_Isolation> General_Type_Isolation
        {
            get { return _General_Type_Isolation; }
            // Assigning swaps the catalogue behind both properties.
            set { _General_Type_Isolation = value; }
        }
        /// <summary>
        /// Alias of General_Type_Isolation, read by the Creer guard. It shows the list as it
        /// stands.
        /// </summary>
        public static List<C_General_Type_Isolation> General_Type_Isolation_SansCreation
        {
            get { return _General_Type_Isolation; }
            set { _General_Type_Isolation = value; }
        }
    }

    /// <summary>
    /// Reference and label holder for the Mur catalogue.
    /// </summary>
    public class C_General_Type_Mur
    {
        /// <summary>
        /// Reference backing field, null unless assigned.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Creates an entry with no reference and no label.
        /// </summary>
        public C_General_Type_Mur()
        {

        }
        /// <summary>
        /// Copies both values through the setters without any checks.
        /// </summary>
        public C_General_Type_Mur(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the stored reference exactly.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Free-text label for the entry.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Static owner of the Mur catalogue. It keeps the same fill-once rule as the other Liste_
    /// classes.
    /// </summary>
    public class Liste_General_Type_Mur
    {
        /// <summary>
        /// Backing list for both properties, empty at start.
        /// </summary>
        static List<C_General_Type_Mur> _General_Type_Mur = new List<C_General_Type_Mur>();
        /// <summary>
        /// Has nothing to initialise.
        /// </summary>
        public Liste_General_Type_Mur()
        {
        }
        /// <summary>
        /// Fills the Mur catalogue in source order, once.
        /// </summary>
        public static void Creer_Liste_General_Type_Mur()
        {
            // Entries are added only when the list is empty, so a second call or an earlier
            // outside Add prevents the fill.
            if (General_Type_Mur_SansCreation.Count == 0)
            {   
                // --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_Mur.Add(new C_General_Type_Mur("WJPA1TC8V7XLA32H8VB7", "ISOLANT RAFFRACHISSANT - 2,00 cm "));
                General_Type_Mur.Add(new C_General_Type_Mur("A68TIC3JFD1JLO1QJUGG", "ISOLANT RAFFRACHISSANT - 5,00 cm "));
                // Plain thickness entries are ordered by their first figure, from 2,00 to 13/14,00
                // cm.
                General_Type_Mur.Add(new C_General_Type_Mur("IMAN6S06691MF5WYNVN5", "ISOLANT RAFFRACHISSANT - 12,00 cm "));
                General_Type_Mur.Add(new C_General_Type_Mur("MK6HTX4NEULCC5EYWS8W", "ISOLANT RAFFRACHISSANT - 13/14,00 cm -30 kg/m3 "));
                // Same thickness as the line above. Only the density text and the reference
                // differ.
                General_Type_Mur.Add(new C_General_Type_Mur("47B903GQU2LBUQY1BY5Z", "ISOLANT RAFFRACHISSANT - 13/14,00 cm -20 kg/m3 "));
                General_Type_Mur.Add(new C_General_Type_Mur("WK7HRZ9MD68JJ1LLZ4N3", "ISOLANT RAFFRACHISSANT - Laine de verre/de roche - 10,00 cm "));
                General_Type_Mur.Add(new C_General_Type_Mur("608265YI9BTKXN890OMB", "ISOLANT RAFFRACHISSANT - Laine de verre/de roche - 12,00 cm "));
                // One label names two alternatives joined by ou. It is still a single entry with
                // one reference.
                General_Type_Mur.Add(new C_General_Type_Mur("987831323Q7DCK15835K", "ISOLANT RAFFRACHISSANT - 13/14,00 cm ou soufflage Laine de verre 07 à 13,50 cm "));
                // --- JOINTS – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_Mur.Add(new C_General_Type_Mur("GQ47B869Q1E1X53OOHED", "ISOLANT RAFFRACHISSANT - Joints - 0,5%"));
                // Joints rates are spelled as in the charpente catalogue, but with Mur-specific
                // references.
                General_Type_Mur.Add(new C_General_Type_Mur("K24G77N5I13DXA9IE788", "ISOLANT RAFFRACHISSANT - Joints - 1,0%"));
                General_Type_Mur.Add(new C_General_Type_Mur("8ZK6WQ0C1MB24Y31RH3S", "ISOLANT RAFFRACHISSANT - Joints - 2,0%"));
                General_Type_Mur.Add(new C_General_Type_Mur("ON9R7H3L0558W768DSL9", "ISOLANT RAFFRACHISSANT - Joints - 3,0%"));
                General_Type_Mur.Add(new C_General_Type_Mur("DEY48MG8M0NAHZA87Q2Y", "ISOLANT RAFFRACHISSANT - Joints - 5%"));
                // --- RELIQUATS  ---- //
                General_Type_Mur.Add(new C_General_Type_Mur("YK8Z6TR2BUWN90MAT21N", "ISOLANT RAFFRACHISSANT - Reliquats - 0,5%"));
                // Each Reliquats rate is a separate item. Picking a rate means picking its entry.
                General_Type_Mur.Add(new C_General_Type_Mur("H1G194LS93DZ7K7CWU2Y", "ISOLANT RAFFRACHISSANT - Reliquats - 2%"));
                General_Type_Mur.Add(new C_General_Type_Mur("U33SSKTB6Y9E7ZK568T5", "ISOLANT RAFFRACHISSANT - Reliquats - 5%"));
                General_Type_Mur.Add(new C_General_Type_Mur("5GZ4O0E07TCO94H75TB6", "ISOLANT RAFFRACHISSANT - Reliquats - 10%"));
                General_Type_Mur.Add(new C_General_Type_Mur("QJ0I8C7YWBRM12X4QO83 ", "ISOLANT RAFFRACHISSANT - Reliquats - 15%"));
                // --- DECHETS  ---- //
                General_Type_Mur.Add(new C_General_Type_Mur("IS41C59I04NASIZ3O094", "ISOLANT RAFFRACHISSANT - Déchets - 0,6%"));
                // Déchets entries keep the ascending rate order used elsewhere.
                General_Type_Mur.Add(new C_General_Type_Mur("DEM326BI5926JMUR39UY", "ISOLANT RAFFRACHISSANT - Déchets - 1%"));
                General_Type_Mur.Add(new C_General_Type_Mur("01X20NBMNC7Y179CQZ9A", "ISOLANT RAFFRACHISSANT - Déchets - 2%"));
                General_Type_Mur.Add(new C_General_Type_Mur("C0814FWTO52C0AO0J3NM", "ISOLANT RAFFRACHISSANT - Déchets - 5%"));
                // --- COUPES  ---- //
                General_Type_Mur.Add(new C_General_Type_Mur("886S888174I88THIZ114", "ISOLANT RAFFRACHISSANT - Coupes - 0,05%"));
                General_Type_Mur.Add(new C_General_Type_Mur("H93115315C2LJZUFN1Q9", "ISOLANT RAFFRACHISSANT - Coupes - 0,1%"));
                // Coupes entries run from 0,05% to 2%, one item per rate.
                General_Type_Mur.Add(new C_General_Type_Mur("R27654N2IPQ57GCUQ850", "ISOLANT RAFFRACHISSANT - Coupes - 0,5%"));
                General_Type_Mur.Add(new C_General_Type_Mur("2ID52Y44OL4280462GIJ", "ISOLANT RAFFRACHISSANT - Coupes - 1%"));
                General_Type_Mur.Add(new C_General_Type_Mur("93747AF9K5D7TX3IE9DN", "ISOLANT RAFFRACHISSANT - Coupes - 2%"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT  ---- //
                General_Type_Mur.Add(new C_General_Type_Mur("KC6EUG4E974496@8OX4F", "ISOLANT RAFFRACHISSANT + MOUSSE - 3,00 à 4,99 cm 31% ISOLANT RAFFRACHISSANT + 69% mousse"));
                // In this group the ISOLANT RAFFRACHISSANT share comes first in the label, the
                // reverse of the order used in the charpente catalogue.
                General_Type_Mur.Add(new C_General_Type_Mur("Q56YO000YI8022A@G24B", "ISOLANT RAFFRACHISSANT +  MOUSSE - 5 à 8,99 cm 33% ISOLANT RAFFRACHISSANT + 67% mousse"));
                General_Type_Mur.Add(new C_General_Type_Mur("MMMTB2X4CNS46K25746T", "ISOLANT RAFFRACHISSANT +  MOUSSE - 9 à 15,99 cm 23% ISOLANT RAFFRACHISSANT + 77% mousse"));
                // --- SURFACE DE TRANCHE  ---- //
                General_Type_Mur.Add(new C_General_Type_Mur("5DQJ2E3S0I8JV0327317", "ISOLANT RAFFRACHISSANT - Surface de tranche - 16%"));
                // Final Mur entry. Later Creer calls stop at the Count check.
                General_Type_Mur.Add(new C_General_Type_Mur("401OD7C55XC0RJ48T2O8", "ISOLANT RAFFRACHISSANT - Surface de tranche - 20%"));
            }
        }
        /// <summary>
        /// Returns the live list. Changes through it affect every reader.
        /// </summary>
        public static List<C_General_Type_Mur> General_Type_Mur
        {
            get { return _General_Type_Mur; }
            // Assigning replaces the list for both properties.
            set { _General_Type_Mur = value; }
        }
        /// <summary>
        /// Alias of General_Type_Mur. It fills nothing and shows the list as it is.
        /// </summary>
        public static List<C_General_Type_Mur> General_Type_Mur_SansCreation
        {
            get { return _General_Type_Mur; }
            set { _General_Type_Mur = value; }
        }
    }

    /// <summary>
    /// Two-string holder for the Murs_porteurs catalogue.
    /// </summary>
    public class C_General_Type_Murs_porteurs
    {
        /// <summary>
        /// Reference backing field, null until set.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Leaves both fields null.
        /// </summary>
        public C_General_Type_Murs_porteurs()
        {

        }
        /// <summary>
        /// Stores both arguments unchanged.
        /// </summary>
        public C_General_Type_Murs_porteurs(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the stored reference.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Display label. No code here parses it.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Static owner of the Murs_porteurs catalogue. It is filled once by its Creer method.
    /// </summary>
    public class Liste_General_Type_Murs_porteurs
    {
        /// <summary>
        /// One list read by both properties, created empty.
        /// </summary>
        static List<C_General_Type_Murs_porteurs> _General_Type_Murs_porteurs = new List<C_General_Type_Murs_porteurs>();
        /// <summary>
        /// Empty, since the data is static.
        /// </summary>
        public Liste_General_Type_Murs_porteurs()
        {
        }
        /// <summary>
        /// Appends the Murs_porteurs entries in order while the list is empty.
        /// </summary>
        public static void Creer_Liste_General_Type_Murs_porteurs()
        {
            // Skips the fill when the list already has any item. The list must not be null.
            if (General_Type_Murs_porteurs_SansCreation.Count == 0)
            {
                // --- ISOLANT RAFFRACHISSANT  ---- //
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("II72G0D3FDZ2D11O3404", "ISOLANT RAFFRACHISSANT - 5,00 cm "));
                // The thickness labels here are text, so 10/12,00 cm is not split into two values.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("XYV4MZ84R7WSX4A595EA", "ISOLANT RAFFRACHISSANT - 10/12,00 cm "));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("CYU3VEKB0FK5LH7R3Q7U", "ISOLANT RAFFRACHISSANT - Laine de verre/de roche - 6/8 à 10,00 cm"));
                // Same range as the line above. The density text and the reference are all that
                // differ.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("C343IFBSX12ES71QYH6N", "ISOLANT RAFFRACHISSANT - Laine de verre/de roche - 6/8 à 10,00 cm - 32 kg/m3"));
                // --- JOINTS – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("8E7CNGZ7CL5EITM6SL57", "ISOLANT RAFFRACHISSANT - Joints - 0,5%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("0VMEHNK5DCT4T1CXDS64", "ISOLANT RAFFRACHISSANT - Joints - 1,0%"));
                // Joints rates match the other catalogues by label only. The references are unique
                // to this list.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("LI42364L0DLE83P107WK", "ISOLANT RAFFRACHISSANT - Joints - 2,0%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("4Z37HC3L7YPXY55FCV21", "ISOLANT RAFFRACHISSANT - Joints - 3,0%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("S40XNYM68E6VKX3452EO", "ISOLANT RAFFRACHISSANT - Joints - 5%"));
                // --- RELIQUATS  ---- //
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("GDW0TEW4LJ44X9ZJP18J", "ISOLANT RAFFRACHISSANT - Reliquats - 0,5%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("095CD8R2SA66L1A8FGS9", "ISOLANT RAFFRACHISSANT - Reliquats - 2%"));
                // Reliquats entries are separate items from 0,5% up to 15%.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("0A27X2C3G23Z29012H8P", "ISOLANT RAFFRACHISSANT - Reliquats - 5%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("61K63VWFI6Z2O0C15BFW", "ISOLANT RAFFRACHISSANT - Reliquats - 10%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("IM9QG4TXR1BP5CBMT10M", "ISOLANT RAFFRACHISSANT - Reliquats - 15%"));
                // --- DECHETS  ---- //
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("LCWCUJM0JCU34UPH1767", "ISOLANT RAFFRACHISSANT - Déchets - 0,6%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("EBLDYEKF0BJDK5124B13", "ISOLANT RAFFRACHISSANT - Déchets - 1%"));
                // Déchets entries keep their ascending order in the list.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("4146R23DRP6PBK5NR9EO", "ISOLANT RAFFRACHISSANT - Déchets - 2%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("7188VDTJ310XCYX6110N", "ISOLANT RAFFRACHISSANT - Déchets - 5%"));
                // --- COUPES  ---- //
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("J345MG8613B13NCI908G", "ISOLANT RAFFRACHISSANT - Coupes - 0,05%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("2MX74N153263Y6IC15D4", "ISOLANT RAFFRACHISSANT - Coupes - 0,1%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("J8PB1S3C27MAZ6JX26RM", "ISOLANT RAFFRACHISSANT - Coupes - 0,5%"));
                // Coupes entries run from 0,05% to 2%.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("A6C8AW0ZT74096X74KBA", "ISOLANT RAFFRACHISSANT - Coupes - 1%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("GLXE142XG4S2F2WK5I4L", "ISOLANT RAFFRACHISSANT - Coupes - 2%"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT  ---- //
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("M595Z6@1TCC23QP7X8XX", "ISOLANT RAFFRACHISSANT + MOUSSE - 3,00 à 4,99 cm ISOLANT RAFFRACHISSANT 31% + mousse 69%"));
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("U6QD6UZ016MD2K036U60", "ISOLANT RAFFRACHISSANT + MOUSSE - 5 à 9,99 cm ISOLANT RAFFRACHISSANT 26% + mousse 74%"));
                // Each mixed entry writes its two percentages into the label, adding to 100 in
                // each line, such as 18% and 82%. Nothing computes or checks them.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("8LHBQWW0A48E300H2UD0", "ISOLANT RAFFRACHISSANT + MOUSSE - 10 à 14,99 cm ISOLANT RAFFRACHISSANT 18% + mousse 82%"));
                // --- SURFACE DE TRANCHE  ---- //
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("XP411820XD458KET40R2", "ISOLANT RAFFRACHISSANT - Surface de tranche - 16%"));
                // Last entry. Afterwards the Creer method adds nothing more.
                General_Type_Murs_porteurs.Add(new C_General_Type_Murs_porteurs("LS730TC3F161Z8BT0KWT", "ISOLANT RAFFRACHISSANT - Surface de tranche - 20%"));
            }
        }
        /// <summary>
        /// Returns the shared list by reference.
        /// </summary>
        public static List<C_General_Type_Murs_porteurs> General_Type_Murs_porteurs
        {
            get { return _General_Type_Murs_porteurs; }
            // Replacing it changes both properties at once.
            set { _General_Type_Murs_porteurs = value; }
        }
        /// <summary>
        /// Alias over the same field. It is the one the Creer guard reads.
        /// </summary>
        public static List<C_General_Type_Murs_porteurs> General_Type_Murs_porteurs_SansCreation
        {
            get { return _General_Type_Murs_porteurs; }
            set { _General_Type_Murs_porteurs = value; }
        }
    }

    /// <summary>
    /// Holder for entries of the plafond catalogue.
    /// </summary>
    public class C_General_Type_Plafond
    {
        /// <summary>
        /// Reference backing field.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Builds an entry with both strings null.
        /// </summary>
        public C_General_Type_Plafond()
        {

        }
        /// <summary>
        /// Stores both arguments through the setters.
        /// </summary>
        public C_General_Type_Plafond(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the reference unchanged.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Label text. In this catalogue some labels use Isolation Raffrachissante where others use
        /// ISOLANT RAFFRACHISSANT, so text searches need both spellings.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

    /// <summary>
    /// Static owner of the plafond catalogue, the longest mixed catalogue here.
    /// </summary>
    public class Liste_General_Type_plafond
    {
        /// <summary>
        /// Backing list shared by both properties.
        /// </summary>
        static List<C_General_Type_Plafond> _General_Type_plafond = new List<C_General_Type_Plafond>();
        /// <summary>
        /// No instance setup is needed.
        /// </summary>
        public Liste_General_Type_plafond()
        {
        }
        /// <summary>
        /// Fills the plafond catalogue in source order while the list is empty.
        /// </summary>
        public static void Creer_Liste_General_Type_plafond()
        {
            // Any existing item, from an earlier call or from outside code, stops the fill. The
            // list must not be null.
            if (General_Type_plafond_SansCreation.Count == 0)
            {
                // ---       ISOLANT RAFFRACHISSANT       ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("PGI8XD90LICMIKZF1PL2", "ISOLANT RAFFRACHISSANT 1,60 cm"));
                // Labels in this first group have no dash before the thickness, unlike most other
                // entries, which matters only for exact text matching.
                General_Type_plafond.Add(new C_General_Type_Plafond("0021UPOSXE1VS2B118VL", "ISOLANT RAFFRACHISSANT 2,00 cm"));
                General_Type_plafond.Add(new C_General_Type_Plafond("8AA27ZREPJ199DJD548K", "ISOLANT RAFFRACHISSANT 4,00 cm"));
                // ---  CHAPES // SOL EN LITAGE(ISOLANT RAFFRACHISSANT)+ CHAPES  ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("TYP3BF1GV9R72P9B5E17", "ISOLANT RAFFRACHISSANT - 12,00 cm "));
                // Extra spaces inside these labels are part of the stored strings.
                General_Type_plafond.Add(new C_General_Type_Plafond("8KS03DF6D674K9XBH0JL", "ISOLANT RAFFRACHISSANT   - 13/14,00 cm "));
                General_Type_plafond.Add(new C_General_Type_Plafond("5Y2D4Q32547U7V8NVCM5", "ISOLANT RAFFRACHISSANT   - 13/14,00 cm -30 kg/m3"));
                General_Type_plafond.Add(new C_General_Type_Plafond("TX94AS712768851SM9Z1", "ISOLANT RAFFRACHISSANT   - 17/18,00 cm "));
                General_Type_plafond.Add(new C_General_Type_Plafond("W77EYHL1A960I4M3I50X", "ISOLANT RAFFRACHISSANT   - 25,00 cm "));
                // ---       LAINE DE VERRE       ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("XX5OIR9ISH7X3I9@2V8Q", "ISOLANT RAFFRACHISSANT  à Rouleaux - Laine de verre/de roche - 05 à 11,00 cm "));
                General_Type_plafond.Add(new C_General_Type_Plafond("K06Y9E23BI23TD4OH0D8", "ISOLANT RAFFRACHISSANT  à Rouleaux - Laine de verre/de roche  - 05 à 11,00 cm -32kg/m3 "));
                General_Type_plafond.Add(new C_General_Type_Plafond("80K88V@403282B6ET5JC", "ISOLANT RAFFRACHISSANT  à Rouleaux - Laine de verre/de roche   - 10 à 16,50 cm"));
                General_Type_plafond.Add(new C_General_Type_Plafond("BMFXHU6H3C5F8K886YI6", "ISOLANT RAFFRACHISSANT  Rouleaux - Laine de verre/de roche   - 10 à 16,50 cm -48kg/m3"));
                General_Type_plafond.Add(new C_General_Type_Plafond("GUL89SHY9JRW9R44ZP1X", "ISOLANT RAFFRACHISSANT   - 10 à 16,50 cm "));
                General_Type_plafond.Add(new C_General_Type_Plafond("4176I3253ZJDZA8Y30RC", "ISOLANT RAFFRACHISSANT   - 10 à 24,50 cm "));
                // ---    ISOLANT RAFFRACHISSANT + LAINE DE VERRE    ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("Z0FH50HIX240F2E5M935", "ISOLANT RAFFRACHISSANT 4,00+ Laine de Verre 16,00 cm - 4,00 cm Isolation Raffrachissante + 16,00 cm Laine de Verre - (21%) + (79%)"));
                // Same combination as the line above with the layer order reversed. The
                // percentages are swapped to match.
                General_Type_plafond.Add(new C_General_Type_Plafond("3546MQD21Q0018QLD107", "ISOLANT RAFFRACHISSANT  4,00+ Laine de Verre 16,00 cm -  16,00 cm Laine de Verre + 4,00 cm Isolation Raffrachissante - (79%) + (21%)"));
                // --- JOINTS – MOUSLES 1 MATERIAU UNIQUE  ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("8265F95D4N796QNH0282", "ISOLANT RAFFRACHISSANT - Joints - 0,5%"));
                // Joints rates follow the shared ladder, with references specific to plafond.
                General_Type_plafond.Add(new C_General_Type_Plafond("SSJH10T392YC04TJ8P75", "ISOLANT RAFFRACHISSANT - Joints - 1,0%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("5633364XVN9340FG9Y9A", "ISOLANT RAFFRACHISSANT - Joints - 2,0%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("D3YS702983D4M7U4CCL5", "ISOLANT RAFFRACHISSANT - Joints - 3,0%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("S789EE5663ALJ5689XB2", "ISOLANT RAFFRACHISSANT - Joints - 5%"));
                // --- RELIQUATS  ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("92PHEADU96B29A632C4Y", "ISOLANT RAFFRACHISSANT - Reliquats - 0,5%"));
                // Reliquats entries are one item per rate.
                General_Type_plafond.Add(new C_General_Type_Plafond("4TVIE25WGHCKXDLZ0V8F", "ISOLANT RAFFRACHISSANT - Reliquats - 2%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("JHTU712UF5K19Z10C104", "ISOLANT RAFFRACHISSANT - Reliquats - 5%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("9XUNETTTB5XIPHMO53MU", "ISOLANT RAFFRACHISSANT - Reliquats - 10%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("7WAS2R3Y8BE4ZS44TQ4D ", "ISOLANT RAFFRACHISSANT - Reliquats - 15%"));
                // --- DECHETS  ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("9NIXV3823TF3YT39O7UN", "ISOLANT RAFFRACHISSANT - Déchets - 0,6%"));
                // Déchets entries keep ascending order.
                General_Type_plafond.Add(new C_General_Type_Plafond("2745PZ2833K7T529U4IH", "ISOLANT RAFFRACHISSANT - Déchets - 1%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("ZUQ255SJ4KHIHI60QWMO", "ISOLANT RAFFRACHISSANT - Déchets - 2%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("C3QOWUD75UX5UU6UCH1P", "ISOLANT RAFFRACHISSANT - Déchets - 5%"));
                // --- COUPES  ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("6S3MXXJ1NS66N4X6OBHC", "ISOLANT RAFFRACHISSANT - Coupes - 0,05%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("362WNIVP9ZN33854Q081", "ISOLANT RAFFRACHISSANT - Coupes - 0,1%"));
                // Coupes entries run from 0,05% to 2%.
                General_Type_plafond.Add(new C_General_Type_Plafond("785660AO273YQRD2L051", "ISOLANT RAFFRACHISSANT - Coupes - 0,5%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("B8U52F6ACU488RG29AYH", "ISOLANT RAFFRACHISSANT - Coupes - 1%"));
                General_Type_plafond.Add(new C_General_Type_Plafond("ZO57K17D9S5747X516D6", "ISOLANT RAFFRACHISSANT - Coupes - 2%"));
                // --- MOUSSE + ISOLANT RAFFERCHISSANT  ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("C77LZEU3OZ3I3R17T1YI", "ISOLANT RAFFRACHISSANT +  MOUSSE - 3,00 à 4,99 cm 50% Isolation Raffrachissante + 50% Mousse"));
                General_Type_plafond.Add(new C_General_Type_Plafond("8L2I59C258TS6152QE5U", "ISOLANT RAFFRACHISSANT +  MOUSSE - 5 à 8,99 cm 45% Isolation Raffrachissante + 55% Mousse"));
                // The ranges in this group are not contiguous or exclusive. For example, 09 à
                // 14,99 cm and 11 à 15,9 cm overlap, and each is its own entry.
                General_Type_plafond.Add(new C_General_Type_Plafond("WCU2YKCQHXGV8Y3N8700", "ISOLANT RAFFRACHISSANT +  MOUSSE - 09 à 14,99 cm 43% Isolation Raffrachissante + 57% Mousse"));
                General_Type_plafond.Add(new C_General_Type_Plafond("2LU5JL1UPCSK48O7DW35", "ISOLANT RAFFRACHISSANT +  MOUSSE - 11 à 15,9 cm 35% Isolation Raffrachissante + 65% Mousse"));
                General_Type_plafond.Add(new C_General_Type_Plafond("TMY0488DX77077LXCQ8@", "ISOLANT RAFFRACHISSANT +  MOUSSE - 16,00 à 19,99 cm - 40% Isolation Raffrachissante + 60% Mousse"));
                // Overlaps the 16,00 à 19,99 cm entry above. Consumers pick by entry, not by
                // looking up a thickness.
                General_Type_plafond.Add(new C_General_Type_Plafond("F28SQLEA2S6019EFBURZ", "ISOLANT RAFFRACHISSANT +  MOUSSE - 16,00 à 25 cm 33% Isolation Raffrachissante + 67% Mousse"));
                // --- SURFACE DE TRANCHE  ---- //
                General_Type_plafond.Add(new C_General_Type_Plafond("EZ22M05PV5711HWH2Q7X", "ISOLANT RAFFRACHISSANT - Surface de tranche - 16%"));
                // Last plafond entry. Later calls to the Creer method add nothing.
                General_Type_plafond.Add(new C_General_Type_Plafond("3SRS64QT5W1CW4589Z4O", "ISOLANT RAFFRACHISSANT - Surface de tranche - 20%"));
            }
        }
        /// <summary>
        /// Returns the live shared list.
        /// </summary>
        public static List<C_General_Type_Plafond> General_Type_plafond
        {
            get { return _General_Type_plafond; }
            // Assigning replaces the catalogue behind both properties.
            set { _General_Type_plafond = value; }
        }
        /// <summary>
        /// Alias of General_Type_plafond, read by the Creer guard.
        /// </summary>
        public static List<C_General_Type_Plafond> General_Type_plafond_SansCreation
        {
            get { return _General_Type_plafond; }
            set { _General_Type_plafond = value; }
        }
    }

    /// <summary>
    /// Two-string holder with the same layout as the other C_ classes, pairing a refPieces
    /// reference with a Nom label.
    /// </summary>
    public class C_General_Type_Plinthes
    {
        /// <summary>
        /// Reference backing field, null unless assigned.
        /// </summary>
        string _refPieces;
        string _Nom;
        /// <summary>
        /// Creates an entry with both strings null.
        /// </summary>
        public C_General_Type_Plinthes()
        {

        }
        /// <summary>
        /// Stores both arguments through the setters without checks.
        /// </summary>
        public C_General_Type_Plinthes(string __refPieces, string __Nom)
        {

            refPieces = __refPieces;
            Nom = __Nom;
        }

        /// <summary>
        /// Returns the stored reference unchanged.
        /// </summary>
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }

        /// <summary>
        /// Free-text label, returned exactly as stored.
        /// </summary>
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

    }

}
