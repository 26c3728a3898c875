' Supplies the user-visible text of the contacts module in the language held by the shared
' Langue_Programme setting. One routine rewrites, in place, the title, menu items and grid column
' headers of the import/export contacts form. The functions each return a single message string or
' a formatted contact summary. English and Spanish get explicit text in every member. For any
' other language the form routine leaves the form's existing captions, whereas each function falls
' back to French. Nothing is cached, so every call reads Langue_Programme afresh and follows the
' language current at that moment.
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_Communes.Mdl_Debug
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel
Imports Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel
Imports Torlavo.Fonction_Communes.Mdl_Fonction_Communes

Module Mdl_Traduction

#Region "traduction des Forms"
    'Traduction dynamique des contrôles du programme
    Friend Sub Traduction_Frm_Import_Exports(ByRef _Frm As Frm_Import_Exports_Carnet_Adresse)
        ' Errors jump to L0, which reports them and resumes at the next statement, so one failing
        ' assignment does not stop the remaining captions from being set.
        On Error GoTo L0

        '************************************
        '****************ANGLAIS*************
        '************************************
        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            ' English branch: sets the window title, the File menu and its import and export
            ' items, then the TORLAVO, Outlook and Excel contact menu items.
            _Frm.Text = "Import Contacts"
            _Frm.FichierToolStripMenuItem.Text = "File"
            _Frm.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem.Text = "Import Selected Items Into TORLAVO"

            _Frm.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem.Text = "Export Selected Contacts to Excel"
            _Frm.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem.Text = "Export Selected Contacts to Outlook"

            _Frm.ContactTORLAVOToolStripMenuItem.Text = "TORLAVO Contacts"
            _Frm.ContactOutlookToolStripMenuItem.Text = "Outlook Contacts"
            _Frm.ContactExcelToolStripMenuItem.Text = "Excel Contacts"

            ' Sixteen grid column headers follow, and the Spanish branch sets the same sixteen
            ' columns, so adding a column means adding a line to both branches.
            _Frm.C_nom_societe.HeaderText = "Last Name/Company"
            _Frm.C_prenom_contact.HeaderText = "First Name/Contact Person"
            _Frm.C_adresse_client.HeaderText = "Address"
            _Frm.C_cp_client.HeaderText = "Zip Code"
            _Frm.C_ville_client.HeaderText = "City"
            _Frm.C_telephone.HeaderText = "Phone"
            _Frm.C_tel_port.HeaderText = "Cell"
            _Frm.C_email_client.HeaderText = "E-mail"
            _Frm.C_entete_client.HeaderText = "Header"
            ' The three columns ending in _ste are headed as the alternate or additional address,
            ' kept apart from the main address columns ending in _client.
            _Frm.C_adresse_ste.HeaderText = "Alt./Addl. Address"
            _Frm.C_cp_ste.HeaderText = "Alt./Addl. Zip Code"
            _Frm.C_ville_ste.HeaderText = "Alt./Addl. City"
            _Frm.C_fax_client.HeaderText = "Fax"
            _Frm.C_Backoffice.HeaderText = "Backoffice"
            _Frm.C_compte_client_facturation.HeaderText = "Account Number"
            _Frm.C_Conditions_paiement.HeaderText = "Payment Terms"

        Else
            '************************************
            '****************ESPAGNOL************
            '************************************
            If Langue_Programme = C_Langue_Logiciel.Espagnol Then
                ' Spanish branch. There is no final Else, so French or any other language keeps
                ' whatever captions the form already has.
                _Frm.Text = "Importar contactos"
                _Frm.FichierToolStripMenuItem.Text = "Archivo"
                _Frm.ImporterÉlémentsSéléctionnésDansTORLAVOToolStripMenuItem.Text = "Importar los elementos seleccionados a TORLAVO"

                _Frm.ExporterLesContactsSéléctionnésVersExcelToolStripMenuItem.Text = "Exportar los contactos seleccionados a Excel"
                _Frm.ExporterLesContactsSéléctionnésVersOutlookToolStripMenuItem.Text = "Exportar los contactos seleccionados a Outlook"

                _Frm.ContactTORLAVOToolStripMenuItem.Text = "Contactos TORLAVO"
                _Frm.ContactOutlookToolStripMenuItem.Text = "Contactos Outlook"
                _Frm.ContactExcelToolStripMenuItem.Text = "Contactos Excel"

                _Frm.C_nom_societe.HeaderText = "Apellido/Empresa"
                _Frm.C_prenom_contact.HeaderText = "Nombre/Persona de contacto"
                _Frm.C_adresse_client.HeaderText = "Dirección"
                _Frm.C_cp_client.HeaderText = "Código postal"
                _Frm.C_ville_client.HeaderText = "Ciudad"
                _Frm.C_telephone.HeaderText = "Teléfono"
                _Frm.C_tel_port.HeaderText = "Teléfono móvil"
                _Frm.C_email_client.HeaderText = "Correo electrónico"
                _Frm.C_entete_client.HeaderText = "Encabezamiento"
                _Frm.C_adresse_ste.HeaderText = "Dirección alt./adl."
                _Frm.C_cp_ste.HeaderText = "Código postal alt./adl."
                _Frm.C_ville_ste.HeaderText = "Ciudad alt./adl."
                _Frm.C_fax_client.HeaderText = "Fax"
                _Frm.C_Backoffice.HeaderText = "Backoffice"
                _Frm.C_compte_client_facturation.HeaderText = "Número de cuenta"
                _Frm.C_Conditions_paiement.HeaderText = "Términos de pago"

            End If
        End If
        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub
