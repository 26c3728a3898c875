/*
 * Holds one record of text values keyed by an integer Id, with no logic of its own: every value is
 * a plain string field exposed through a get/set property that reads or writes that field
 * directly. Nothing here validates, converts, links or orders the values, so any rules about their
 * content or their consistency with one another must be kept by the code that fills and reads an
 * instance.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class has no constructor and no methods, so an instance starts with Id at 0 and every
    /// string at null until a caller assigns it. Two instances with the same Id are not treated as
    /// equal, because no equality override is declared.
    /// </summary>
    public class C_Z_ERNT_General
    {
        /// <summary>
        /// Backing store for Id. It stays 0 on a new instance, so code that treats 0 as "not yet
        /// saved" or "unknown" gets that meaning only from the default value.
        /// </summary>
        int _Id;

        /// <summary>
        /// Each string field has no initializer, so it reads as null rather than an empty string
        /// until it is set. A reader that concatenates or compares these values must handle null.
        /// </summary>
        string _Data_1;
        string _Data_2;
        string _Data_3;
        string _Data_4;
        string _Data_5;
        string _Data_6;
        string _Data_7;
        string _Data_8;
        string _Data_9;
        string _Data_10;
        string _Data_11;
        string _Data_12;
        string _Data_13;
        string _Data_14;
        string _Data_15;
        string _Data_16;
        string _Data_17;
        string _Data_18;
        string _Data_19;
        string _Data_20;
        string _Data_21;
        string _Data_22;
        string _Data_23;
        string _Data_24;
        string _Data_25;
        string _Data_26;
        string _Data_27;
        string _Data_28;
        string _Data_29;
        string _Data_30;
        /// <summary>
        /// Although the name suggests a date, the value is kept as a string and never parsed.
        /// Whatever text the caller stores, in whatever format, comes back unchanged, and sorting
        /// on it sorts text rather than dates.
        /// </summary>
        string _PprnDate;
        string _Data_31;
        string _Data_32;
        string _Data_33;
        string _Data_34;
        string _Data_35;
        string _Data_36;
        string _Data_37;
        string _Data_38;
        string _Data_39;
        string _Data_40;
        string _Data_41;
        string _Data_42;
        string _Data_43;
        string _Data_44;
        string _Data_45;
        string _Data_46;
        string _Data_47;
        string _Data_48;
        string _Data_49;
        string _Data_50;
        string _Data_51;
        string _Data_52;
        string _Data_53;
        string _Data_54;
        string _Data_55;
        string _Data_56;
        string _Data_57;
        string _Data_58;
        string _Data_59;
        string _Data_60;
        string _Data_61;
        string _Data_62;
        string _Data_63;
        string _Data_64;
        string _Data_65;
        string _PprmDate;
        string _Data_66;
        string _Data_67;
        string _Data_68;
        string _Data_69;
        string _PPRtImmeubleExpropriation;
        string _Data_70;
        string _Data_71;
        string _Data_72;
        string _PPrtInformationJointe;
        string _Data_73;
        string _Data_74;
        string _Data_75;
        string _Data_76;
        string _Data_77;
        /// <summary>
        /// The numbered series jumps from _Data_77 to _Data_80. Code that builds member names by
        /// counting from 1 upward cannot assume an unbroken run.
        /// </summary>
        string _Data_80;
        string _Data_81;
        string _Data_82;
        string _Data_83;
        string _Data_84;
        string _Data_85;
        /// <summary>
        /// The two search-date fields are independent strings. Setting one does not change the
        /// other, and neither is checked to be a date.
        /// </summary>
        string _Date_recherche_ERNMT;
        string _Date_recherche_ERNMT_PEB;
        string _ERNT_Type_recherche_ERPS;
        string _ERNT_Type_recherche_ICPE;
        string _ERNT_Type_recherche;
        /// <summary>
        /// These checkbox-style values are strings, not booleans. Any text can be stored, so the
        /// meaning of values such as "True", "1" or an empty string depends entirely on the callers
        /// that write and read them.
        /// </summary>
        string _Chk_Manuel_ajouter_images_zoom;
        string _Chk_Manuel_ajouter_images_arretes;
        string _Editeur_en_ligne;
        string _Radon;
        string _PEB_Communne;
        string _PEB_Immeuble;
        string _PEB_arrete_num;
        string _PEB_arrete_date;
        string _PEB_arrete_MAJdate_chk;
        string _PEB_arrete_MAJdate;
        string _PEB_immeuble_revise;
        string _PEB_immeuble_Approuve;
        string _PEB_immeuble_Date;
        string _PEB_immeuble_Nom;
        string _PEB_immeuble_TravauxPrescris;
        string _PEB_immeuble_TravauxRealise;
        string _PEB_immeubleAutre;
        string _PEB_immeuble_reviseAutre;
        string _PEB_immeuble_ApprouveAutre;
        string _PEB_immeuble_DateAutre;
        string _PEB_immeuble_NomAutre;
        /// <summary>
        /// The four zone values are separate strings with no exclusivity between them. Setting one
        /// zone does not clear the others, so several can be filled at once.
        /// </summary>
        string _PEB_ZA;
        string _PEB_ZB;
        string _PEB_ZC;
        string _PEB_ZD;
        string _PEB_immeuble_Documents;
        /// <summary>
        /// _Data_86 and _Data_87 are declared here, after the other group of fields. Their
        /// properties, however, appear straight after Data_85, so field order and property order
        /// differ for these two.
        /// </summary>
        string _Data_86;
        string _Data_87;
        /// <summary>
        /// The five TraitCote flags are stored independently as strings. No combination is
        /// enforced, so, for example, a demolition flag can be set while the exposed-zone flag is
        /// empty.
        /// </summary>
        string _Chk_Informations_TraitCote_Commune_exposee;
        string _Chk_Informations_TraitCote_Zone_NC;
        string _Chk_Informations_TraitCote_Zone_exposee;
        string _Chk_Informations_TraitCote_Prescription;
        string _Chk_Informations_TraitCote_Demolition;
        string _chkOLD;
        string _Txt_Manuel_Sismique_Extrait;
        string _Txt_Manuel_Radon_Extrait;
        string _Txt_Manuel_RTC_Extrait;

        /// <summary>
        /// Every property from here on is a direct pass-through to its field, with no validation,
        /// trimming or change notification. Assigning null or an empty string is accepted and
        /// simply overwrites the stored value.
        /// </summary>
        public int Id { get => _Id; set => _Id = value; }
        public string Data_1 { get => _Data_1; set => _Data_1 = value; }
        public string Data_2 { get => _Data_2; set => _Data_2 = value; }
        public string Data_3 { get => _Data_3; set => _Data_3 = value; }
        public string Data_4 { get => _Data_4; set => _Data_4 = value; }
        public string Data_5 { get => _Data_5; set => _Data_5 = value; }
        public string Data_6 { get => _Data_6; set => _Data_6 = value; }
        public string Data_7 { get => _Data_7; set => _Data_7 = value; }
        public string Data_8 { get => _Data_8; set => _Data_8 = value; }
        public string Data_9 { get => _Data_9; set => _Data_9 = value; }
        public string Data_10 { get => _Data_10; set => _Data_10 = value; }
        public string Data_11 { get => _Data_11; set => _Data_11 = value; }
        public string Data_12 { get => _Data_12; set => _Data_12 = value; }
        public string Data_13 { get => _Data_13; set => _Data_13 = value; }
        public string Data_14 { get => _Data_14; set => _Data_14 = value; }
        public string Data_15 { get => _Data_15; set => _Data_15 = value; }
        public string Data_16 { get => _Data_16; set => _Data_16 = value; }
        public string Data_17 { get => _Data_17; set => _Data_17 = value; }
        public string Data_18 { get => _Data_18; set => _Data_18 = value; }
        public string Data_19 { get => _Data_19; set => _Data_19 = value; }
        public string Data_20 { get => _Data_20; set => _Data_20 = value; }
        public string Data_21 { get => _Data_21; set => _Data_21 = value; }
        public string Data_22 { get => _Data_22; set => _Data_22 = value; }
        public string Data_23 { get => _Data_23; set => _Data_23 = value; }
        public string Data_24 { get => _Data_24; set => _Data_24 = value; }
        public string Data_25 { get => _Data_25; set => _Data_25 = value; }
        public string Data_26 { get => _Data_26; set => _Data_26 = value; }
        public string Data_27 { get => _Data_27; set => _Data_27 = value; }
        public string Data_28 { get => _Data_28; set => _Data_28 = value; }
        public string Data_29 { get => _Data_29; set => _Data_29 = value; }
        public string Data_30 { get => _Data_30; set => _Data_30 = value; }
        /// <summary>
        /// PprnDate reads and writes _PprnDate unchanged. It is declared between Data_30 and
        /// Data_31, matching the field order, so the date-named value breaks the numbered sequence
        /// at this point.
        /// </summary>
        public string PprnDate { get => _PprnDate; set => _PprnDate = value; }
        public string Data_31 { get => _Data_31; set => _Data_31 = value; }
        public string Data_32 { get => _Data_32; set => _Data_32 = value; }
        public string Data_33 { get => _Data_33; set => _Data_33 = value; }
        public string Data_34 { get => _Data_34; set => _Data_34 = value; }
        public string Data_35 { get => _Data_35; set => _Data_35 = value; }
        public string Data_36 { get => _Data_36; set => _Data_36 = value; }
        public string Data_37 { get => _Data_37; set => _Data_37 = value; }
        public string Data_38 { get => _Data_38; set => _Data_38 = value; }
        public string Data_39 { get => _Data_39; set => _Data_39 = value; }
        public string Data_40 { get => _Data_40; set => _Data_40 = value; }
        public string Data_41 { get => _Data_41; set => _Data_41 = value; }
        public string Data_42 { get => _Data_42; set => _Data_42 = value; }
        public string Data_43 { get => _Data_43; set => _Data_43 = value; }
        public string Data_44 { get => _Data_44; set => _Data_44 = value; }
        public string Data_45 { get => _Data_45; set => _Data_45 = value; }
        public string Data_46 { get => _Data_46; set => _Data_46 = value; }
        public string Data_47 { get => _Data_47; set => _Data_47 = value; }
        public string Data_48 { get => _Data_48; set => _Data_48 = value; }
        public string Data_49 { get => _Data_49; set => _Data_49 = value; }
        public string Data_50 { get => _Data_50; set => _Data_50 = value; }
        public string Data_51 { get => _Data_51; set => _Data_51 = value; }
        public string Data_52 { get => _Data_52; set => _Data_52 = value; }
        public string Data_53 { get => _Data_53; set => _Data_53 = value; }
        public string Data_54 { get => _Data_54; set => _Data_54 = value; }
        public string Data_55 { get => _Data_55; set => _Data_55 = value; }
        public string Data_56 { get => _Data_56; set => _Data_56 = value; }
        public string Data_57 { get => _Data_57; set => _Data_57 = value; }
        public string Data_58 { get => _Data_58; set => _Data_58 = value; }
        public string Data_59 { get => _Data_59; set => _Data_59 = value; }
        public string Data_60 { get => _Data_60; set => _Data_60 = value; }
        public string Data_61 { get => _Data_61; set => _Data_61 = value; }
        public string Data_62 { get => _Data_62; set => _Data_62 = value; }
        public string Data_63 { get => _Data_63; set => _Data_63 = value; }
        public string Data_64 { get => _Data_64; set => _Data_64 = value; }
        public string Data_65 { get => _Data_65; set => _Data_65 = value; }
        /// <summary>
        /// PprmDate is likewise free text, returned exactly as stored, with no parsing or format
        /// check on either get or set.
        /// </summary>
        public string PprmDate { get => _PprmDate; set => _PprmDate = value; }
        public string Data_66 { get => _Data_66; set => _Data_66 = value; }
        public string Data_67 { get => _Data_67; set => _Data_67 = value; }
        public string Data_68 { get => _Data_68; set => _Data_68 = value; }
        public string Data_69 { get => _Data_69; set => _Data_69 = value; }
        /// <summary>
        /// These named PPRt values sit among the numbered properties in the same relative positions
        /// as their fields.
        /// </summary>
        public string PPRtImmeubleExpropriation { get => _PPRtImmeubleExpropriation; set => _PPRtImmeubleExpropriation = value; }
        public string Data_70 { get => _Data_70; set => _Data_70 = value; }
        public string Data_71 { get => _Data_71; set => _Data_71 = value; }
        public string Data_72 { get => _Data_72; set => _Data_72 = value; }
        public string PPrtInformationJointe { get => _PPrtInformationJointe; set => _PPrtInformationJointe = value; }
        public string Data_73 { get => _Data_73; set => _Data_73 = value; }
        public string Data_74 { get => _Data_74; set => _Data_74 = value; }
        public string Data_75 { get => _Data_75; set => _Data_75 = value; }
        public string Data_76 { get => _Data_76; set => _Data_76 = value; }
        public string Data_77 { get => _Data_77; set => _Data_77 = value; }
        /// <summary>
        /// Data_80 follows Data_77 directly, mirroring the jump in the field numbering.
        /// </summary>
        public string Data_80 { get => _Data_80; set => _Data_80 = value; }
        public string Data_81 { get => _Data_81; set => _Data_81 = value; }
        public string Data_82 { get => _Data_82; set => _Data_82 = value; }
        public string Data_83 { get => _Data_83; set => _Data_83 = value; }
        public string Data_84 { get => _Data_84; set => _Data_84 = value; }
        public string Data_85 { get => _Data_85; set => _Data_85 = value; }
        /// <summary>
        /// Data_86 and Data_87 are listed here, before the search-date properties, even though
        /// their fields come after the PEB fields.
        /// </summary>
        public string Data_86 { get => _Data_86; set => _Data_86 = value; }
        public string Data_87 { get => _Data_87; set => _Data_87 = value; }
        public string Date_recherche_ERNMT { get => _Date_recherche_ERNMT; set => _Date_recherche_ERNMT = value; }
        public string Date_recherche_ERNMT_PEB { get => _Date_recherche_ERNMT_PEB; set => _Date_recherche_ERNMT_PEB = value; }
        public string ERNT_Type_recherche_ERPS { get => _ERNT_Type_recherche_ERPS; set => _ERNT_Type_recherche_ERPS = value; }
        public string ERNT_Type_recherche_ICPE { get => _ERNT_Type_recherche_ICPE; set => _ERNT_Type_recherche_ICPE = value; }
        /// <summary>
        /// ERNT_Type_recherche and its ERPS and ICPE variants are three unrelated storage slots.
        /// Writing one never affects the others.
        /// </summary>
        public string ERNT_Type_recherche { get => _ERNT_Type_recherche; set => _ERNT_Type_recherche = value; }
        public string Chk_Manuel_ajouter_images_zoom { get => _Chk_Manuel_ajouter_images_zoom; set => _Chk_Manuel_ajouter_images_zoom = value; }
        public string Chk_Manuel_ajouter_images_arretes { get => _Chk_Manuel_ajouter_images_arretes; set => _Chk_Manuel_ajouter_images_arretes = value; }
        public string Editeur_en_ligne { get => _Editeur_en_ligne; set => _Editeur_en_ligne = value; }
        public string Radon { get => _Radon; set => _Radon = value; }
        public string PEB_Communne { get => _PEB_Communne; set => _PEB_Communne = value; }
        public string PEB_Immeuble { get => _PEB_Immeuble; set => _PEB_Immeuble = value; }
        public string PEB_arrete_num { get => _PEB_arrete_num; set => _PEB_arrete_num = value; }
        public string PEB_arrete_date { get => _PEB_arrete_date; set => _PEB_arrete_date = value; }
        /// <summary>
        /// The MAJdate check value and the MAJdate value are not tied together. The date can be
        /// filled while the check value is empty, and the reverse, unless callers keep them in
        /// step.
        /// </summary>
        public string PEB_arrete_MAJdate_chk { get => _PEB_arrete_MAJdate_chk; set => _PEB_arrete_MAJdate_chk = value; }
        public string PEB_arrete_MAJdate { get => _PEB_arrete_MAJdate; set => _PEB_arrete_MAJdate = value; }
        public string PEB_immeuble_revise { get => _PEB_immeuble_revise; set => _PEB_immeuble_revise = value; }
        public string PEB_immeuble_Approuve { get => _PEB_immeuble_Approuve; set => _PEB_immeuble_Approuve = value; }
        public string PEB_immeuble_Date { get => _PEB_immeuble_Date; set => _PEB_immeuble_Date = value; }
        public string PEB_immeuble_Nom { get => _PEB_immeuble_Nom; set => _PEB_immeuble_Nom = value; }
        public string PEB_immeuble_TravauxPrescris { get => _PEB_immeuble_TravauxPrescris; set => _PEB_immeuble_TravauxPrescris = value; }
        public string PEB_immeuble_TravauxRealise { get => _PEB_immeuble_TravauxRealise; set => _PEB_immeuble_TravauxRealise = value; }
        /// <summary>
        /// Each "Autre" property mirrors a PEB_immeuble property by name but stores a separate
        /// value. Copying between the pair is left to the caller.
        /// </summary>
        public string PEB_immeubleAutre { get => _PEB_immeubleAutre; set => _PEB_immeubleAutre = value; }
        public string PEB_immeuble_reviseAutre { get => _PEB_immeuble_reviseAutre; set => _PEB_immeuble_reviseAutre = value; }
        public string PEB_immeuble_ApprouveAutre { get => _PEB_immeuble_ApprouveAutre; set => _PEB_immeuble_ApprouveAutre = value; }
        public string PEB_immeuble_DateAutre { get => _PEB_immeuble_DateAutre; set => _PEB_immeuble_DateAutre = value; }
        public string PEB_immeuble_NomAutre { get => _PEB_immeuble_NomAutre; set => _PEB_immeuble_NomAutre = value; }
        /// <summary>
        /// PEB_ZA through PEB_ZD get and set their own fields only, so choosing one zone through
        /// these properties does not reset the other three.
        /// </summary>
        public string PEB_ZA { get => _PEB_ZA; set => _PEB_ZA = value; }
        public string PEB_ZB { get => _PEB_ZB; set => _PEB_ZB = value; }
        public string PEB_ZC { get => _PEB_ZC; set => _PEB_ZC = value; }
        public string PEB_ZD { get => _PEB_ZD; set => _PEB_ZD = value; }
        public string PEB_immeuble_Documents { get => _PEB_immeuble_Documents; set => _PEB_immeuble_Documents = value; }
        /// <summary>
        /// Each TraitCote property maps one-to-one to its own field, with no derived or combined
        /// value computed from the set.
        /// </summary>
        public string Chk_Informations_TraitCote_Commune_exposee { get => _Chk_Informations_TraitCote_Commune_exposee; set => _Chk_Informations_TraitCote_Commune_exposee = value; }
        public string Chk_Informations_TraitCote_Zone_NC { get => _Chk_Informations_TraitCote_Zone_NC; set => _Chk_Informations_TraitCote_Zone_NC = value; }
        public string Chk_Informations_TraitCote_Zone_exposee { get => _Chk_Informations_TraitCote_Zone_exposee; set => _Chk_Informations_TraitCote_Zone_exposee = value; }
        public string Chk_Informations_TraitCote_Prescription { get => _Chk_Informations_TraitCote_Prescription; set => _Chk_Informations_TraitCote_Prescription = value; }
        public string Chk_Informations_TraitCote_Demolition { get => _Chk_Informations_TraitCote_Demolition; set => _Chk_Informations_TraitCote_Demolition = value; }
        /// <summary>
        /// chkOLD uses a lowercase name, unlike the other properties. Code that looks up members by
        /// name with case-sensitive matching must use this exact casing.
        /// </summary>
        public string chkOLD { get => _chkOLD; set => _chkOLD = value; }
        /// <summary>
        /// The three Txt_Manuel values are free text of unlimited length as far as this class is
        /// concerned. No size or content check is made when they are set.
        /// </summary>
        public string Txt_Manuel_Sismique_Extrait { get => _Txt_Manuel_Sismique_Extrait; set => _Txt_Manuel_Sismique_Extrait = value; }
        public string Txt_Manuel_Radon_Extrait { get => _Txt_Manuel_Radon_Extrait; set => _Txt_Manuel_Radon_Extrait = value; }
        public string Txt_Manuel_RTC_Extrait { get => _Txt_Manuel_RTC_Extrait; set => _Txt_Manuel_RTC_Extrait = value; }
    }
}
