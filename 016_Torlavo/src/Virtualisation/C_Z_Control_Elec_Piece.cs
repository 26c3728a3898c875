/*
 * Carries one checked electrical item as flat string fields: component keys, a Type label,
 * forty-five numbered data slots, an anomaly number, category-prefixed check results and a photo
 * field. The static sort routine maps each known Type label to a rank stored in
 * id_classement_champs. It then rebuilds the caller's list ordered by that rank: lighting first,
 * then low-voltage sockets, then sockets above 32A, then receivers. No property validates or
 * converts anything, so every value, numeric-looking or not, stays the string it was given.
 */
using System;
using System.Collections.Generic;
using System.Linq;

//*** ANOMALIES ***

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// A plain data holder. Each property reads and writes only its own private field, and no
    /// property derives its value from another.
    /// </summary>
    public class C_Z_Control_Elec_Piece
    {
        /// <summary>
        /// This sort key is written only by Trier_id_classement_champs. Being a string, it orders
        /// by character, which matches numeric order only while ranks stay single digits; for
        /// example, "10" would sort before "2".
        /// </summary>
        private string _id_classement_champs;

        private string _ClefComposantZone;
        private string _ClefComposant;
        private string _Type;
        private string _DATA_0;
        /// <summary>
        /// Each _DATA_N field from here to _DATA_45 backs the property DataSlotN with the same
        /// number.
        /// </summary>
        private string _DATA_1;
        private string _DATA_2;
        private string _DATA_3;
        private string _DATA_4;
        private string _DATA_5;
        private string _DATA_6;
        private string _DATA_7;
        private string _DATA_8;
        private string _DATA_9;
        private string _DATA_10;
        private string _DATA_11;
        private string _DATA_12;
        private string _DATA_13;
        private string _DATA_14;
        private string _DATA_15;
        private string _DATA_16;
        private string _DATA_17;
        private string _DATA_18;
        private string _DATA_19;
        private string _DATA_20;
        private string _DATA_21;
        private string _DATA_22;
        private string _DATA_23;
        private string _DATA_24;
        private string _DATA_25;
        private string _DATA_26;
        private string _DATA_27;
        private string _DATA_28;
        private string _DATA_29;
        private string _DATA_30;
        private string _DATA_31;
        private string _DATA_32;
        private string _DATA_33;
        private string _DATA_34;
        private string _DATA_35;
        private string _DATA_36;
        private string _DATA_37;
        private string _DATA_38;
        private string _DATA_39;
        private string _DATA_40;
        private string _DATA_41;
        private string _DATA_42;
        private string _DATA_43;
        private string _DATA_44;
        private string _DATA_45;

        /// <summary>
        /// The anomaly number and the result fields are grouped by prefix: Eclair_, prises_ and
        /// Recepteur_. All of them are kept as strings, including ones that hold measures or yes/no
        /// answers.
        /// </summary>
        private string _Num_anomalie;
        private string _Eclair_Autonomie;
        private string _Eclair_BonFonct;
        private string _Eclair_ClasseIsol;
        private string _Eclair_detail;
        private string _Eclair_Lumens;
        private string _Eclair_Securite;
        private string _Eclair_TypeSecu;
        private string _Eclair_Veilleuse;
        private string _prises_TBT;
        private string _prises_Sup32A;
        private string _Recepteur_Protection;
        private string _Recepteur_AlimentePC;
        private string _Recepteur_ClasseIsole;
        private string _Recepteur_Verifie;
        private string _Recepteur_Reglage;
        private string _Photo;

        public string id_classement_champs
        {
            set => _id_classement_champs = value;
            get => _id_classement_champs;
        }

        // CET ORDRE DE CLASSEMENT DOIT CORRESPONDRE à l'ordre du champ 'Type'
        // dans descriptif du fichier Z-InterventionElec.csv
        public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_Piece> _liste)
        {
            // Ranks are "ECLAIR ARTIF" → "1", "PRISE TBT" → "2", "PRISE >32A" → "3" and
            // "RECEPTEUR" → "4". For example, Types [RECEPTEUR, ECLAIR ARTIF, PRISE TBT] get ranks
            // [4, 1, 2] and come out as [ECLAIR ARTIF, PRISE TBT, RECEPTEUR].
            foreach (C_Z_Control_Elec_Piece obj_courant in _liste)
            {
                // A switch on a string is an exact, case-sensitive match. A Type with any other
                // text, extra spaces or null matches no case, raises no error and keeps whatever
                // rank it already had.
                switch(obj_courant.Type)
                {
                    case "ECLAIR ARTIF":
                        obj_courant.id_classement_champs = "1";
                        break;
                    case "PRISE TBT":
                        obj_courant.id_classement_champs = "2";
                        break;
                    case "PRISE >32A":
                        obj_courant.id_classement_champs = "3";
                        break;
                    case "RECEPTEUR":
                        obj_courant.id_classement_champs = "4";
                        break;
                }    
            }
            // OrderBy is stable, so items with the same rank keep their relative order. The
            // default string comparer puts a null rank ahead of "1"; that happens to an unmatched
            // Type that was never ranked before.
            var _liste_triee = _liste.OrderBy(p => p.id_classement_champs);
            // Through ref, the caller's variable now points to a new list. The old list object
            // keeps its unsorted order, but its items already carry their new ranks, since both
            // lists share the same items.
            _liste = _liste_triee.ToList(); // On rajoute .ToList() 
            // car ce code retourne par défaut une valeur de type var (que ne peut pas retourner une procédure pour le moment)
        }
        
        public string ClefComposantZone
        {
            set => _ClefComposantZone = value;
            get => _ClefComposantZone;
        }
        public string ClefComposant
        {
            set => _ClefComposant = value;
            get => _ClefComposant;
        }
        /// <summary>
        /// Type drives the ranking in Trier_id_classement_champs. Only the four exact labels in
        /// that switch get a rank, so a new category needs a new case there.
        /// </summary>
        public string Type
        {
            set => _Type = value;
            get => _Type;
        }
        /// <summary>
        /// Slot properties start at 1, and DataSlotN reads and writes _DATA_N up to 45. There is no
        /// indexed access, so code that fills or reads slots must name each property.
        /// </summary>
        public string DataSlot1
        {
            set => _DATA_1 = value;
            get => _DATA_1;
        }
        public string DataSlot2
        {
            set => _DATA_2 = value;
            get => _DATA_2;
        }
        public string DataSlot3
        {
            set => _DATA_3 = value;
            get => _DATA_3;
        }
        public string DataSlot4
        {
            set => _DATA_4 = value;
            get => _DATA_4;
        }
        public string DataSlot5
        {
            set => _DATA_5 = value;
            get => _DATA_5;
        }
        public string DataSlot6
        {
            set => _DATA_6 = value;
            get => _DATA_6;
        }
        public string DataSlot7
        {
            set => _DATA_7 = value;
            get => _DATA_7;
        }
        public string DataSlot8
        {
            set => _DATA_8 = value;
            get => _DATA_8;
        }
        public string DataSlot9
        {
            set => _DATA_9 = value;
            get => _DATA_9;
        }
        public string DataSlot10
        {
            set => _DATA_10 = value;
            get => _DATA_10;
        }
        public string DataSlot11
        {
            set => _DATA_11 = value;
            get => _DATA_11;
        }
        public string DataSlot12
        {
            set => _DATA_12 = value;
            get => _DATA_12;
        }
        public string DataSlot13
        {
            set => _DATA_13 = value;
            get => _DATA_13;
        }
        public string DataSlot14
        {
            set => _DATA_14 = value;
            get => _DATA_14;
        }
        public string DataSlot15
        {
            set => _DATA_15 = value;
            get => _DATA_15;
        }
        public string DataSlot16
        {
            set => _DATA_16 = value;
            get => _DATA_16;
        }
        public string DataSlot17
        {
            set => _DATA_17 = value;
            get => _DATA_17;
        }
        public string DataSlot18
        {
            set => _DATA_18 = value;
            get => _DATA_18;
        }
        public string DataSlot19
        {
            set => _DATA_19 = value;
            get => _DATA_19;
        }
        public string DataSlot20
        {
            set => _DATA_20 = value;
            get => _DATA_20;
        }
        public string DataSlot21
        {
            set => _DATA_21 = value;
            get => _DATA_21;
        }
        public string DataSlot22
        {
            set => _DATA_22 = value;
            get => _DATA_22;
        }
        public string DataSlot23
        {
            set => _DATA_23 = value;
            get => _DATA_23;
        }
        public string DataSlot24
        {
            set => _DATA_24 = value;
            get => _DATA_24;
        }
        public string DataSlot25
        {
            set => _DATA_25 = value;
            get => _DATA_25;
        }
        public string DataSlot26
        {
            set => _DATA_26 = value;
            get => _DATA_26;
        }
        public string DataSlot27
        {
            set => _DATA_27 = value;
            get => _DATA_27;
        }
        public string DataSlot28
        {
            set => _DATA_28 = value;
            get => _DATA_28;
        }
        public string DataSlot29
        {
            set => _DATA_29 = value;
            get => _DATA_29;
        }
        public string DataSlot30
        {
            set => _DATA_30 = value;
            get => _DATA_30;
        }
        public string DataSlot31
        {
            set => _DATA_31 = value;
            get => _DATA_31;
        }
        public string DataSlot32
        {
            set => _DATA_32 = value;
            get => _DATA_32;
        }
        public string DataSlot33
        {
            set => _DATA_33 = value;
            get => _DATA_33;
        }
        public string DataSlot34
        {
            set => _DATA_34 = value;
            get => _DATA_34;
        }
        public string DataSlot35
        {
            set => _DATA_35 = value;
            get => _DATA_35;
        }
        public string DataSlot36
        {
            set => _DATA_36 = value;
            get => _DATA_36;
        }
        public string DataSlot37
        {
            set => _DATA_37 = value;
            get => _DATA_37;
        }
        public string DataSlot38
        {
            set => _DATA_38 = value;
            get => _DATA_38;
        }
        public string DataSlot39
        {
            set => _DATA_39 = value;
            get => _DATA_39;
        }
        public string DataSlot40
        {
            set => _DATA_40 = value;
            get => _DATA_40;
        }
        public string DataSlot41
        {
            set => _DATA_41 = value;
            get => _DATA_41;
        }
        public string DataSlot42
        {
            set => _DATA_42 = value;
            get => _DATA_42;
        }
        public string DataSlot43
        {
            set => _DATA_43 = value;
            get => _DATA_43;
        }
        public string DataSlot44
        {
            set => _DATA_44 = value;
            get => _DATA_44;
        }
        public string DataSlot45
        {
            set => _DATA_45 = value;
            get => _DATA_45;
        }


        /// <summary>
        /// Num_anomalie is stored as text like every other field, so any numeric comparison or
        /// arithmetic on it must parse it first.
        /// </summary>
        public string Num_anomalie
        {
            set => _Num_anomalie = value;
            get => _Num_anomalie;
        }
        /// <summary>
        /// Nothing ties the Eclair_ properties to items whose Type is "ECLAIR ARTIF". Any of these
        /// fields can be set on an item of any Type, and they have no effect on ranking.
        /// </summary>
        public string Eclair_Autonomie
        {
            set => _Eclair_Autonomie = value;
            get => _Eclair_Autonomie;
        }
        public string Eclair_BonFonct
        {
            set => _Eclair_BonFonct = value;
            get => _Eclair_BonFonct;
        }
        public string Eclair_ClasseIsol
        {
            set => _Eclair_ClasseIsol = value;
            get => _Eclair_ClasseIsol;
        }
        public string Eclair_detail
        {
            set => _Eclair_detail = value;
            get => _Eclair_detail;
        }
        public string Eclair_Lumens
        {
            set => _Eclair_Lumens = value;
            get => _Eclair_Lumens;
        }
        public string Eclair_Securite
        {
            set => _Eclair_Securite = value;
            get => _Eclair_Securite;
        }
        public string Eclair_TypeSecu
        {
            set => _Eclair_TypeSecu = value;
            get => _Eclair_TypeSecu;
        }
        public string Eclair_Veilleuse
        {
            set => _Eclair_Veilleuse = value;
            get => _Eclair_Veilleuse;
        }
        /// <summary>
        /// prises_Sup32A and prises_TBT relate to the "PRISE &gt;32A" and "PRISE TBT" ranks only by
        /// name. No code here links them or checks them against Type.
        /// </summary>
        public string prises_Sup32A
        {
            set => _prises_Sup32A = value;
            get => _prises_Sup32A;
        }
        public string prises_TBT
        {
            set => _prises_TBT = value;
            get => _prises_TBT;
        }
        /// <summary>
        /// The Recepteur_ properties, like the other result fields, are independent of Type and of
        /// each other. Setting one never changes another.
        /// </summary>
        public string Recepteur_Protection
        {
            set => _Recepteur_Protection = value;
            get => _Recepteur_Protection;
        }
        public string Recepteur_AlimentePC
        {
            set => _Recepteur_AlimentePC = value;
            get => _Recepteur_AlimentePC;
        }
        public string Recepteur_ClasseIsole
        {
            set => _Recepteur_ClasseIsole = value;
            get => _Recepteur_ClasseIsole;
        }
        public string Recepteur_Verifie
        {
            set => _Recepteur_Verifie = value;
            get => _Recepteur_Verifie;
        }
        public string Recepteur_Reglage
        {
            set => _Recepteur_Reglage = value;
            get => _Recepteur_Reglage;
        }
        /// <summary>
        /// Photo is just a string. Nothing here checks its content, its format or whether anything
        /// it names exists.
        /// </summary>
        public string Photo
        {
            set => _Photo = value;
            get => _Photo;
        }
    }
}
