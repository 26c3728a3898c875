/*
 * Holds one string key and fifty-one independent string values in a plain mutable object, with no
 * behaviour beyond storing and returning them. Each value lives in its own private field and is
 * reached through a public property whose number matches the field's suffix, so Slot7 reads and
 * writes _Data_7. Nothing is computed, validated or persisted here. Callers fill the properties in
 * any order after construction and read them back later, and any value never assigned stays null.
 * The slots share no state with one another, so writing one never changes another.
 */
using Microsoft.Win32;
using System.Resources;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No rule ties the members together: an instance can hold any mix of null, empty and filled
    /// slots. The class is not partial and has no indexer or collection view, so data goes in and
    /// out one named slot at a time.
    /// </summary>
    public class C_Z_Hotel_VRT_Chambre_Liste
    {
        /// <summary>
        /// Backing field for ClefComposant, kept apart from the numbered slots. Like them, it
        /// starts null and is never derived from their contents.
        /// </summary>
        private string _ClefComposant;

        /// <summary>
        /// First of the fifty-one backing fields, _Data_0 through _Data_50. None has an
        /// initializer, so each is null until its matching Slot property is assigned.
        /// </summary>
        private string _Data_0;

        private string _Data_1;

        private string _Data_2;

        private string _Data_3;

        private string _Data_4;

        private string _Data_5;

        private string _Data_6;

        private string _Data_7;

        private string _Data_8;

        private string _Data_9;

        private string _Data_10;

        private string _Data_11;

        private string _Data_12;

        private string _Data_13;

        private string _Data_14;

        private string _Data_15;

        private string _Data_16;

        private string _Data_17;

        private string _Data_18;

        private string _Data_19;

        private string _Data_20;

        private string _Data_21;

        private string _Data_22;

        private string _Data_23;

        private string _Data_24;

        private string _Data_25;

        private string _Data_26;

        private string _Data_27;

        private string _Data_28;

        private string _Data_29;

        private string _Data_30;

        private string _Data_31;

        private string _Data_32;

        private string _Data_33;

        private string _Data_34;

        private string _Data_35;

        private string _Data_36;

        private string _Data_37;

        private string _Data_38;

        private string _Data_39;

        private string _Data_40;

        private string _Data_41;

        private string _Data_42;

        private string _Data_43;

        private string _Data_44;

        private string _Data_45;

        private string _Data_46;

        private string _Data_47;

        private string _Data_48;

        private string _Data_49;

        private string _Data_50;

        /// <summary>
        /// The constructor assigns nothing, so a new instance has ClefComposant and all fifty-one
        /// slots equal to null. Callers that need empty strings instead must assign them
        /// explicitly.
        /// </summary>
        public C_Z_Hotel_VRT_Chambre_Liste()
        {

        }

        public string ClefComposant
        {
            // Returns whatever was last stored, or null if the key was never set.
            get { return _ClefComposant; }
            // Stores the value as given, including null or an empty string, with no trimming,
            // length check or change notification.
            set { _ClefComposant = value; }
        }

        /// <summary>
        /// Slot0 is the lowest index, and every property from here to Slot50 wraps only the field
        /// with the same number. For example, setting Slot3 to "A" and then reading Slot3 returns
        /// "A", while Slot2 and Slot4 stay null if they were never assigned.
        /// </summary>
        public string Slot0
        {
            get { return _Data_0; }
            // A later assignment overwrites the earlier one outright with no history kept, so
            // assigning null clears the slot.
            set { _Data_0 = value; }
        }

        public string Slot1
        {
            get { return _Data_1; }
            set { _Data_1 = value; }
        }

        public string Slot2
        {
            get { return _Data_2; }
            set { _Data_2 = value; }
        }

        public string Slot3
        {
            get { return _Data_3; }
            set { _Data_3 = value; }
        }

        public string Slot4
        {
            get { return _Data_4; }
            set { _Data_4 = value; }
        }

        public string Slot5
        {
            get { return _Data_5; }
            set { _Data_5 = value; }
        }

        public string Slot6
        {
            get { return _Data_6; }
            set { _Data_6 = value; }
        }

        public string Slot7
        {
            get { return _Data_7; }
            set { _Data_7 = value; }
        }

        public string Slot8
        {
            get { return _Data_8; }
            set { _Data_8 = value; }
        }

        public string Slot9
        {
            get { return _Data_9; }
            set { _Data_9 = value; }
        }

        public string Slot10
        {
            get { return _Data_10; }
            set { _Data_10 = value; }
        }

        public string Slot11
        {
            get { return _Data_11; }
            set { _Data_11 = value; }
        }

        public string Slot12
        {
            get { return _Data_12; }
            set { _Data_12 = value; }
        }

        public string Slot13
        {
            get { return _Data_13; }
            set { _Data_13 = value; }
        }

        public string Slot14
        {
            get { return _Data_14; }
            set { _Data_14 = value; }
        }

        public string Slot15
        {
            get { return _Data_15; }
            set { _Data_15 = value; }
        }

        public string Slot16
        {
            get { return _Data_16; }
            set { _Data_16 = value; }
        }

        public string Slot17
        {
            get { return _Data_17; }
            set { _Data_17 = value; }
        }

        public string Slot18
        {
            get { return _Data_18; }
            set { _Data_18 = value; }
        }

        public string Slot19
        {
            get { return _Data_19; }
            set { _Data_19 = value; }
        }

        /// <summary>
        /// The numbering has no gaps: index n always pairs property SlotN with field _Data_N. A
        /// property name built from an index, such as "Slot" plus 20, therefore reaches _Data_20.
        /// </summary>
        public string Slot20
        {
            get { return _Data_20; }
            set { _Data_20 = value; }
        }

        public string Slot21
        {
            get { return _Data_21; }
            set { _Data_21 = value; }
        }

        public string Slot22
        {
            get { return _Data_22; }
            set { _Data_22 = value; }
        }

        public string Slot23
        {
            get { return _Data_23; }
            set { _Data_23 = value; }
        }

        public string Slot24
        {
            get { return _Data_24; }
            set { _Data_24 = value; }
        }

        public string Slot25
        {
            get { return _Data_25; }
            set { _Data_25 = value; }
        }

        public string Slot26
        {
            get { return _Data_26; }
            set { _Data_26 = value; }
        }

        public string Slot27
        {
            get { return _Data_27; }
            set { _Data_27 = value; }
        }

        public string Slot28
        {
            get { return _Data_28; }
            set { _Data_28 = value; }
        }

        public string Slot29
        {
            get { return _Data_29; }
            set { _Data_29 = value; }
        }

        public string Slot30
        {
            get { return _Data_30; }
            set { _Data_30 = value; }
        }

        public string Slot31
        {
            get { return _Data_31; }
            set { _Data_31 = value; }
        }

        public string Slot32
        {
            get { return _Data_32; }
            set { _Data_32 = value; }
        }

        public string Slot33
        {
            get { return _Data_33; }
            set { _Data_33 = value; }
        }

        public string Slot34
        {
            get { return _Data_34; }
            set { _Data_34 = value; }
        }

        public string Slot35
        {
            get { return _Data_35; }
            set { _Data_35 = value; }
        }

        public string Slot36
        {
            get { return _Data_36; }
            set { _Data_36 = value; }
        }

        public string Slot37
        {
            get { return _Data_37; }
            set { _Data_37 = value; }
        }

        public string Slot38
        {
            get { return _Data_38; }
            set { _Data_38 = value; }
        }

        public string Slot39
        {
            get { return _Data_39; }
            set { _Data_39 = value; }
        }

        public string Slot40
        {
            get { return _Data_40; }
            set { _Data_40 = value; }
        }

        public string Slot41
        {
            get { return _Data_41; }
            set { _Data_41 = value; }
        }

        public string Slot42
        {
            get { return _Data_42; }
            set { _Data_42 = value; }
        }

        public string Slot43
        {
            get { return _Data_43; }
            set { _Data_43 = value; }
        }

        public string Slot44
        {
            get { return _Data_44; }
            set { _Data_44 = value; }
        }

        public string Slot45
        {
            get { return _Data_45; }
            set { _Data_45 = value; }
        }

        public string Slot46
        {
            get { return _Data_46; }
            set { _Data_46 = value; }
        }

        public string Slot47
        {
            get { return _Data_47; }
            set { _Data_47 = value; }
        }

        public string Slot48
        {
            get { return _Data_48; }
            set { _Data_48 = value; }
        }

        public string Slot49
        {
            get { return _Data_49; }
            set { _Data_49 = value; }
        }

        /// <summary>
        /// Slot50 is the last slot, so the indexes run from 0 to 50, fifty-one in all, and there is
        /// no Slot51. Each slot is a separate named property rather than an array element, so there
        /// are no bounds checks; an out-of-range index simply has no matching property.
        /// </summary>
        public string Slot50
        {
            get { return _Data_50; }
            set { _Data_50 = value; }
        }

    }

}
