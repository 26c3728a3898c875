/*
 * Carries the general section of a record as free-text strings: access details, miscellaneous
 * notes, options, heating maintenance, a signature text, a keys photo value and twenty generic
 * slots DATA1 to DATA20. There is no explicit constructor, so every field begins null, and each
 * property simply reads or writes its own backing field without checks or conversion. The only
 * shared state is the static Table_Z_EDL_General string, filled once for the whole type from
 * Erreurs.Langue.Lecture rather than written as a literal, so all instances see the same value.
 */
using System.ComponentModel.DataAnnotations;

namespace Torlavo.Virtualisation
{
    public class C_Z_EDL_General
    {
        #region propriete
        /// <summary>
        /// Backing fields are private and reached only through the matching properties below; no
        /// other member of this class writes them.
        /// </summary>
        private string _Info_Sup;
        private string _Code_Acces;

        private string _Divers;
        private string _Options;

        private string _Entretien_chauffage;

        /// <summary>
        /// The twenty DATA fields have no fixed meaning in this class; they are positional slots,
        /// so what DATA7 holds, for example, depends entirely on the code that fills and reads it,
        /// and swapping two slots changes what is stored where.
        /// </summary>
        private string _DATA1;
        private string _DATA2;
        private string _DATA3;
        private string _DATA4;
        private string _DATA5;
        private string _DATA6;
        private string _DATA7;
        private string _DATA8;
        private string _DATA9;
        private string _DATA10;
        private string _DATA11;
        private string _DATA12;
        private string _DATA13;
        private string _DATA14;
        private string _DATA15;
        private string _DATA16;
        private string _DATA17;
        private string _DATA18;
        private string _DATA19;
        private string _DATA20;

        private string _Texte_Signature;
        private string _PhotoTrousseaux;

       
        /// <summary>
        /// Static and public, so it is set when the type is first used, before any instance needs
        /// it; if the Lecture call throws, the failure shows up as a TypeInitializationException on
        /// first use of the class. As a writable field, any code can reassign it, and the new value
        /// is then seen by every caller.
        /// </summary>
        public static string Table_Z_EDL_General = Erreurs.Langue.Lecture (524, 6);

        #endregion
        /// <summary>
        /// Returns null when nothing has been assigned, so callers that concatenate or compare it
        /// must handle that case.
        /// </summary>
        public string Info_Sup
        {
            get
            {
                return _Info_Sup;
            }
            set
            {
                _Info_Sup = value;
            }
        }

        /// <summary>
        /// Stored and returned exactly as given, with no masking or formatting in this class.
        /// </summary>
        public string Code_Acces
        {
            get
            {
                return _Code_Acces;
            }
            set
            {
                _Code_Acces = value;
            }
        }

        /// <summary>
        /// Held like any other field; nothing here ties the signature text to the DATA slots or to
        /// PhotoTrousseaux.
        /// </summary>
        public string Texte_Signature
        {
            get
            {
                return _Texte_Signature;
            }
            set
            {
                _Texte_Signature = value;
            }
        }

        public string Divers
        {
            get
            {
                return _Divers;
            }
            set
            {
                _Divers = value;
            }
        }

        public string Options
        {
            get
            {
                return _Options;
            }
            set
            {
                _Options = value;
            }
        }

        public string Entretien_chauffage
        {
            get
            {
                return _Entretien_chauffage;
            }
            set
            {
                _Entretien_chauffage = value;
            }
        }

        /// <summary>
        /// Each DATAn property maps one-to-one to the field with the same number, so a value
        /// written through DATA1 is never visible through another slot.
        /// </summary>
        public string DATA1
        {
            get
            {
                return _DATA1;
            }
            set
            {
                _DATA1 = value;
            }

        }
        public string DATA2
        {
            get
            {
                return _DATA2;
            }
            set
            {
                _DATA2 = value;
            }

        }
        public string DATA3
        {
            get
            {
                return _DATA3;
            }
            set
            {
                _DATA3 = value;
            }

        }
        public string DATA4
        {
            get
            {
                return _DATA4;
            }
            set
            {
                _DATA4 = value;
            }

        }
        public string DATA5
        {
            get
            {
                return _DATA5;
            }
            set
            {
                _DATA5 = value;
            }

        }
        public string DATA6
        {
            get
            {
                return _DATA6;
            }
            set
            {
                _DATA6 = value;
            }

        }
        public string DATA7
        {
            get
            {
                return _DATA7;
            }
            set
            {
                _DATA7 = value;
            }

        }
        public string DATA8
        {
            get
            {
                return _DATA8;
            }
            set
            {
                _DATA8 = value;
            }

        }
        public string DATA9
        {
            get
            {
                return _DATA9;
            }
            set
            {
                _DATA9 = value;
            }

        }
        public string DATA10
        {
            get
            {
                return _DATA10;
            }
            set
            {
                _DATA10 = value;
            }

        }
        public string DATA11
        {
            get
            {
                return _DATA11;
            }
            set
            {
                _DATA11 = value;
            }

        }
        public string DATA12
        {
            get
            {
                return _DATA12;
            }
            set
            {
                _DATA12 = value;
            }

        }
        public string DATA13
        {
            get
            {
                return _DATA13;
            }
            set
            {
                _DATA13 = value;
            }

        }
        public string DATA14
        {
            get
            {
                return _DATA14;
            }
            set
            {
                _DATA14 = value;
            }

        }
        public string DATA15
        {
            get
            {
                return _DATA15;
            }
            set
            {
                _DATA15 = value;
            }

        }
        public string DATA16
        {
            get
            {
                return _DATA16;
            }
            set
            {
                _DATA16 = value;
            }

        }
        public string DATA17
        {
            get
            {
                return _DATA17;
            }
            set
            {
                _DATA17 = value;
            }

        }
        public string DATA18
        {
            get
            {
                return _DATA18;
            }
            set
            {
                _DATA18 = value;
            }

        }
        public string DATA19
        {
            get
            {
                return _DATA19;
            }
            set
            {
                _DATA19 = value;
            }

        }
        public string DATA20
        {
            get
            {
                return _DATA20;
            }
            set
            {
                _DATA20 = value;
            }

        }

        /// <summary>
        /// Holds the photo as a string; this class does not load, check or convert it, so its
        /// format is whatever the writer supplies.
        /// </summary>
        public string PhotoTrousseaux
        {
            get
            {
                return _PhotoTrousseaux;
            }
            set
            {
                _PhotoTrousseaux = value;
            }

        }
    }
}
