/*
 * Groups a set of static string slots and three parameterless methods in a Visual Basic–style
 * standard module. The two nested classes are plain holders. Each field starts as null, nothing in
 * this module writes to it, and any code in the assembly may read or replace it. The three methods
 * read none of those fields and each returns null, whatever order they are called in.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The StandardModule attribute lets Visual Basic callers use the members below without
    /// qualifying them by the module name; C# callers still qualify them.
    /// </summary>
    [StandardModule]
    internal sealed class Mdl_Traduction_Missions_Photos
    {
        /// <summary>
        /// Holds one static string per mission type in three parallel groups: unprefixed names,
        /// ZZ_US_ names and ZZ_ES_ names. Being static, each field has one value shared by the
        /// whole process, and the class keeps no instance state.
        /// </summary>
        internal class C_TypesPhotoPlan
        {
            /// <summary>
            /// Like every field in this class, this holds null until other code assigns it; C#
            /// string concatenation treats that null as empty, but calling Length or Equals on it
            /// throws.
            /// </summary>
            internal static string Amiante;

            internal static string Amiante_Strategie;

            internal static string Termites;

            internal static string Loi_Carrez;

            internal static string Plomb;

            internal static string PbEau;

            internal static string Assainissement;

            internal static string Piscine;

            internal static string Gaz;

            internal static string Electricité;

            internal static string DTG;

            internal static string DPE;

            internal static string PTZ;

            internal static string ERNMT;

            internal static string CertifHabilitabilite;

            internal static string Etat_des_lieux;

            internal static string Ascenseur;

            internal static string Radon;

            internal static string Incendie;

            /// <summary>
            /// IncendieDAFF exists only in the unprefixed group: the ZZ_US_ and ZZ_ES_ groups go
            /// straight from Incendie to Handicape, giving 44 unprefixed fields against 43 in each
            /// prefixed group.
            /// </summary>
            internal static string IncendieDAFF;

            internal static string Handicape;

            internal static string DPN;

            internal static string Infiltrométrie;

            internal static string Amiante_ApTvx;

            internal static string Déchets;

            internal static string Plomb_ApTvx;

            internal static string Amiante_Emp;

            internal static string Tantieme;

            internal static string Climatisation;

            internal static string Ctrl_Périod_Gaz;

            internal static string Risques_Pro;

            internal static string Ctrl_Périod_Elec;

            internal static string DPE_plus;

            internal static string Ctrl_Périod_Levage;

            internal static string Hotel;

            internal static string Logement_Décent;

            internal static string RT2012;

            internal static string MdlInterne;

            internal static string HomeInspection;

            internal static string HomeInspection4PT;

            internal static string HomeInspectionWind;

            internal static string DevSpe;

            internal static string Amiante_Hap;

            internal static string Mold;

            /// <summary>
            /// Start of the ZZ_US_ group, which repeats the unprefixed suffixes in the same order
            /// from Amiante to Mold, leaving out IncendieDAFF.
            /// </summary>
            internal static string ZZ_US_Amiante;

            internal static string ZZ_US_Amiante_Strategie;

            internal static string ZZ_US_Termites;

            internal static string ZZ_US_Loi_Carrez;

            internal static string ZZ_US_Plomb;

            internal static string ZZ_US_PbEau;

            internal static string ZZ_US_Assainissement;

            internal static string ZZ_US_Piscine;

            internal static string ZZ_US_Gaz;

            internal static string ZZ_US_Electricité;

            internal static string ZZ_US_DTG;

            internal static string ZZ_US_DPE;

            internal static string ZZ_US_PTZ;

            internal static string ZZ_US_ERNMT;

            internal static string ZZ_US_CertifHabilitabilite;

            internal static string ZZ_US_Etat_des_lieux;

            internal static string ZZ_US_Ascenseur;

            internal static string ZZ_US_Radon;

            internal static string ZZ_US_Incendie;

            internal static string ZZ_US_Handicape;

            internal static string ZZ_US_DPN;

            internal static string ZZ_US_Infiltrométrie;

            internal static string ZZ_US_Amiante_ApTvx;

            internal static string ZZ_US_Déchets;

            internal static string ZZ_US_Plomb_ApTvx;

            internal static string ZZ_US_Amiante_Emp;

            internal static string ZZ_US_Tantieme;

            internal static string ZZ_US_Climatisation;

            internal static string ZZ_US_Ctrl_Périod_Gaz;

            internal static string ZZ_US_Risques_Pro;

            internal static string ZZ_US_Ctrl_Périod_Elec;

            internal static string ZZ_US_DPE_plus;

            internal static string ZZ_US_Ctrl_Périod_Levage;

            internal static string ZZ_US_Hotel;

            internal static string ZZ_US_Logement_Décent;

            internal static string ZZ_US_RT2012;

            internal static string ZZ_US_MdlInterne;

            internal static string ZZ_US_HomeInspection;

            internal static string ZZ_US_HomeInspection4PT;

            internal static string ZZ_US_HomeInspectionWind;

            internal static string ZZ_US_DevSpe;

            internal static string ZZ_US_Amiante_Hap;

            internal static string ZZ_US_Mold;

            /// <summary>
            /// Start of the ZZ_ES_ group, matching the ZZ_US_ group suffix for suffix and in the
            /// same order; a mission type added to one group has no value in the others unless it
            /// is added there too.
            /// </summary>
            internal static string ZZ_ES_Amiante;

            internal static string ZZ_ES_Amiante_Strategie;

            internal static string ZZ_ES_Termites;

            internal static string ZZ_ES_Loi_Carrez;

            internal static string ZZ_ES_Plomb;

            internal static string ZZ_ES_PbEau;

            internal static string ZZ_ES_Assainissement;

            internal static string ZZ_ES_Piscine;

            internal static string ZZ_ES_Gaz;

            internal static string ZZ_ES_Electricité;

            internal static string ZZ_ES_DTG;

            internal static string ZZ_ES_DPE;

            internal static string ZZ_ES_PTZ;

            internal static string ZZ_ES_ERNMT;

            internal static string ZZ_ES_CertifHabilitabilite;

            internal static string ZZ_ES_Etat_des_lieux;

            internal static string ZZ_ES_Ascenseur;

            internal static string ZZ_ES_Radon;

            internal static string ZZ_ES_Incendie;

            internal static string ZZ_ES_Handicape;

            internal static string ZZ_ES_DPN;

            internal static string ZZ_ES_Infiltrométrie;

            internal static string ZZ_ES_Amiante_ApTvx;

            internal static string ZZ_ES_Déchets;

            internal static string ZZ_ES_Plomb_ApTvx;

            internal static string ZZ_ES_Amiante_Emp;

            internal static string ZZ_ES_Tantieme;

            internal static string ZZ_ES_Climatisation;

            internal static string ZZ_ES_Ctrl_Périod_Gaz;

            internal static string ZZ_ES_Risques_Pro;

            internal static string ZZ_ES_Ctrl_Périod_Elec;

            internal static string ZZ_ES_DPE_plus;

            internal static string ZZ_ES_Ctrl_Périod_Levage;

            internal static string ZZ_ES_Hotel;

            internal static string ZZ_ES_Logement_Décent;

            internal static string ZZ_ES_RT2012;

            internal static string ZZ_ES_MdlInterne;

            internal static string ZZ_ES_HomeInspection;

            internal static string ZZ_ES_HomeInspection4PT;

            internal static string ZZ_ES_HomeInspectionWind;

            internal static string ZZ_ES_DevSpe;

            internal static string ZZ_ES_Amiante_Hap;

            internal static string ZZ_ES_Mold;
        }

        /// <summary>
        /// Holds page and layer text slots under the prefixes FR_, US_ and ES_, each carrying the
        /// same 11 suffixes in the same order, 33 fields in all; like the mission-type holder,
        /// every field starts as null and is shared process-wide.
        /// </summary>
        internal class C_Plan_Photo_Txt_Starndards
        {
            /// <summary>
            /// First of the FR_ group, whose pattern is one Calque_ entry, five Photo_ entries,
            /// then five Prestation_ entries, repeated exactly under US_ and ES_.
            /// </summary>
            internal static string FR_Calque_Support_des_Calques;

            internal static string FR_Photo_Description;

            internal static string FR_Photo_Page_de_garde;

            internal static string FR_Photo_Page_de_garde_2D;

            internal static string FR_Photo_Page_de_garde_Axonometrie;

            internal static string FR_Photo_Amiante_Prelevement;

            internal static string FR_Prestation_General;

            internal static string FR_Prestation_DPE_Sans_Mension;

            internal static string FR_Prestation_DPE_Audit;

            internal static string FR_Prestation_Amiante_TVX;

            internal static string FR_Prestation_Parasites;

            /// <summary>
            /// US_ group; code that picks a field by prefix gets null here unless this group was
            /// filled as well as the FR_ one.
            /// </summary>
            internal static string US_Calque_Support_des_Calques;

            internal static string US_Photo_Description;

            internal static string US_Photo_Page_de_garde;

            internal static string US_Photo_Page_de_garde_2D;

            internal static string US_Photo_Page_de_garde_Axonometrie;

            internal static string US_Photo_Amiante_Prelevement;

            internal static string US_Prestation_General;

            internal static string US_Prestation_DPE_Sans_Mension;

            internal static string US_Prestation_DPE_Audit;

            internal static string US_Prestation_Amiante_TVX;

            internal static string US_Prestation_Parasites;

            /// <summary>
            /// ES_ group, last of the three; a new suffix has to be added to all three groups to
            /// keep them parallel.
            /// </summary>
            internal static string ES_Calque_Support_des_Calques;

            internal static string ES_Photo_Description;

            internal static string ES_Photo_Page_de_garde;

            internal static string ES_Photo_Page_de_garde_2D;

            internal static string ES_Photo_Page_de_garde_Axonometrie;

            internal static string ES_Photo_Amiante_Prelevement;

            internal static string ES_Prestation_General;

            internal static string ES_Prestation_DPE_Sans_Mension;

            internal static string ES_Prestation_DPE_Audit;

            internal static string ES_Prestation_Amiante_TVX;

            internal static string ES_Prestation_Parasites;
        }

        /// <summary>
        /// Takes no input and returns null on every call without reading either holder class, so
        /// the result never reflects field values assigned elsewhere; callers using it as text must
        /// guard against null.
        /// </summary>
        public static string Traduction_Presentation_keyWord()
        {
            return null;
        }

        /// <summary>
        /// Same shape as the presentation method: no parameters, no shared state touched, and a
        /// null result each time.
        /// </summary>
        public static string Traduction_Axonometrie_keyWord()
        {
            return null;
        }

        /// <summary>
        /// Also returns null, so the three methods behave identically and swapping calls between
        /// them changes nothing a caller can observe.
        /// </summary>
        public static string Traduction_Plan_2D_keyWord()
        {
            return null;
        }
    }
}