L0:
        ' The result of Message_erreur only decides whether realiser_un_resume_next is called;
        ' Resume Next runs in both cases and returns to the statement after the one that failed.
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub

#End Region
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''' Traductions des mesages box et Vidages des données de MSGBOX
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function Traduction_Confirmation_Supp_Contact() As String
        ' Every function below makes the same three-way choice: English, then Spanish, then French
        ' for any other value of Langue_Programme.
        Dim message_confirmation As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_confirmation = "Would you like to delete this contact?"
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_confirmation = "¿Desea borrar este contacto?"
        Else
            message_confirmation = "Souhaitez-vous supprimer ce contact ?"
        End If

        Return message_confirmation
    End Function


    Friend Function Traduction_Modifier_date() As String
        Dim message_confirmation As String

        ' The date and field prompts end with a colon and a space; the French text also puts a
        ' space before the colon, as French typography does.
        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_confirmation = "Change Date: "
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_confirmation = "Cambiar la fecha: "
        Else
            message_confirmation = "Modifier la date : "
        End If

        Return message_confirmation
    End Function


    Friend Function Traduction_Modifier_champs() As String
        Dim message_confirmation As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_confirmation = "Edit Field: "
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_confirmation = "Modificar el campo: "
        Else
            message_confirmation = "Modifier le champ : "
        End If

        Return message_confirmation
    End Function


    Friend Function Traduction_Operation_reussie() As String
        Dim message_confirmation As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_confirmation = "Task successfully completed"
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_confirmation = "Tarea realizada satisfactoriamente"
        Else
            message_confirmation = "Opération réussie"
        End If

        Return message_confirmation
    End Function


    Friend Function Traduction_Pas_de_ligne_selectionnee() As String
        Dim message_no_line_selected As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_no_line_selected = "No Line Was Selected."
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_no_line_selected = "Ninguna línea fue seleccionada."
        Else
            message_no_line_selected = "Aucune ligne n'a été sélectionnée."
        End If

        Return message_no_line_selected
    End Function


    Friend Function Traduction_Liste_des_contcats() As String
        Dim nom_liste As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            nom_liste = "Contact List"
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            nom_liste = "Lista de contactos"
        Else
            nom_liste = "Liste des contacts"
        End If

        Return nom_liste
    End Function


    Friend Function Traduction_Traitement_en_cours() As String
        Dim message_traitement_en_cours As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_traitement_en_cours = "Currently being processed"
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_traitement_en_cours = "Procedimiento en curso"
        Else
            message_traitement_en_cours = "Traitement en cours"
        End If

        Return message_traitement_en_cours
    End Function


    Friend Function Traduction_Traitement_ok() As String
        ' The wording matches Traduction_Traitement_ok_avec_erreurs below, which extends the same
        ' sentence with a clause saying the work contains errors.
        Dim message_confirmation As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_confirmation = "Work has been completed"
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_confirmation = "El trabajo ha sido realizado"
        Else
            message_confirmation = "Le travail à été réalisé"
        End If

        Return message_confirmation
    End Function


    Friend Function Traduction_Traitement_ok_avec_erreurs() As String
        Dim message_confirmation As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            message_confirmation = "Work has been completed, yet presents errors"
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_confirmation = "El trabajo ha sido realizado pero presenta errores"
        Else
            message_confirmation = "Le travail à été réalisé mais comporte des erreurs"
        End If

        Return message_confirmation
    End Function


    Friend Function Traduction_Confirmation_suppe_base_client() As String
        Dim message_confirmation_supp_Base_client As String

        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            ' The program title is read from Ref_Variables_programme at each call and inserted
            ' mid-sentence; with a title T the English text ends with 'Client Database T, would
            ' you like to proceed?'.
            message_confirmation_supp_Base_client = "Beware, you are about to delete All contacts from the Client Database " _
                        & Ref_Variables_programme.Application_Titre_logiciel & ", would you like to proceed?"
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            message_confirmation_supp_Base_client = "Atención, está a punto de borrar TODOS los contactos de la base de clientes " _
                        & Ref_Variables_programme.Application_Titre_logiciel & ", ¿desea continuar?"
        Else
            message_confirmation_supp_Base_client = "Attention, vous allez supprimer tous les contacts de la base clients " _
                        & Ref_Variables_programme.Application_Titre_logiciel & ", voulez-vous continuer ?"
        End If

        Return message_confirmation_supp_Base_client
    End Function


    Friend Function Traduction_Detail_Contact(_C_Contact As C_Contact) As String
        ' Builds a multi-line summary of one contact; there is no error handler here, so passing
        ' Nothing raises an exception to the caller.
        Dim contenu As String

        ' The three branches list the same fields in the same order and differ only in their
        ' labels, so a new field must be added to all three.
        If Langue_Programme = C_Langue_Logiciel.Anglais Then
            ' Layout: the main address comes first as address, zip and city joined by single
            ' spaces, then an empty line from the two vbcr_vbnet calls, then one labelled line per
            ' field; for address A, zip C and city V the first line reads 'A C V'.
            contenu = _C_Contact.adresse_client & " " & _C_Contact.cp_client _
                & " " & _C_Contact.ville_client _
                & vbcr_vbnet() & vbcr_vbnet() _
                & "Tel.: " & _C_Contact.telephone _
                & vbcr_vbnet() _
                & "Cell: " & _C_Contact.tel_port _
                & vbcr_vbnet() _
                & "Fax: " & _C_Contact.fax_client _
                & vbcr_vbnet() _
                & "E-mail: " & _C_Contact.email_client _
                & vbcr_vbnet() _
                & "Alternate Address: " & _C_Contact.adresse_ste _
                & " " & _C_Contact.cp_ste & " " & _C_Contact.ville_ste _
                & vbcr_vbnet() _
                & "Payment Terms: " & _C_Contact.Conditions_paiement _
                & vbcr_vbnet() _
                & "Client's Account N°: " & _C_Contact.compte_client_facturation _
                & vbcr_vbnet() _
                & "External Ref.: " & _C_Contact.ref_externe _
                & vbcr_vbnet() _
                & "Back Office Ref.: " & _C_Contact.email_ste _
                & vbcr_vbnet() _
                & "RensaNor ID: " & _C_Contact.id_rensanor
        ElseIf Langue_Programme = C_Langue_Logiciel.Espagnol Then
            ' Labels are always written, even for empty values, so a blank field still produces
            ' its line with nothing after the label.
            contenu = _C_Contact.adresse_client & " " & _C_Contact.cp_client _
                & " " & _C_Contact.ville_client _
                & vbcr_vbnet() & vbcr_vbnet() _
                & "Tel.: " & _C_Contact.telephone _
                & vbcr_vbnet() _
                & "Teléfono móvil: " & _C_Contact.tel_port _
                & vbcr_vbnet() _
                & "Fax: " & _C_Contact.fax_client _
                & vbcr_vbnet() _
                & "Correo electrónico: " & _C_Contact.email_client _
                & vbcr_vbnet() _
                & "Dirección alterna: " & _C_Contact.adresse_ste _
                & " " & _C_Contact.cp_ste & " " & _C_Contact.ville_ste _
                & vbcr_vbnet() _
                & "Términos de pago: " & _C_Contact.Conditions_paiement _
                & vbcr_vbnet() _
                & "N° de cuenta del cliente: " & _C_Contact.compte_client_facturation _
                & vbcr_vbnet() _
                & "Ref. externa: " & _C_Contact.ref_externe _
                & vbcr_vbnet() _
                & "Ref. del Depto. Administrativo: " & _C_Contact.email_ste _
                & vbcr_vbnet() _
                & "Identificador RensaNor: " & _C_Contact.id_rensanor
        Else
            ' French labels, used for every language other than English and Spanish; here, as in
            ' the other branches, the Back Office label is followed by the email_ste value.
            contenu = _C_Contact.adresse_client & " " & _C_Contact.cp_client _
                & " " & _C_Contact.ville_client _
                & vbcr_vbnet() & vbcr_vbnet() _
                & "Tél. : " & _C_Contact.telephone _
                & vbcr_vbnet() _
                & "Tél. Port. : " & _C_Contact.tel_port _
                & vbcr_vbnet() _
                & "Fax : " & _C_Contact.fax_client _
                & vbcr_vbnet() _
                & "E-mail : " & _C_Contact.email_client _
                & vbcr_vbnet() _
                & "Adresse supplémentaire : " & _C_Contact.adresse_ste _
                & " " & _C_Contact.cp_ste & " " & _C_Contact.ville_ste _
                & vbcr_vbnet() _
                & "Conditions de paiement : " & _C_Contact.Conditions_paiement _
                & vbcr_vbnet() _
                & "N° Compte client : " & _C_Contact.compte_client_facturation _
                & vbcr_vbnet() _
                & "Ref externe : " & _C_Contact.ref_externe _
                & vbcr_vbnet() _
                & "Ref BackOffice : " & _C_Contact.email_ste _
                & vbcr_vbnet() _
                & "Id Rensanor : " & _C_Contact.id_rensanor
        End If

        Return contenu
    End Function

End Module
