/*
 * Holds lookup strings for photo plans: keys that identify each mission's plan type and standard
 * texts such as cover pages, descriptions and services, in one French set and two parallel sets
 * for UK/US and ES. Each foreign entry is built by putting a per-language prefix in front of the
 * matching French value, so an entry's language and its French key can both be read from a single
 * string. The outer class also exposes three keyword accessors, and each of them returns null. All
 * fields are static and initialised when their class is first used, so no setup or call order is
 * needed.
 */
using System.Windows.Forms;

using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Sealed and internal, so it is only used as a container inside this assembly; all of its
    /// members are static or nested, and no instance state is used.
    /// </summary>
    internal sealed class Mdl_Traduction_Missions_Photos
    {
        /// <summary>
        /// Returns null with no other work, so any caller must handle a null keyword for the
        /// presentation case.
        /// </summary>
        public static string Traduction_Presentation_keyWord()
        {
            return null;
        }

        /// <summary>
        /// Returns null, like the presentation accessor, so callers get no axonometry keyword
        /// string from it.
        /// </summary>
        public static string Traduction_Axonometrie_keyWord()
        {
            return null;
        }

        /// <summary>
        /// Returns null for the 2D plan keyword as well; callers that concatenate or compare this
        /// value must guard against null.
        /// </summary>
        public static string Traduction_Plan_2D_keyWord()
        {
            return null;
        }

        /// <summary>
        /// Table of plan-type keys, grouped by language. Within a group each field is one mission
        /// type, and the same field suffix across the FR, ZZ_US_ and ZZ_ES_ groups refers to the
        /// same mission. The fields are static and not readonly, so code in the assembly could
        /// reassign them at run time.
        /// </summary>
        internal class C_TypesPhotoPlan
        {
            // ██████████████ FR ██████████████
            internal static string Amiante = "ExPlan_Amiante";
            /// <summary>
            /// French values come in two forms: a bare "ExPlan_" key, or that key preceded by
            /// "Torlavo rédacteur:Amiante " and a space. Amiante itself above uses the bare form,
            /// while Amiante_Strategie uses the prefixed form.
            /// </summary>
            internal static string Amiante_Strategie = "Torlavo rédacteur:Amiante ExPlan_Amiante_Strategie";
            internal static string Termites = "ExPlan_Termites";
            internal static string Loi_Carrez = "Torlavo rédacteur:Amiante ExPlan_Loi_Carrez";
            internal static string Plomb = "ExPlan_Plomb";
            internal static string PbEau = "Torlavo rédacteur:Amiante ExPlan_PbEau";
            internal static string Assainissement = "ExPlan_Assainissement";
            internal static string Piscine = "ExPlan_Piscine";
            internal static string Gaz = "ExPlan_Gaz";
            internal static string Electricité = "ExPlan_Elec";

            internal static string DTG = "ExPlan_DTG";
            internal static string DPE = "ExPlan_DPE";
            internal static string PTZ = "ExPlan_PTZ";
            internal static string ERNMT = "ExPlan_ERNMT";
            /// <summary>
            /// Uses the prefixed form, like Loi_Carrez and PbEau; code that strips the prefix gets
            /// back the plain "ExPlan_CertifHabilitabilite" key.
            /// </summary>
            internal static string CertifHabilitabilite = "Torlavo rédacteur:Amiante ExPlan_CertifHabilitabilite";
            internal static string Etat_des_lieux = "ExPlan_Etat_des_Lieux";
            internal static string Ascenseur = "ExPlan_Ascenseur";
            internal static string Radon = "ExPlan_Radon";
            internal static string Incendie = "ExPlan_Incendie";
            /// <summary>
            /// The value ends in "Incendie_DAAF" while the field is named IncendieDAFF, so
            /// searching for the field name's spelling will not find this value text.
            /// </summary>
            internal static string IncendieDAFF = "Torlavo rédacteur:Amiante ExPlan_Incendie_DAAF";
            internal static string Handicape = "ExPlan_Handicape";
            /// <summary>
            /// DPN and Infiltrométrie both hold "ExPlan_PNO". Code that maps a value back to a
            /// mission therefore cannot tell these two apart.
            /// </summary>
            internal static string DPN = "ExPlan_PNO";
            internal static string Infiltrométrie = "ExPlan_PNO";
            internal static string Amiante_ApTvx="Torlavo rédacteur:Amiante ExPlan_Amiante_ApTvx";
            internal static string Déchets="Torlavo rédacteur:Amiante ExPlan_Déchets";
            internal static string Plomb_ApTvx="Torlavo rédacteur:Amiante ExPlan_Plomb_ApTvx";
            internal static string Amiante_Emp="Torlavo rédacteur:Amiante ExPlan_Amiante_Emp";
            /// <summary>
            /// The stored value keeps the accented "Tantième", even though the field name is
            /// written without the accent.
            /// </summary>
            internal static string Tantieme="Torlavo rédacteur:Amiante ExPlan_Tantième";
            internal static string Climatisation="ExPlan_Climatisation";

            internal static string Ctrl_Périod_Gaz="Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Gaz";
            internal static string Risques_Pro="Torlavo rédacteur:Amiante ExPlan_Risques_Pro";
            internal static string Ctrl_Périod_Elec="Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Elec";
            /// <summary>
            /// Holds the same "ExPlan_DPE" value as DPE, so both missions resolve to one plan key.
            /// </summary>
            internal static string DPE_plus="ExPlan_DPE";
            internal static string Ctrl_Périod_Levage="Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Levage";
            internal static string Hotel="ExPlan_Hotel";
            internal static string Logement_Décent="Torlavo rédacteur:Amiante ExPlan_Logement_Décent";

            internal static string RT2012="ExPlan_RT2012";
            internal static string MdlInterne="ExPlan_MdlInterne";
            /// <summary>
            /// HomeInspection, HomeInspection4PT and HomeInspectionWind all hold
            /// "ExPlan_HomeInspection"; a lookup by value returns the same key for all three
            /// variants.
            /// </summary>
            internal static string HomeInspection="ExPlan_HomeInspection";
            internal static string HomeInspection4PT="ExPlan_HomeInspection";
            internal static string HomeInspectionWind="ExPlan_HomeInspection";
            internal static string DevSpe="Torlavo rédacteur:Amiante ExPlan_DevSpe";
            internal static string Amiante_Hap="Torlavo rédacteur:Amiante ExPlan_Amiante_Hap";
            internal static string Mold="ExPlan_Mold";

            // ██████████████ UK/US  ██████████████
            internal static string ZZ_US_Amiante = "Torlavo rédacteur:MémeMotUS ExPlan_Amiante";
            /// <summary>
            /// Each US value is the French value of the same mission preceded by "Torlavo
            /// rédacteur:MémeMotUS " and a space. For example, the French PbEau is "Torlavo
            /// rédacteur:Amiante ExPlan_PbEau", so ZZ_US_PbEau becomes "Torlavo rédacteur:MémeMotUS
            /// Torlavo rédacteur:Amiante ExPlan_PbEau", with the language prefix first and the
            /// Amiante prefix second.
            /// </summary>
            internal static string ZZ_US_Amiante_Strategie = "Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Amiante_Strategie";
            internal static string ZZ_US_Termites = "Torlavo rédacteur:MémeMotUS ExPlan_Termites";
            /// <summary>
            /// Loi_Carrez is prefixed in French but only carries the US prefix here. Removing the
            /// US prefix gives "ExPlan_Loi_Carrez", not the French field's value.
            /// </summary>
            internal static string ZZ_US_Loi_Carrez = "Torlavo rédacteur:MémeMotUS ExPlan_Loi_Carrez";
            internal static string ZZ_US_Plomb = "Torlavo rédacteur:MémeMotUS ExPlan_Plomb";
            internal static string ZZ_US_PbEau = "Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_PbEau";
            internal static string ZZ_US_Assainissement = "Torlavo rédacteur:MémeMotUS ExPlan_Assainissement";
            internal static string ZZ_US_Piscine = "Torlavo rédacteur:MémeMotUS ExPlan_Piscine";
            internal static string ZZ_US_Gaz = "Torlavo rédacteur:MémeMotUS ExPlan_Gaz";
            internal static string ZZ_US_Electricité = "Torlavo rédacteur:MémeMotUS ExPlan_Elec";

            internal static string ZZ_US_DTG = "Torlavo rédacteur:MémeMotUS ExPlan_DTG";
            internal static string ZZ_US_DPE = "Torlavo rédacteur:MémeMotUS ExPlan_DPE";
            internal static string ZZ_US_PTZ = "Torlavo rédacteur:MémeMotUS ExPlan_PTZ";
            internal static string ZZ_US_ERNMT = "Torlavo rédacteur:MémeMotUS ExPlan_ERNMT";
            internal static string ZZ_US_CertifHabilitabilite = "Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_CertifHabilitabilite";
            internal static string ZZ_US_Etat_des_lieux = "Torlavo rédacteur:MémeMotUS ExPlan_Etat_des_Lieux";
            internal static string ZZ_US_Ascenseur = "Torlavo rédacteur:MémeMotUS ExPlan_Ascenseur";
            internal static string ZZ_US_Radon = "Torlavo rédacteur:MémeMotUS ExPlan_Radon";
            internal static string ZZ_US_Incendie = "Torlavo rédacteur:MémeMotUS ExPlan_Incendie";
            internal static string ZZ_US_Handicape = "Torlavo rédacteur:MémeMotUS ExPlan_Handicape";
            /// <summary>
            /// As in the French group, ZZ_US_DPN and ZZ_US_Infiltrométrie are equal strings.
            /// </summary>
            internal static string ZZ_US_DPN = "Torlavo rédacteur:MémeMotUS ExPlan_PNO";
            internal static string ZZ_US_Infiltrométrie = "Torlavo rédacteur:MémeMotUS ExPlan_PNO";
            internal static string ZZ_US_Amiante_ApTvx="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Amiante_ApTvx";
            internal static string ZZ_US_Déchets="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Déchets";
            internal static string ZZ_US_Plomb_ApTvx="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Plomb_ApTvx";
            internal static string ZZ_US_Amiante_Emp="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Amiante_Emp";
            internal static string ZZ_US_Tantieme="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Tantième";
            internal static string ZZ_US_Climatisation="Torlavo rédacteur:MémeMotUS ExPlan_Climatisation";

            internal static string ZZ_US_Ctrl_Périod_Gaz="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Gaz";
            internal static string ZZ_US_Risques_Pro="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Risques_Pro";
            internal static string ZZ_US_Ctrl_Périod_Elec="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Elec";
            internal static string ZZ_US_DPE_plus="Torlavo rédacteur:MémeMotUS ExPlan_DPE";
            internal static string ZZ_US_Ctrl_Périod_Levage="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Levage";
            /// <summary>
            /// Holds the bare "ExPlan_Hotel" with no US prefix, so its value is identical to the
            /// French Hotel entry.
            /// </summary>
            internal static string ZZ_US_Hotel="ExPlan_Hotel";
            internal static string ZZ_US_Logement_Décent="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Logement_Décent";

            internal static string ZZ_US_RT2012="Torlavo rédacteur:MémeMotUS ExPlan_RT2012";
            /// <summary>
            /// MdlInterne has no US prefix, and neither do ZZ_US_HomeInspection and ZZ_US_Mold
            /// below. These entries equal their French values, so the language cannot be read from
            /// the string.
            /// </summary>
            internal static string ZZ_US_MdlInterne="ExPlan_MdlInterne";
            internal static string ZZ_US_HomeInspection="ExPlan_HomeInspection";
            /// <summary>
            /// The 4PT and Wind variants carry the US prefix while ZZ_US_HomeInspection above does
            /// not, so the three variants are no longer equal in this group.
            /// </summary>
            internal static string ZZ_US_HomeInspection4PT="Torlavo rédacteur:MémeMotUS ExPlan_HomeInspection";
            internal static string ZZ_US_HomeInspectionWind="Torlavo rédacteur:MémeMotUS ExPlan_HomeInspection";
            internal static string ZZ_US_DevSpe="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_DevSpe";
            internal static string ZZ_US_Amiante_Hap="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Amiante_Hap";
            internal static string ZZ_US_Mold="ExPlan_Mold";

            // ██████████████ ES ██████████████
            internal static string ZZ_ES_Amiante = "Torlavo rédacteur:MémeMotES ExPlan_Amiante";
            /// <summary>
            /// ES entries follow the same pattern as US, using "Torlavo rédacteur:MémeMotES " as
            /// the leading prefix. For example, ZZ_ES_Amiante_Strategie is "Torlavo
            /// rédacteur:MémeMotES " followed by the French Amiante_Strategie value.
            /// </summary>
            internal static string ZZ_ES_Amiante_Strategie = "Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Amiante_Strategie";
            internal static string ZZ_ES_Termites = "Torlavo rédacteur:MémeMotES ExPlan_Termites";
            internal static string ZZ_ES_Loi_Carrez = "Torlavo rédacteur:MémeMotES ExPlan_Loi_Carrez";
            internal static string ZZ_ES_Plomb = "Torlavo rédacteur:MémeMotES ExPlan_Plomb";
            internal static string ZZ_ES_PbEau = "Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_PbEau";
            internal static string ZZ_ES_Assainissement = "Torlavo rédacteur:MémeMotES ExPlan_Assainissement";
            internal static string ZZ_ES_Piscine = "Torlavo rédacteur:MémeMotES ExPlan_Piscine";
            internal static string ZZ_ES_Gaz = "Torlavo rédacteur:MémeMotES ExPlan_Gaz";
            internal static string ZZ_ES_Electricité = "Torlavo rédacteur:MémeMotES ExPlan_Elec";
            internal static string ZZ_ES_DTG = "Torlavo rédacteur:MémeMotES ExPlan_DTG";
            internal static string ZZ_ES_DPE = "Torlavo rédacteur:MémeMotES ExPlan_DPE";
            internal static string ZZ_ES_PTZ = "Torlavo rédacteur:MémeMotES ExPlan_PTZ";
            internal static string ZZ_ES_ERNMT = "Torlavo rédacteur:MémeMotES ExPlan_ERNMT";
            internal static string ZZ_ES_CertifHabilitabilite = "Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_CertifHabilitabilite";
            internal static string ZZ_ES_Etat_des_lieux = "Torlavo rédacteur:MémeMotES ExPlan_Etat_des_Lieux";
            internal static string ZZ_ES_Ascenseur = "Torlavo rédacteur:MémeMotES ExPlan_Ascenseur";
            internal static string ZZ_ES_Radon = "Torlavo rédacteur:MémeMotES ExPlan_Radon";
            internal static string ZZ_ES_Incendie = "Torlavo rédacteur:MémeMotES ExPlan_Incendie";
            internal static string ZZ_ES_Handicape = "Torlavo rédacteur:MémeMotES ExPlan_Handicape";
            /// <summary>
            /// ZZ_ES_DPN and ZZ_ES_Infiltrométrie share the value "Torlavo rédacteur:MémeMotES
            /// ExPlan_PNO".
            /// </summary>
            internal static string ZZ_ES_DPN = "Torlavo rédacteur:MémeMotES ExPlan_PNO";
            internal static string ZZ_ES_Infiltrométrie = "Torlavo rédacteur:MémeMotES ExPlan_PNO";
            internal static string ZZ_ES_Amiante_ApTvx="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Amiante_ApTvx";
            internal static string ZZ_ES_Déchets="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Déchets";
            internal static string ZZ_ES_Plomb_ApTvx="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Plomb_ApTvx";
            internal static string ZZ_ES_Amiante_Emp="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Amiante_Emp";
            internal static string ZZ_ES_Tantieme="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Tantième";
            internal static string ZZ_ES_Climatisation="Torlavo rédacteur:MémeMotES ExPlan_Climatisation";

            internal static string ZZ_ES_Ctrl_Périod_Gaz="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Gaz";
            internal static string ZZ_ES_Risques_Pro="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Risques_Pro";
            internal static string ZZ_ES_Ctrl_Périod_Elec="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Elec";
            /// <summary>
            /// Equal to ZZ_ES_DPE, in the same way as DPE_plus in the other groups.
            /// </summary>
            internal static string ZZ_ES_DPE_plus="Torlavo rédacteur:MémeMotES ExPlan_DPE";
            internal static string ZZ_ES_Ctrl_Périod_Levage="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Ctrl_Périod_Levage";
            /// <summary>
            /// No ES prefix here, so this value equals both the French and the US Hotel entries.
            /// </summary>
            internal static string ZZ_ES_Hotel="ExPlan_Hotel";
            internal static string ZZ_ES_Logement_Décent="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Logement_Décent";

            internal static string ZZ_ES_RT2012="Torlavo rédacteur:MémeMotES ExPlan_RT2012";
            /// <summary>
            /// The unprefixed ES entries are MdlInterne, HomeInspection4PT, HomeInspectionWind and
            /// Mold. Of the three HomeInspection fields, only ZZ_ES_HomeInspection carries the
            /// prefix, which is the opposite of the US group.
            /// </summary>
            internal static string ZZ_ES_MdlInterne="ExPlan_MdlInterne";
            internal static string ZZ_ES_HomeInspection="Torlavo rédacteur:MémeMotES ExPlan_HomeInspection";
            internal static string ZZ_ES_HomeInspection4PT="ExPlan_HomeInspection";
            internal static string ZZ_ES_HomeInspectionWind="ExPlan_HomeInspection";
            internal static string ZZ_ES_DevSpe="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_DevSpe";
            internal static string ZZ_ES_Amiante_Hap="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Amiante_Hap";
            /// <summary>
            /// Same bare value as the French and US Mold entries.
            /// </summary>
            internal static string ZZ_ES_Mold="ExPlan_Mold";
        }

        /// <summary>
        /// Standard text keys for photo plans, grouped by language with FR_, US_ and ES_ field
        /// prefixes. They cover the layer support name, photo descriptions, cover-page photos and
        /// service plan keys, and they follow the same value-prefixing rules as the plan-type
        /// table.
        /// </summary>
        internal class C_Plan_Photo_Txt_Starndards
        {
            // ██████████████ FR ██████████████
            internal static string FR_Calque_Support_des_Calques="Support des Calques";

            /// <summary>
            /// Plain text with no prefix; US_Photo_Description below has the same value, so FR and
            /// US give identical description labels.
            /// </summary>
            internal static string FR_Photo_Description="Descriptif";
            /// <summary>
            /// The three cover-page keys differ only by suffix, naming the general, 2D and
            /// axonometry cover photos.
            /// </summary>
            internal static string FR_Photo_Page_de_garde="Photo_Page_de_garde";
            internal static string FR_Photo_Page_de_garde_2D="Photo_Page_de_garde_2D";
            internal static string FR_Photo_Page_de_garde_Axonometrie="Photo_Page_de_garde_Axonometrie";
            internal static string FR_Photo_Amiante_Prelevement="Torlavo rédacteur:Amiante Photo_Amiante_Prelevement";

            /// <summary>
            /// Service keys: the general key is bare in French, and the specific services add the
            /// Amiante prefix.
            /// </summary>
            internal static string FR_Prestation_General="ExPlan_Prestation";
            /// <summary>
            /// The field name is spelled "Sans_Mension", but its value ends in "Sans_Mention".
            /// </summary>
            internal static string FR_Prestation_DPE_Sans_Mension="Torlavo rédacteur:Amiante ExPlan_DPE_Sans_Mention";
            internal static string FR_Prestation_DPE_Audit="Torlavo rédacteur:Amiante ExPlan_DPE_Audit";
            internal static string FR_Prestation_Amiante_TVX="Torlavo rédacteur:Amiante ExPlan_Amiante_Travaux";
            internal static string FR_Prestation_Parasites="Torlavo rédacteur:Amiante ExPlan_Prestation_Parasites";

            // ██████████████ UK/US  ██████████████
            internal static string US_Calque_Support_des_Calques="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante Support des Calques";

            internal static string US_Photo_Description="Descriptif";
            /// <summary>
            /// The separator after the US prefix here is "!" rather than the space used by every
            /// other prefixed entry, and the Amiante prefix is absent.
            /// </summary>
            internal static string US_Photo_Page_de_garde="Torlavo rédacteur:MémeMotUS!Photo_Page_de_garde";
            /// <summary>
            /// Unlike FR_Photo_Page_de_garde_2D, which is bare, this value has both the US and the
            /// Amiante prefixes before the key.
            /// </summary>
            internal static string US_Photo_Page_de_garde_2D="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante Photo_Page_de_garde_2D";
            internal static string US_Photo_Page_de_garde_Axonometrie="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante Photo_Page_de_garde_Axonometrie";
            internal static string US_Photo_Amiante_Prelevement="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante Photo_Amiante_Prelevement";

            /// <summary>
            /// Every US service key has both prefixes, including the general key, which is bare in
            /// French.
            /// </summary>
            internal static string US_Prestation_General="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Prestation";
            internal static string US_Prestation_DPE_Sans_Mension="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_DPE_Sans_Mention";
            internal static string US_Prestation_DPE_Audit="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_DPE_Audit";
            internal static string US_Prestation_Amiante_TVX="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Amiante_Travaux";
            internal static string US_Prestation_Parasites="Torlavo rédacteur:MémeMotUS Torlavo rédacteur:Amiante ExPlan_Prestation_Parasites";

            // ██████████████ ES ██████████████
            internal static string ES_Calque_Support_des_Calques="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante Support des Calques";

            /// <summary>
            /// Unlike the French and US description, which are plain "Descriptif", the ES value
            /// carries both the ES and Amiante prefixes.
            /// </summary>
            internal static string ES_Photo_Description="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante Descriptif";
            /// <summary>
            /// Only the ES prefix is used here; the 2D and axonometry cover entries below also add
            /// the Amiante prefix.
            /// </summary>
            internal static string ES_Photo_Page_de_garde="Torlavo rédacteur:MémeMotES Photo_Page_de_garde";
            internal static string ES_Photo_Page_de_garde_2D="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante Photo_Page_de_garde_2D";
            internal static string ES_Photo_Page_de_garde_Axonometrie="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante Photo_Page_de_garde_Axonometrie";
            internal static string ES_Photo_Amiante_Prelevement="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante Photo_Amiante_Prelevement";

            /// <summary>
            /// ES service keys mirror the US ones, with the ES prefix in place of the US one ahead
            /// of the Amiante prefix.
            /// </summary>
            internal static string ES_Prestation_General="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Prestation";
            internal static string ES_Prestation_DPE_Sans_Mension="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_DPE_Sans_Mention";
            internal static string ES_Prestation_DPE_Audit="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_DPE_Audit";
            internal static string ES_Prestation_Amiante_TVX="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Amiante_Travaux";
            /// <summary>
            /// Last ES entry; it pairs with FR_Prestation_Parasites by suffix.
            /// </summary>
            internal static string ES_Prestation_Parasites="Torlavo rédacteur:MémeMotES Torlavo rédacteur:Amiante ExPlan_Prestation_Parasites";
        }
    }
}
