/*
 * Holds one record of string values as a mutable object with 89 read-write properties:
 * ClefComposant plus eight groups (N, K, K1, K2, K3, K4, MF, Correspondance). Each group carries
 * the same eleven suffixes: Open, A, B, C8, C6, C4, C2, C1, L4, L2, L1. Every property reads and
 * writes only its own private backing field, so no member depends on another and no call order is
 * required. Nothing is computed, validated or converted here. There is no locking, so concurrent
 * writers to one instance are not coordinated by this class.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Only the implicit parameterless constructor exists, so an object initializer can set any
    /// subset of properties; every property left unset keeps reporting null.
    /// </summary>
    public class C_Z_INFILT_PARAMETRESRETRO
    {
        /// <summary>
        /// Each backing field is explicitly initialised to null, which matches the default for a
        /// string field, so a new instance returns null from every getter until that property's
        /// setter runs.
        /// </summary>
        private string _ClefComposant = null;
        /// <summary>
        /// N group, eleven fields in the order Open, A, B, C8, C6, C4, C2, C1, L4, L2, L1; the K,
        /// K2, K3, K4, MF and Correspondance groups below repeat this exact suffix sequence, so
        /// each suffix has one same-named counterpart per group.
        /// </summary>
        private string _NOpen = null;
        private string _NA = null;
        private string _NB = null;
        private string _NC8 = null;
        private string _NC6 = null;
        private string _NC4 = null;
        private string _NC2 = null;
        private string _NC1 = null;
        private string _NL4 = null;
        private string _NL2 = null;
        private string _NL1 = null;
        /// <summary>
        /// K group with no digit is a separate set of eleven fields from K1 to K4; for example,
        /// writing KA = "x" leaves K1A through K4A at whatever they held before, because each
        /// property owns its own field.
        /// </summary>
        private string _KOpen = null;
        private string _KA = null;
        private string _KB = null;
        private string _KC8 = null;
        private string _KC6 = null;
        private string _KC4 = null;
        private string _KC2 = null;
        private string _KC1 = null;
        private string _KL4 = null;
        private string _KL2 = null;
        private string _KL1 = null;
        /// <summary>
        /// K1 group declares A and B before Open, unlike the other seven groups; the order only
        /// affects declaration, and each field is still paired with the property of the same name.
        /// </summary>
        private string _K1A = null;
        private string _K1B = null;
        private string _K1Open = null;
        private string _K1C8 = null;
        private string _K1C6 = null;
        private string _K1C4 = null;
        private string _K1C2 = null;
        private string _K1C1 = null;
        private string _K1L4 = null;
        private string _K1L2 = null;
        private string _K1L1 = null;
        /// <summary>
        /// K2 group, back to the Open, A, B ordering; its values are independent of K, K1, K3 and
        /// K4.
        /// </summary>
        private string _K2Open = null;
        private string _K2A = null;
        private string _K2B = null;
        private string _K2C8 = null;
        private string _K2C6 = null;
        private string _K2C4 = null;
        private string _K2C2 = null;
        private string _K2C1 = null;
        private string _K2L4 = null;
        private string _K2L2 = null;
        private string _K2L1 = null;
        /// <summary>
        /// K3 group, same eleven suffixes in the same order as K2.
        /// </summary>
        private string _K3Open = null;
        private string _K3A = null;
        private string _K3B = null;
        private string _K3C8 = null;
        private string _K3C6 = null;
        private string _K3C4 = null;
        private string _K3C2 = null;
        private string _K3C1 = null;
        private string _K3L4 = null;
        private string _K3L2 = null;
        private string _K3L1 = null;
        /// <summary>
        /// K4 group, the last of the numbered K groups, again eleven independent fields.
        /// </summary>
        private string _K4Open = null;
        private string _K4A = null;
        private string _K4B = null;
        private string _K4C8 = null;
        private string _K4C6 = null;
        private string _K4C4 = null;
        private string _K4C2 = null;
        private string _K4C1 = null;
        private string _K4L4 = null;
        private string _K4L2 = null;
        private string _K4L1 = null;
        /// <summary>
        /// MF group, following the shared suffix order; none of these fields is derived from the N
        /// or K groups.
        /// </summary>
        private string _MFOpen = null;
        private string _MFA = null;
        private string _MFB = null;
        private string _MFC8 = null;
        private string _MFC6 = null;
        private string _MFC4 = null;
        private string _MFC2 = null;
        private string _MFC1 = null;
        private string _MFL4 = null;
        private string _MFL2 = null;
        private string _MFL1 = null;
        /// <summary>
        /// Correspondance group, the last of the eight groups; together the groups hold 88 fields,
        /// which with ClefComposant makes 89 stored strings per instance.
        /// </summary>
        private string _CorrespondanceOpen = null;
        private string _CorrespondanceA = null;
        private string _CorrespondanceB = null;
        private string _CorrespondanceC8 = null;
        private string _CorrespondanceC6 = null;
        private string _CorrespondanceC4 = null;
        private string _CorrespondanceC2 = null;
        private string _CorrespondanceC1 = null;
        private string _CorrespondanceL4 = null;
        private string _CorrespondanceL2 = null;
        private string _CorrespondanceL1 = null;
        /// <summary>
        /// Getter returns the stored reference as is and setter replaces it without any check, so
        /// null, empty or whitespace values are all accepted, and a second assignment simply
        /// overwrites the first.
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
        /// <summary>
        /// First of the N properties and, like every property after it, a direct pass-through to
        /// the matching underscore field with no side effect; reading straight after writing
        /// returns the same reference that was assigned.
        /// </summary>
        public string NOpen
        {
            get
            {
                return _NOpen;
            }
            set
            {
                _NOpen = value;
            }
        }
        public string NA
        {
            get
            {
                return _NA;
            }
            set
            {
                _NA = value;
            }
        }
        public string NB
        {
            get
            {
                return _NB;
            }
            set
            {
                _NB = value;
            }
        }
        /// <summary>
        /// The C suffixes run 8, 6, 4, 2, 1 and the L suffixes 4, 2, 1; within this class they are
        /// only parts of names, every value is stored as a string, and nothing here parses or
        /// compares them as numbers.
        /// </summary>
        public string NC8
        {
            get
            {
                return _NC8;
            }
            set
            {
                _NC8 = value;
            }
        }
        public string NC6
        {
            get
            {
                return _NC6;
            }
            set
            {
                _NC6 = value;
            }
        }
        public string NC4
        {
            get
            {
                return _NC4;
            }
            set
            {
                _NC4 = value;
            }
        }
        public string NC2
        {
            get
            {
                return _NC2;
            }
            set
            {
                _NC2 = value;
            }
        }
        public string NC1
        {
            get
            {
                return _NC1;
            }
            set
            {
                _NC1 = value;
            }
        }
        /// <summary>
        /// The L properties behave the same as the C ones: plain storage with no link to the C
        /// values, so setting NL4 has no effect on NC4.
        /// </summary>
        public string NL4
        {
            get
            {
                return _NL4;
            }
            set
            {
                _NL4 = value;
            }
        }
        public string NL2
        {
            get
            {
                return _NL2;
            }
            set
            {
                _NL2 = value;
            }
        }
        public string NL1
        {
            get
            {
                return _NL1;
            }
            set
            {
                _NL1 = value;
            }
        }
        /// <summary>
        /// K properties mirror the N properties one for one; for example, after NA = "x" and KA =
        /// "y", NA still returns "x" because the two share no storage.
        /// </summary>
        public string KOpen
        {
            get
            {
                return _KOpen;
            }
            set
            {
                _KOpen = value;
            }
        }
        public string KA
        {
            get
            {
                return _KA;
            }
            set
            {
                _KA = value;
            }
        }
        public string KB
        {
            get
            {
                return _KB;
            }
            set
            {
                _KB = value;
            }
        }
        public string KC8
        {
            get
            {
                return _KC8;
            }
            set
            {
                _KC8 = value;
            }
        }
        public string KC6
        {
            get
            {
                return _KC6;
            }
            set
            {
                _KC6 = value;
            }
        }
        public string KC4
        {
            get
            {
                return _KC4;
            }
            set
            {
                _KC4 = value;
            }
        }
        public string KC2
        {
            get
            {
                return _KC2;
            }
            set
            {
                _KC2 = value;
            }
        }
        public string KC1
        {
            get
            {
                return _KC1;
            }
            set
            {
                _KC1 = value;
            }
        }
        public string KL4
        {
            get
            {
                return _KL4;
            }
            set
            {
                _KL4 = value;
            }
        }
        public string KL2
        {
            get
            {
                return _KL2;
            }
            set
            {
                _KL2 = value;
            }
        }
        public string KL1
        {
            get
            {
                return _KL1;
            }
            set
            {
                _KL1 = value;
            }
        }
        /// <summary>
        /// K1 properties follow the field order A, B, Open, but callers use the public names, so
        /// code assigning them by name behaves the same as for the other groups.
        /// </summary>
        public string K1A
        {
            get
            {
                return _K1A;
            }
            set
            {
                _K1A = value;
            }
        }
        public string K1B
        {
            get
            {
                return _K1B;
            }
            set
            {
                _K1B = value;
            }
        }
        public string K1Open
        {
            get
            {
                return _K1Open;
            }
            set
            {
                _K1Open = value;
            }
        }
        public string K1C8
        {
            get
            {
                return _K1C8;
            }
            set
            {
                _K1C8 = value;
            }
        }
        public string K1C6
        {
            get
            {
                return _K1C6;
            }
            set
            {
                _K1C6 = value;
            }
        }
        public string K1C4
        {
            get
            {
                return _K1C4;
            }
            set
            {
                _K1C4 = value;
            }
        }
        public string K1C2
        {
            get
            {
                return _K1C2;
            }
            set
            {
                _K1C2 = value;
            }
        }
        public string K1C1
        {
            get
            {
                return _K1C1;
            }
            set
            {
                _K1C1 = value;
            }
        }
        public string K1L4
        {
            get
            {
                return _K1L4;
            }
            set
            {
                _K1L4 = value;
            }
        }
        public string K1L2
        {
            get
            {
                return _K1L2;
            }
            set
            {
                _K1L2 = value;
            }
        }
        public string K1L1
        {
            get
            {
                return _K1L1;
            }
            set
            {
                _K1L1 = value;
            }
        }
        /// <summary>
        /// K2 properties, each a plain get and set over its own field with no validation.
        /// </summary>
        public string K2Open
        {
            get
            {
                return _K2Open;
            }
            set
            {
                _K2Open = value;
            }
        }
        public string K2A
        {
            get
            {
                return _K2A;
            }
            set
            {
                _K2A = value;
            }
        }
        public string K2B
        {
            get
            {
                return _K2B;
            }
            set
            {
                _K2B = value;
            }
        }
        public string K2C8
        {
            get
            {
                return _K2C8;
            }
            set
            {
                _K2C8 = value;
            }
        }
        public string K2C6
        {
            get
            {
                return _K2C6;
            }
            set
            {
                _K2C6 = value;
            }
        }
        public string K2C4
        {
            get
            {
                return _K2C4;
            }
            set
            {
                _K2C4 = value;
            }
        }
        public string K2C2
        {
            get
            {
                return _K2C2;
            }
            set
            {
                _K2C2 = value;
            }
        }
        public string K2C1
        {
            get
            {
                return _K2C1;
            }
            set
            {
                _K2C1 = value;
            }
        }
        public string K2L4
        {
            get
            {
                return _K2L4;
            }
            set
            {
                _K2L4 = value;
            }
        }
        public string K2L2
        {
            get
            {
                return _K2L2;
            }
            set
            {
                _K2L2 = value;
            }
        }
        public string K2L1
        {
            get
            {
                return _K2L1;
            }
            set
            {
                _K2L1 = value;
            }
        }
        /// <summary>
        /// K3 properties, same pass-through pattern; a null assigned here is stored and returned
        /// unchanged.
        /// </summary>
        public string K3Open
        {
            get
            {
                return _K3Open;
            }
            set
            {
                _K3Open = value;
            }
        }
        public string K3A
        {
            get
            {
                return _K3A;
            }
            set
            {
                _K3A = value;
            }
        }
        public string K3B
        {
            get
            {
                return _K3B;
            }
            set
            {
                _K3B = value;
            }
        }
        public string K3C8
        {
            get
            {
                return _K3C8;
            }
            set
            {
                _K3C8 = value;
            }
        }
        public string K3C6
        {
            get
            {
                return _K3C6;
            }
            set
            {
                _K3C6 = value;
            }
        }
        public string K3C4
        {
            get
            {
                return _K3C4;
            }
            set
            {
                _K3C4 = value;
            }
        }
        public string K3C2
        {
            get
            {
                return _K3C2;
            }
            set
            {
                _K3C2 = value;
            }
        }
        public string K3C1
        {
            get
            {
                return _K3C1;
            }
            set
            {
                _K3C1 = value;
            }
        }
        public string K3L4
        {
            get
            {
                return _K3L4;
            }
            set
            {
                _K3L4 = value;
            }
        }
        public string K3L2
        {
            get
            {
                return _K3L2;
            }
            set
            {
                _K3L2 = value;
            }
        }
        public string K3L1
        {
            get
            {
                return _K3L1;
            }
            set
            {
                _K3L1 = value;
            }
        }
        /// <summary>
        /// K4 properties, same pattern as K1 to K3.
        /// </summary>
        public string K4Open
        {
            get
            {
                return _K4Open;
            }
            set
            {
                _K4Open = value;
            }
        }
        public string K4A
        {
            get
            {
                return _K4A;
            }
            set
            {
                _K4A = value;
            }
        }
        public string K4B
        {
            get
            {
                return _K4B;
            }
            set
            {
                _K4B = value;
            }
        }
        public string K4C8
        {
            get
            {
                return _K4C8;
            }
            set
            {
                _K4C8 = value;
            }
        }
        public string K4C6
        {
            get
            {
                return _K4C6;
            }
            set
            {
                _K4C6 = value;
            }
        }
        public string K4C4
        {
            get
            {
                return _K4C4;
            }
            set
            {
                _K4C4 = value;
            }
        }
        public string K4C2
        {
            get
            {
                return _K4C2;
            }
            set
            {
                _K4C2 = value;
            }
        }
        public string K4C1
        {
            get
            {
                return _K4C1;
            }
            set
            {
                _K4C1 = value;
            }
        }
        public string K4L4
        {
            get
            {
                return _K4L4;
            }
            set
            {
                _K4L4 = value;
            }
        }
        public string K4L2
        {
            get
            {
                return _K4L2;
            }
            set
            {
                _K4L2 = value;
            }
        }
        public string K4L1
        {
            get
            {
                return _K4L1;
            }
            set
            {
                _K4L1 = value;
            }
        }
        /// <summary>
        /// MF properties, stored and returned exactly as given, with no conversion or trimming.
        /// </summary>
        public string MFOpen
        {
            get
            {
                return _MFOpen;
            }
            set
            {
                _MFOpen = value;
            }
        }
        public string MFA
        {
            get
            {
                return _MFA;
            }
            set
            {
                _MFA = value;
            }
        }
        public string MFB
        {
            get
            {
                return _MFB;
            }
            set
            {
                _MFB = value;
            }
        }
        public string MFC8
        {
            get
            {
                return _MFC8;
            }
            set
            {
                _MFC8 = value;
            }
        }
        public string MFC6
        {
            get
            {
                return _MFC6;
            }
            set
            {
                _MFC6 = value;
            }
        }
        public string MFC4
        {
            get
            {
                return _MFC4;
            }
            set
            {
                _MFC4 = value;
            }
        }
        public string MFC2
        {
            get
            {
                return _MFC2;
            }
            set
            {
                _MFC2 = value;
            }
        }
        public string MFC1
        {
            get
            {
                return _MFC1;
            }
            set
            {
                _MFC1 = value;
            }
        }
        public string MFL4
        {
            get
            {
                return _MFL4;
            }
            set
            {
                _MFL4 = value;
            }
        }
        public string MFL2
        {
            get
            {
                return _MFL2;
            }
            set
            {
                _MFL2 = value;
            }
        }
        public string MFL1
        {
            get
            {
                return _MFL1;
            }
            set
            {
                _MFL1 = value;
            }
        }
        /// <summary>
        /// Correspondance properties, the final group; like the others they hold whatever string
        /// reference was last assigned, or null if none was.
        /// </summary>
        public string CorrespondanceOpen
        {
            get
            {
                return _CorrespondanceOpen;
            }
            set
            {
                _CorrespondanceOpen = value;
            }
        }
        public string CorrespondanceA
        {
            get
            {
                return _CorrespondanceA;
            }
            set
            {
                _CorrespondanceA = value;
            }
        }
        public string CorrespondanceB
        {
            get
            {
                return _CorrespondanceB;
            }
            set
            {
                _CorrespondanceB = value;
            }
        }
        public string CorrespondanceC8
        {
            get
            {
                return _CorrespondanceC8;
            }
            set
            {
                _CorrespondanceC8 = value;
            }
        }
        public string CorrespondanceC6
        {
            get
            {
                return _CorrespondanceC6;
            }
            set
            {
                _CorrespondanceC6 = value;
            }
        }
        public string CorrespondanceC4
        {
            get
            {
                return _CorrespondanceC4;
            }
            set
            {
                _CorrespondanceC4 = value;
            }
        }
        public string CorrespondanceC2
        {
            get
            {
                return _CorrespondanceC2;
            }
            set
            {
                _CorrespondanceC2 = value;
            }
        }
        public string CorrespondanceC1
        {
            get
            {
                return _CorrespondanceC1;
            }
            set
            {
                _CorrespondanceC1 = value;
            }
        }
        public string CorrespondanceL4
        {
            get
            {
                return _CorrespondanceL4;
            }
            set
            {
                _CorrespondanceL4 = value;
            }
        }
        public string CorrespondanceL2
        {
            get
            {
                return _CorrespondanceL2;
            }
            set
            {
                _CorrespondanceL2 = value;
            }
        }
        /// <summary>
        /// Last property of the class. Adding a new suffix or group means declaring both a field
        /// and a property here by hand, because nothing in this class generates or enumerates its
        /// members.
        /// </summary>
        public string CorrespondanceL1
        {
            get
            {
                return _CorrespondanceL1;
            }
            set
            {
                _CorrespondanceL1 = value;
            }
        }
    }
}
