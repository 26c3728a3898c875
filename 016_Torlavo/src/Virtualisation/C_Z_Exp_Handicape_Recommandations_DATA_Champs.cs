namespace Torlavo.Virtualisation
{
    /// <summary>
    /// For C_Z_Exp_Handicape_Recommandations.Conversion_class, which reads the stored form of a
    /// finding by field name: the stored form built here (C_Z_Exp_Handicape_Recommandations_DATA) keeps the
    /// key and id by name and the other fields as Data_0, Data_1... in the order the finding declares them
    /// (Critere first). Each stored text is its own value (Valeur).
    /// </summary>
    public static class C_Z_Exp_Handicape_Recommandations_DATA_Champs
    {
        extension(string texte)
        {
            public string Valeur => texte;
        }

        extension(C_Z_Exp_Handicape_Recommandations_DATA d)
        {
            public string Critere => d.Data_0;
            public string Constat_Zone => d.Data_1;
            public string Constat_Constat => d.Data_2;
            public string Handicap_1 => d.Data_3;
            public string Handicap_2 => d.Data_4;
            public string Handicap_3 => d.Data_5;
            public string Handicap_4 => d.Data_6;
            public string Urgence_1 => d.Data_7;
            public string Reco1_Resume => d.Data_8;
            public string Reco1_DetailSolution => d.Data_9;
            public string Reco1_Avantages => d.Data_10;
            public string Reco1_Inconvenient => d.Data_11;
            public string Reco1_Cout => d.Data_12;
            public string Reco2_Resume => d.Data_13;
            public string Reco2_DetailSolution => d.Data_14;
            public string Reco2_Avantages => d.Data_15;
            public string Reco2_Inconvenient => d.Data_16;
            public string Reco2_Cout => d.Data_17;
            public string Reco3_Resume => d.Data_18;
            public string Reco3_DetailSolution => d.Data_19;
            public string Reco3_Avantages => d.Data_20;
            public string Reco3_Inconvenient => d.Data_21;
            public string Reco3_Cout => d.Data_22;
            public string Partie => d.Data_23;
            public string SousPartie => d.Data_24;
            public string Photo => d.Data_25;
            public string Handicap_5 => d.Data_26;
            public string Constat_ImagesTxAccessibilite => d.Data_27;
            public string No_fiche => d.Data_28;
            public string Constat_Derogation_Motif => d.Data_29;
            public string Constat_Derogation_Precision => d.Data_30;
            public string Constat_Derogation_DemandeDerrogation => d.Data_31;
            public string Reco1_OTH => d.Data_32;
            public string Reco2_OTH => d.Data_33;
            public string Reco3_OTH => d.Data_34;
            public string Recommandation_1_sauvegarde => d.Data_35;
            public string Recommandation_2_sauvegarde => d.Data_36;
            public string Recommandation_3_sauvegarde => d.Data_37;
            public string fichier_photo => d.Data_38;
            public string Contat_Loc_Precision => d.Data_39;
            public string Constat_Reglementation => d.Data_40;
            public string fixer_texte_reglementaire => d.Data_41;
            public string total_Cout_1 => d.Data_42;
            public string total_Cout_2 => d.Data_43;
            public string total_Cout_3 => d.Data_44;
            public string SolutionEffetEquiv => d.Data_45;
        }
    }
}
