' Holds the set of file (dossier) states as shared strings and converts between their stored and
' displayed forms. Each state field is filled, when the class is first used, with the matching _FR
' text of C_Traduction_Etat_Dossier, so the fields themselves are the display values.
' Transformer_champ_To_FR accepts either the _BD or the _FR text of a state and returns the
' display value, and Transformer_champ_To_Traduction goes from a display value back to a
' translation text. Both methods compare by plain string equality against these shared fields, so
' any code that reassigns a field changes what both methods recognise and return.
Namespace Virtualisation
    ''' <summary>
    ''' The state fields are Public Shared and neither ReadOnly nor Const; their comments group them
    ''' into contact, order, final and cancelled phases, but no code here enforces any order between
    ''' states.
    ''' </summary>
    Class C_Etat_Dossier
        '-------------------------
        '1/ Phase de Contact / Commerciale Affaire
        '1.1/ Juste Renseignement le client
        Public Shared Urgent As String = (C_Traduction_Etat_Dossier.Var_Urgent_FR)

        '1.2/ Etablir un devis
        Public Shared Devis As String = (C_Traduction_Etat_Dossier.Var_Devis_FR)
        '1.3/ Le client à accepté le Devis
        Public Shared Devis_confirme As String = (C_Traduction_Etat_Dossier.Var_Devis_confirme_FR)

        '-------------------------
        '2/ Phase de Commande
        '2.1/ Un RDV a été pris avec le client (non validé par le diagnostiqueur)
        Public Shared RDV_Pris As String = (C_Traduction_Etat_Dossier.Var_RDV_Pris_FR)
        '2.2/ le RDV est validé par le Diagnostiqueur et en ligne de compte sur le plan de charge du diagnostiqueur
        Public Shared Diag_en_cours As String = (C_Traduction_Etat_Dossier.Var_Diag_en_cours_FR)
        '2.3/ Le diagnotique est attente pour délai Plomb ou amiante
        Public Shared Diag_en_attente As String = (C_Traduction_Etat_Dossier.Var_Diag_en_attente_FR)

        '-------------------------
        '3/ Phase de Final
        '3.1/ Le Rdv a été fait, mais le dossier n'est pas totalement finalisé il reste des documents administratif (copie justif propriété, notice de vente ect)
        Public Shared Administratif_a_terminer As String = (C_Traduction_Etat_Dossier.Var_Administratif_a_terminer_FR)
        '3.2/ Le diag n'a pas été réallisé et doit être reprogrammé auprès du client
        Public Shared Rdv_a_reprogrammer As String = (C_Traduction_Etat_Dossier.Var_Rdv_a_reprogrammer_FR)
        '3.3/ Le rapport a été édité mais n'est pas imprimé
        Public Shared Rapport_en_edition As String = (C_Traduction_Etat_Dossier.Var_Rapport_en_edition_FR)
        '3.4/ Le rapport est imprimé
        Public Shared Rapport_imprime As String = (C_Traduction_Etat_Dossier.Var_Rapport_imprime_FR)
        '3.5/ La facturation est en cours d'élaboration
        Public Shared Facturation_en_cours As String = (C_Traduction_Etat_Dossier.Var_Facturation_en_cours_FR)
        '3.6/ La facturation est terminée mais le client n'apas encore payé
        Public Shared Paiement_en_attente As String = (C_Traduction_Etat_Dossier.Var_Paiement_en_attente_FR)
        '3.7/ Le rapport est envoyé au client
        Public Shared Rapport_envoye As String = (C_Traduction_Etat_Dossier.Var_Rapport_envoye_FR)
        '3.8/ Le client a payé
        Public Shared Dossier_clos As String = (C_Traduction_Etat_Dossier.Var_Dossier_clos_FR)

        '-------------------------
        '4/ Dossier Annulé
        '4.0
        Public Shared Mission_annulee As String = (C_Traduction_Etat_Dossier.Var_Mission_annulee_FR)
        '4.1
        Public Shared Diag_annule As String = (C_Traduction_Etat_Dossier.Var_Diag_annule_FR)

        ''' <summary>
        ''' Normalises a state coming either from storage (_BD text) or from the screen (_FR text)
        ''' to the display value. Every If runs in turn with no Else, so when two constants hold the
        ''' same text the last matching line decides the result. Example: passing
        ''' Var_Rapport_imprime_BD sets cVar to Rapport_imprime, which holds Var_Rapport_imprime_FR,
        ''' and no later line matches, so that text is returned.
        ''' </summary>
        Public Shared Function Transformer_champ_To_FR(ByVal _Champs As String) As String
            ' Starts empty so that an unrecognised state comes back as an empty string rather than
            ' Nothing.
            Dim cVar As String = "" ' Variable de controle
            ' Each state is tested twice, once against its stored form and once against its
            ' display form, so both spellings land on the same field.
            If _Champs = C_Traduction_Etat_Dossier.Var_Urgent_BD Then cVar = (C_Etat_Dossier.Urgent)
            If _Champs = C_Traduction_Etat_Dossier.Var_Urgent_FR Then cVar = (C_Etat_Dossier.Urgent)
            If _Champs = C_Traduction_Etat_Dossier.Var_Devis_BD Then cVar = (C_Etat_Dossier.Devis)
            If _Champs = C_Traduction_Etat_Dossier.Var_Devis_FR Then cVar = (C_Etat_Dossier.Devis)
            If _Champs = C_Traduction_Etat_Dossier.Var_Devis_confirme_BD Then cVar = (C_Etat_Dossier.Devis_confirme)
            If _Champs = C_Traduction_Etat_Dossier.Var_Devis_confirme_FR Then cVar = (C_Etat_Dossier.Devis_confirme)
            If _Champs = C_Traduction_Etat_Dossier.Var_RDV_Pris_BD Then cVar = (C_Etat_Dossier.RDV_Pris)
            If _Champs = C_Traduction_Etat_Dossier.Var_RDV_Pris_FR Then cVar = (C_Etat_Dossier.RDV_Pris)
            If _Champs = C_Traduction_Etat_Dossier.Var_Diag_en_cours_BD Then cVar = (C_Etat_Dossier.Diag_en_cours)
            If _Champs = C_Traduction_Etat_Dossier.Var_Diag_en_cours_FR Then cVar = (C_Etat_Dossier.Diag_en_cours)
            If _Champs = C_Traduction_Etat_Dossier.Var_Diag_en_attente_BD Then cVar = (C_Etat_Dossier.Diag_en_attente)
            If _Champs = C_Traduction_Etat_Dossier.Var_Diag_en_attente_FR Then cVar = (C_Etat_Dossier.Diag_en_attente)
            ' The comparisons carry no ranking between phases, so the result depends only on the
            ' text given, not on the state the file was in before.
            If _Champs = C_Traduction_Etat_Dossier.Var_Administratif_a_terminer_BD Then cVar = (C_Etat_Dossier.Administratif_a_terminer)
            If _Champs = C_Traduction_Etat_Dossier.Var_Administratif_a_terminer_FR Then cVar = (C_Etat_Dossier.Administratif_a_terminer)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rdv_a_reprogrammer_BD Then cVar = (C_Etat_Dossier.Rdv_a_reprogrammer)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rdv_a_reprogrammer_FR Then cVar = (C_Etat_Dossier.Rdv_a_reprogrammer)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rapport_en_edition_BD Then cVar = (C_Etat_Dossier.Rapport_en_edition)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rapport_en_edition_FR Then cVar = (C_Etat_Dossier.Rapport_en_edition)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rapport_imprime_BD Then cVar = (C_Etat_Dossier.Rapport_imprime)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rapport_imprime_FR Then cVar = (C_Etat_Dossier.Rapport_imprime)
            If _Champs = C_Traduction_Etat_Dossier.Var_Facturation_en_cours_BD Then cVar = (C_Etat_Dossier.Facturation_en_cours)
            If _Champs = C_Traduction_Etat_Dossier.Var_Facturation_en_cours_FR Then cVar = (C_Etat_Dossier.Facturation_en_cours)
            If _Champs = C_Traduction_Etat_Dossier.Var_Paiement_en_attente_BD Then cVar = (C_Etat_Dossier.Paiement_en_attente)
            If _Champs = C_Traduction_Etat_Dossier.Var_Paiement_en_attente_FR Then cVar = (C_Etat_Dossier.Paiement_en_attente)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rapport_envoye_BD Then cVar = (C_Etat_Dossier.Rapport_envoye)
            If _Champs = C_Traduction_Etat_Dossier.Var_Rapport_envoye_FR Then cVar = (C_Etat_Dossier.Rapport_envoye)
            If _Champs = C_Traduction_Etat_Dossier.Var_Dossier_clos_BD Then cVar = (C_Etat_Dossier.Dossier_clos)
            If _Champs = C_Traduction_Etat_Dossier.Var_Dossier_clos_FR Then cVar = (C_Etat_Dossier.Dossier_clos)
            ' Mission_annulee and Diag_annule map to distinct fields, so the two cancellation
            ' cases stay separate after conversion.
            If _Champs = C_Traduction_Etat_Dossier.Var_Mission_annulee_BD Then cVar = (C_Etat_Dossier.Mission_annulee)
            If _Champs = C_Traduction_Etat_Dossier.Var_Mission_annulee_FR Then cVar = (C_Etat_Dossier.Mission_annulee)
            If _Champs = C_Traduction_Etat_Dossier.Var_Diag_annule_BD Then cVar = (C_Etat_Dossier.Diag_annule)
            If _Champs = C_Traduction_Etat_Dossier.Var_Diag_annule_FR Then cVar = (C_Etat_Dossier.Diag_annule)


            ' Returns the value set by the last matching line, or the empty string when the input
            ' is none of the listed texts.
            Return cVar
        End Function
        ''' <summary>
        ''' Maps a display value to its translation text. Each state is checked by two Ifs with the
        ''' same condition: the first stores the _BD text and the second immediately overwrites it
        ''' with the _FR text, so the value returned is the _FR text. Since the fields were filled
        ''' from the _FR texts, an input such as Devis comes back as Var_Devis_FR, equal to the
        ''' input as long as the field has not been reassigned.
        ''' </summary>
        Public Shared Function Transformer_champ_To_Traduction(ByVal _Champs As String) As String
            ' Stays empty when the input matches no state field, for example a text that is not
            ' one of the display values.
            Dim cVar As String = "" ' Variable de controle
            ' Order matters inside each pair: swapping the two lines would make the method return
            ' the _BD text instead.
            If _Champs = C_Etat_Dossier.Urgent Then cVar = (C_Traduction_Etat_Dossier.Var_Urgent_BD)
            If _Champs = C_Etat_Dossier.Urgent Then cVar = (C_Traduction_Etat_Dossier.Var_Urgent_FR)
            If _Champs = C_Etat_Dossier.Devis Then cVar = (C_Traduction_Etat_Dossier.Var_Devis_BD)
            If _Champs = C_Etat_Dossier.Devis Then cVar = (C_Traduction_Etat_Dossier.Var_Devis_FR)
            If _Champs = C_Etat_Dossier.Devis_confirme Then cVar = (C_Traduction_Etat_Dossier.Var_Devis_confirme_BD)
            If _Champs = C_Etat_Dossier.Devis_confirme Then cVar = (C_Traduction_Etat_Dossier.Var_Devis_confirme_FR)
            If _Champs = C_Etat_Dossier.RDV_Pris Then cVar = (C_Traduction_Etat_Dossier.Var_RDV_Pris_BD)
            If _Champs = C_Etat_Dossier.RDV_Pris Then cVar = (C_Traduction_Etat_Dossier.Var_RDV_Pris_FR)
            If _Champs = C_Etat_Dossier.Diag_en_cours Then cVar = (C_Traduction_Etat_Dossier.Var_Diag_en_cours_BD)
            If _Champs = C_Etat_Dossier.Diag_en_cours Then cVar = (C_Traduction_Etat_Dossier.Var_Diag_en_cours_FR)
            If _Champs = C_Etat_Dossier.Diag_en_attente Then cVar = (C_Traduction_Etat_Dossier.Var_Diag_en_attente_BD)
            If _Champs = C_Etat_Dossier.Diag_en_attente Then cVar = (C_Traduction_Etat_Dossier.Var_Diag_en_attente_FR)
            If _Champs = C_Etat_Dossier.Administratif_a_terminer Then cVar = (C_Traduction_Etat_Dossier.Var_Administratif_a_terminer_BD)
            If _Champs = C_Etat_Dossier.Administratif_a_terminer Then cVar = (C_Traduction_Etat_Dossier.Var_Administratif_a_terminer_FR)
            If _Champs = C_Etat_Dossier.Rdv_a_reprogrammer Then cVar = (C_Traduction_Etat_Dossier.Var_Rdv_a_reprogrammer_BD)
            If _Champs = C_Etat_Dossier.Rdv_a_reprogrammer Then cVar = (C_Traduction_Etat_Dossier.Var_Rdv_a_reprogrammer_FR)
            If _Champs = C_Etat_Dossier.Rapport_en_edition Then cVar = (C_Traduction_Etat_Dossier.Var_Rapport_en_edition_BD)
            If _Champs = C_Etat_Dossier.Rapport_en_edition Then cVar = (C_Traduction_Etat_Dossier.Var_Rapport_en_edition_FR)
            If _Champs = C_Etat_Dossier.Rapport_imprime Then cVar = (C_Traduction_Etat_Dossier.Var_Rapport_imprime_BD)
            If _Champs = C_Etat_Dossier.Rapport_imprime Then cVar = (C_Traduction_Etat_Dossier.Var_Rapport_imprime_FR)
            If _Champs = C_Etat_Dossier.Facturation_en_cours Then cVar = (C_Traduction_Etat_Dossier.Var_Facturation_en_cours_BD)
            If _Champs = C_Etat_Dossier.Facturation_en_cours Then cVar = (C_Traduction_Etat_Dossier.Var_Facturation_en_cours_FR)
            If _Champs = C_Etat_Dossier.Paiement_en_attente Then cVar = (C_Traduction_Etat_Dossier.Var_Paiement_en_attente_BD)
            If _Champs = C_Etat_Dossier.Paiement_en_attente Then cVar = (C_Traduction_Etat_Dossier.Var_Paiement_en_attente_FR)
            If _Champs = C_Etat_Dossier.Rapport_envoye Then cVar = (C_Traduction_Etat_Dossier.Var_Rapport_envoye_BD)
            If _Champs = C_Etat_Dossier.Rapport_envoye Then cVar = (C_Traduction_Etat_Dossier.Var_Rapport_envoye_FR)
            If _Champs = C_Etat_Dossier.Dossier_clos Then cVar = (C_Traduction_Etat_Dossier.Var_Dossier_clos_BD)
            If _Champs = C_Etat_Dossier.Dossier_clos Then cVar = (C_Traduction_Etat_Dossier.Var_Dossier_clos_FR)
            If _Champs = C_Etat_Dossier.Mission_annulee Then cVar = (C_Traduction_Etat_Dossier.Var_Mission_annulee_BD)
            If _Champs = C_Etat_Dossier.Mission_annulee Then cVar = (C_Traduction_Etat_Dossier.Var_Mission_annulee_FR)
            If _Champs = C_Etat_Dossier.Diag_annule Then cVar = (C_Traduction_Etat_Dossier.Var_Diag_annule_BD)
            If _Champs = C_Etat_Dossier.Diag_annule Then cVar = (C_Traduction_Etat_Dossier.Var_Diag_annule_FR)

            ' Returns the text left by the last matching pair, or the empty string.
            Return cVar
        End Function
    End Class

End Namespace
