' Supplies the texts the upload windows show, in the program's current language.
' Traduction_Envoie_de and Traduction_Transfert_Termine choose the wording from
' C_Langues_Logiciel.Langue_Programme: English, Spanish, or French for every other value. The
' upload module uses them for its status bar, through InvokeChangeControl_tr_invoke_UploadStart
' and InvokeChangeControl_tr_invoke_TransfertOK.
Imports Torlavo.Fonction_Communes.Mdl_Fonctions_Communes
Imports Torlavo.Fonction_LDiag.Mdl_LDiag_Internet
Imports Torlavo.UpdateHTTPS.Mdl_Traduction
Imports MySql.Data
Imports System.Net.Sockets
Imports System.Windows.Forms.DataVisualization.Charting
Imports GemBox.Pdf
Imports System.Web
Imports System.Xml.Serialization

Imports System.Data.SQLite

Module Mdl_Traduction


    Friend Sub Traduction_Frm_HTTP_Explorateur(ByRef _Frm As Frm_http_Explorateur)
    End Sub

    Friend Sub Traduction_Frm_http_restauration(ByRef _Frm As Frm_http_restauration)

    End Sub

    Friend Sub Traduction_Frm_HTTPS_Transfert(ByRef _Frm As Frm_HTTPS_Transfert)

    End Sub

    Friend Sub Traduction_Frm_MAJ_TORLAVO_V4(ByRef _Frm As Frm_MAJ_TORLAVO_V4)

    End Sub

    Friend Sub Traduction_Frm_Options_HTTP(ByRef _Frm As Frm_Options_HTTP)

    End Sub

    ''''''' appels dans le programme principale '''''''
    Function titre_fenetre_principale() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Shown in the status bar once a successful sending leaves the queue empty.
    ''' </summary>
    Function Traduction_Transfert_Termine() As String
        ' Langue_Programme is read on each call, so a language change applies to the next text
        ' shown.
        Select Case Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Programme
            Case Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Anglais : Return "Transfer completed"
            Case Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Espagnol : Return "Transferencia terminada"
            ' French is the default for any language other than English and Spanish.
            Case Else : Return "Transfert terminé"
        End Select
    End Function

    Function Traduction_Transfert_en_cours() As String
        Return Nothing
    End Function

    Function Traduction_Confirmation_effacement_liste_envoie() As String

        Return Nothing

    End Function

    Function Traduction_Confirmation_effacement_toute_la_liste_envoie() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The status bar appends the file name directly after this text, which is why each wording
    ''' ends with a space. For example, "Sending " plus "report.pdf" gives "Sending report.pdf".
    ''' </summary>
    Function Traduction_Envoie_de() As String

        Select Case Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Programme
            Case Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Anglais : Return "Sending "
            Case Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Espagnol : Return "Envío de "
            ' French is the default here too, matching Traduction_Transfert_Termine.
            Case Else : Return "Envoi de "
        End Select

    End Function

    Function Traduction_Vitesse() As String

        Return Nothing

    End Function 'Vitesse

    Function Traduction_Estimation() As String


        Return Nothing

    End Function ' estimation

    Function Traduction_Envoye() As String

        Return Nothing

    End Function ' envoyé

    Function Traduction_Termine() As String

        Return Nothing

    End Function

    Function Traduction_a_analyser() As String

        Return Nothing

    End Function

    Function Traduction_X_envoie_en_erreur_recommencer() As String

        Return Nothing

    End Function

    Function Traduction_Erreur_recommencer_dans(_duree As Integer) As String

        Return Nothing

    End Function

    Function Traduction_Nb_restant_a_envoyer(_nb_restant_a_uploader As Integer) As String

        Return Nothing

    End Function

    Function Traduction_Nb_restant(_nb_restant_a_uploader As Integer) As String

        Return Nothing

    End Function

    ''''''' fin des appels dans le programme principale '''''''


End Module
