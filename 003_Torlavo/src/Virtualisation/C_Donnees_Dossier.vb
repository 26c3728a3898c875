Imports Torlavo.Virtualisation.C_Donnees
Imports Torlavo.Virtualisation.C_Mise_en_page_Modele_bilan

Namespace Virtualisation
''' <summary>
''' The loading methods fill the shared Donnees.Dossier_selectionne and the shared invoice and quote
''' lists, not the fields of the instance they are called on.
''' </summary>
Friend Class C_Donnees_Dossier
    Inherits C_Donnees_Dossier_Var

    Public Date_Impression As String

#Region "Fonctions"

    Public Sub ChargerDossierNo(Chemin_bdd_centrale As String, id_Dossier As Integer, Optional Autoriser_MAJ_XML As Boolean = False)

        Dim contexte_mise_a_jour_XML '0: On vient choisir un dossier dans la liste , 1 : changement de page
        contexte_mise_a_jour_XML = 0

        'Si on est sur un terrain de type RENSANOR, alors il faut charger le dossier à partir de l'XML qui se trouve sur rensanordav
        'Sinon, dans une structure de type GERANCE, alors il faut charger le dossier à partir du terrain, puisqu'il peut avoir été modifié localement 
        If Autoriser_MAJ_XML Then

            If DAO_SQLITE.SQLite_WebDAV Then

                ChargerDossierNo_FROM_XML(id_Dossier)

            Else 'Le terrain est de type GEERANCE

                ' The result is discarded, so when it is False the case and lists loaded before
                ' stay as they were. This branch uses the client folder path, not id_Dossier or
                ' Chemin_bdd_centrale.
                Call ChargerDossierNo_FROM_XML_Terrain(Donnees.ClientPrestataire.Chemin_Absolu_dossier_client)

            End If

        Else

            'On charge le dossier à partir de la BDD GESTION (dans le cas où on vient de Rafraichir les données d'un dossier)
            ChargerDossierNo_FROM_BDD(Chemin_bdd_centrale, id_Dossier)


        End If


    End Sub

    Private Sub Mettre_a_jour_champs_BDD_FROM_XML(ByRef Champs_classe_finale As String, Champs_classe_XML As String)

        ' Only an empty value is replaced, so a value already set wins over the XML one. Nothing
        ' also counts as empty in a VB string comparison. ByRef is what makes the new value reach
        ' the caller.
        If Champs_classe_finale = "" Then
            Champs_classe_finale = Champs_classe_XML
        End If

    End Sub

    Public Function ChargerDossierNo_FROM_XML_Terrain(Rep_Absolu_dossier_client As String) As Boolean

        Dim _directories_terrains_lies_au_dossier As String

        Dim duree_derniere_modification_bilan_XML_BDD_terrain As Double 'Différence entre la date de dernière modification du bilan XML  et la date de dernière modification du bilan dans la base BDD TERRAIN
        duree_derniere_modification_bilan_XML_BDD_terrain = 0

        Dim dossier_out As New C_Donnees_Dossier

        Dim id_bilan = C_Donnees.Bilan_Global.id_bilan

        'Chargement à partir XML GERANCE ou Terrain

        Call C_Bilan.MaJ_Bilan_XML(Rep_Absolu_dossier_client, _directories_terrains_lies_au_dossier, duree_derniere_modification_bilan_XML_BDD_terrain, dossier_out)

        ' VB compares Nothing equal to "", so a path left unset also counts as a missing XML case.
        If _directories_terrains_lies_au_dossier = "" Then 'Le  dossier XML n'existe pas 'Dans ce cas on retourne faux, afin d'essayer avec l'XML terrain

            Return False

        Else

            '-------On teste si le dossier existe. S'il n'existe pas, on ne fait rien-------
            If file_exists(Rep_Absolu_dossier_client) = False Then

                Dim Texte_affichage = "Attention ! Le dossier n'est pas référencé dans la base de données !"
                MsgBox(Texte_affichage, vbOKOnly + vbInformation, Titre_Boite_Information)
                Return False

            End If

            ' This is reached only once both checks pass, so the folder tree is never created for
            ' a missing case.
            C_MAC_Externe.Creer_arborescence_dossier_client()

            'On charge le dossier à partir de l'XML local dans le répertoire \MISE_A_JOUR\DOSSIERS\REF_DOSSIER 
            If duree_derniere_modification_bilan_XML_BDD_terrain > 0 Then

                ' The case is reloaded only when the difference is strictly positive. With zero or
                ' a negative value nothing is reloaded, yet True is still returned.
                Call ChargerDossierNo_FROM_XML(dossier_out.No_dossier)

            End If

            Return True

        End If


    End Function

    Public Sub ChargerDossierNo_FROM_XML(id_Dossier As String)

        Dim Directory_dossier As String

        ' For id "1234" the path is Repertoire_XML_Dossiers_Local & "\DO 1234.xml".
        Directory_dossier = Repertoire_XML_Dossiers_Local & "\" & "DO " & id_Dossier & ".xml"

        Dim dossier_xml As New C_Donnees_Dossier()

        '-------On charge les données du dossier à partir de l'XML-------
        dossier_xml = C_DAO_Lecture_XML.Lecture_Dossier_XML(Directory_dossier)

        ' When the file cannot be read, nothing changes: the case and lists selected before stay
        ' loaded, whereas the database path resets them.
        If (dossier_xml IsNot Nothing) Then

            '-------On copie les données du dossier à partir de l'XML-------

            'Dans le cas des brouillons, il se peut que l'on ne trouve pas le bon dossier dans la base locale
            Donnees.Dossier_selectionne = dossier_xml.CloneObject

            'Factures
            Liste_Factures_Paiements.Donnees_Factures_Paiements = dossier_xml.CloneObject.Liste_Factures_Paiements.ToList
            ' ToList throws ArgumentNullException on a Nothing list, so the case read from XML
            ' must carry all three lists, even if they are empty.
            Liste_Factures_Prestations.Donnees_Factures_Prestations = dossier_xml.CloneObject.Liste_Factures_Prestations.ToList

            'Devis
            Liste_Devis_Paiements.Donnees_Devis_Paiements = dossier_xml.CloneObject.Liste_Devis_Paiements.ToList

        End If

    End Sub

    ''' <summary>
    ''' After this method the three shared lists are never Nothing: each one is either copied from
    ''' the first result or set to a new empty list.
    ''' </summary>
    Public Sub ChargerDossierNo_FROM_BDD(Chemin_bdd_centrale As String, id_Dossier As Integer)

        '-------On génère la requête SQL pour sélectionner le dossier-------
        '-------On exécute la requête SQL et on charge les données du dossier----------

        Dim Texte_Requete_SQL As String

        '-------On crée le DAO et on charge la base de données en RAM depuis le disque dur-------
        Dim DAO_SQLite_tampon = New DAO_SQLITE

        DAO_SQLite_tampon.sqlite_Hostname = Chemin_bdd_centrale

        ' For id 1234 the filter reads [No dossier]='1234', which compares against a quoted text
        ' value. id_Dossier is an Integer, so only digits and a sign reach the query text.
        Texte_Requete_SQL = "" _
                        & "SELECT Dossier.*,Dossier_Contexte.*,Facturation.*,Facturation_Suivi.*,Facturation_Devis.* , Facturation_Prestations_Produits_Finaux.* , Facturation_Depot_de_prelevement.* " _
                        & "FROM Facturation_Prestations_Produits_Finaux RIGHT JOIN (Facturation_Suivi RIGHT JOIN (Facturation_Depot_de_prelevement RIGHT JOIN (Facturation_Devis RIGHT JOIN (Dossier LEFT JOIN Dossier_Contexte ON Dossier.[No dossier] = Dossier_Contexte.[id_Dossier]) ON Facturation_Devis.[id_Dossier] = Dossier.[No dossier]) ON Facturation_Depot_de_prelevement.[id_Dossier] = Dossier.[No dossier]) ON Facturation_Suivi.[id_Dossier] = Dossier.[No dossier]) LEFT JOIN Facturation ON Dossier.[No dossier] = Facturation.[id_Dossier] ON Facturation_Prestations_Produits_Finaux.[id_Facturation] = Facturation.[Id_Facturation] " _
                        & "WHERE (((Dossier.[No dossier])='" & CStr(id_Dossier) & "'));"


        Dim liste_dossiers As List(Of C_Donnees_Dossier)

        liste_dossiers = DAO_SQLite_tampon.Lecture_Dossiers(Texte_Requete_SQL)

        ' Only the first case in the result is used. When nothing is found, the selected case is
        ' reset in place, so Donnees.Dossier_selectionne must already exist at this point.
        If (liste_dossiers IsNot Nothing AndAlso liste_dossiers.Count > 0) Then
            '-------On copie les données du dossier sélectionne depuis la base de données-------

            'Dans le cas des brouillons, il se peut que l'on ne trouve pas le bon dossier dans la base locale
            Donnees.Dossier_selectionne = liste_dossiers(0)
            '-------On copie les données relatives à la facturation-------

            If Not (liste_dossiers(0).Liste_Factures_Paiements Is Nothing) Then

                ' ToList gives a new list object, so adding or removing lines later leaves the
                ' list on liste_dossiers(0) unchanged. The items themselves are shared.
                Liste_Factures_Paiements.Donnees_Factures_Paiements = liste_dossiers(0).Liste_Factures_Paiements.ToList

            Else

                Liste_Factures_Paiements.Donnees_Factures_Paiements = New List(Of C_Donnees_Facture_Paiements)

            End If

            If Not (liste_dossiers(0).Liste_Factures_Prestations Is Nothing) Then

                Liste_Factures_Prestations.Donnees_Factures_Prestations = liste_dossiers(0).Liste_Factures_Prestations.ToList

            Else

                Liste_Factures_Prestations.Donnees_Factures_Prestations = New List(Of C_Donnees_Facture_Prestations)

            End If

            '-------On copie les données relatives aux devis-------
            If Not (liste_dossiers(0).Liste_Devis_Paiements Is Nothing) Then

                Liste_Devis_Paiements.Donnees_Devis_Paiements = liste_dossiers(0).Liste_Devis_Paiements.ToList

            Else

                ' Quote payments use the invoice-payment type.
                Liste_Devis_Paiements.Donnees_Devis_Paiements = New List(Of C_Donnees_Facture_Paiements)

            End If

        Else
            '-------On réinitialise les données (mais pas la liste arborescente des données séléctionnées)-------

            Donnees.Dossier_selectionne.reinitialiser()
            '-------On réinitialise les données relatives à la facturation-------
            Liste_Factures_Paiements.Donnees_Factures_Paiements = New List(Of C_Donnees_Facture_Paiements)
            Liste_Factures_Prestations.Donnees_Factures_Prestations = New List(Of C_Donnees_Facture_Prestations)

            '-------On réinitialise les données relatives au devis-------
            Liste_Devis_Paiements.Donnees_Devis_Paiements = New List(Of C_Donnees_Facture_Paiements)

        End If

    End Sub

    ''' <summary>
    ''' The entry goes to the case selected at call time; the given case is only passed along with
    ''' it.
    ''' </summary>
    Public Sub Ajouter_un_log(Type_de_log As String, _C_Donnees_Dossier As C_Donnees_Dossier)

        Dim Dossier_Log = _C_Donnees_Dossier

        Call Donnees.Dossier_selectionne.Ajouter_un_log(Type_de_log, Dossier_Log)

    End Sub


#End Region

End Class

Friend Class C_Donnees_Entreprises

    Public Property Nom_Entreprise As String
    Public Property Nom_Opérateur As String
    Public Property Nom_ODI_Famille As String
    Public Property Nom_ODI_Prenom As String
    Public Property Nom_ODI_Genre As String
    Public Property Nom_initiales As String
    Public Property Certif_Societe As String
    Public Property Certif_num As String
    Public Property Certif_echeance As String
    Public Property Signature_Opérateur As String
    Public Property Certif_obtention As String
    Public Property PDF_Opérateur As String

    ''' <summary>
    ''' A new list is built on each call, so changes made by one caller reach no other caller. The
    ''' certification dates are held as text and are never parsed.
    ''' </summary>
    Public Shared Function Lister_les_operateurs() As List(Of C_Donnees_Entreprises)

        Dim liste_operateurs_completes As New List(Of C_Donnees_Entreprises)

        liste_operateurs_completes.Add(New C_Donnees_Entreprises() With
                                    {
                                       .Nom_Opérateur = "EXEMPLE DIAG GESTION",
                                       .Nom_initiales = "JDU",
                                       .Nom_ODI_Famille = "DUPONT",
                                       .Nom_ODI_Prenom = "Jean",
                                       .Nom_ODI_Genre = "M.",
                                       .Nom_Entreprise = "EXEMPLE DIAG",
                                       .Signature_Opérateur = "C:\Users\Utilisateur\Documents\Signatures\signature_operateur.jpg",
                                        .PDF_Opérateur = "D:\Gerance\PDF_Impression\Operateur.pdf",
                                        .Certif_Societe = "EXEMPLE DIAG",
                                        .Certif_num = "A 0000 0000 000",
                                        .Certif_echeance = "30/12/2020",
                                        .Certif_obtention = "30/12/2019"
                                       })

        Return liste_operateurs_completes

    End Function

    ''' <summary>
    ''' The argument is compared with the trimmed stored name but is not trimmed itself. "EXEMPLE
    ''' DIAG GESTION" gives "JDU", while the same name with a leading space gives "UNK". No match,
    ''' or blank initials, give "UNK". The last match wins, and its initials are returned untrimmed.
    ''' Nothing initials on a matching entry throw.
    ''' </summary>
    Public Shared Function Retourner_Initiales_ListeOperateurs(_Nom_Opérateur As String) As String

        Dim Liste_Operateurs = Lister_les_operateurs()
        Dim Nom_initiales As String = "UNK"

        For Each _operateur In Liste_Operateurs

            If _operateur.Nom_Opérateur Is Nothing = False AndAlso _operateur.Nom_Opérateur.Trim = _Nom_Opérateur AndAlso _operateur.Nom_initiales.Trim <> "" Then

                Nom_initiales = _operateur.Nom_initiales

            End If

        Next

        Return Nom_initiales

    End Function

End Class

Friend Class C_Donnees_Facture_Paiements
    Public Property No As Long
    Public Property RéfPaiement As String
    Public Property RéfCommande As String
    Public Property Type_Paiement As String
    Public Property Quantite_payee As Double
    Public Property Date_paiement As String
    Public Property Id_facturation As String
    Public Property CodeDate_paiement As Integer
    Public Property NumeroDepot As String

    'Champs supplémentaires non contenus dans la BDD
    Public nouvelleLigne As Boolean

    Public Sub New()

    End Sub

    Public Sub New(_C_Donnees_Facture_Paiements As C_Donnees_Facture_Paiements)

    End Sub

    ''' <summary>
    ''' The next number is the highest No plus one, and never below 1. Nos 3, 7, 5 give 8. Nos 1, 4
    ''' give 5, so gaps are not reused. An empty or Nothing list, or one holding only Nos of 0 or
    ''' less, gives 1. A No of Long.MaxValue makes the addition overflow, and a Nothing item throws.
    ''' </summary>
    Public Shared Function determiner_numero_suivant_Paiements(liste As List(Of C_Donnees_Facture_Paiements)) As Long

        Dim Numero_suivant_possible As Long = 0

        If liste Is Nothing OrElse liste.Count = 0 Then

            Numero_suivant_possible = 1

        Else

            For Each _donnees_facture_paiement In liste

                If _donnees_facture_paiement.No > Numero_suivant_possible Then

                    Numero_suivant_possible = _donnees_facture_paiement.No

                End If

            Next

            Numero_suivant_possible = Numero_suivant_possible + 1

        End If

        Return Numero_suivant_possible

    End Function

End Class

Friend Class C_Donnees_Facture_Prestations
    Public Property No As Long
    Public Property Num_facturation As String
    Public Property RéfCommande As String
    Public Property Produit As String
    Public Property Nomproduit As String
    Public Property PrixUnitaire As Double
    Public Property TauxTVA As Double
    Public Property Quantité As Double
    Public Property Remise As Double
    Public Property total_HT As Double
    Public Property TVA As Double
    Public Property total_TTC As Double
    Public Property Id_facturation As String

    'Champs supplémentaires non contenus dans la BDD
    Public nouvelleLigne As Boolean

    Public Sub New()

    End Sub

    Public Sub New(_C_Donnees_Facture_Prestations As C_Donnees_Facture_Prestations)


    End Sub

    Public Function Prix_unitaire_HT() As Double

        Dim prix_unitaire = Settings.NombrHTVA(PrixUnitaire, TauxTVA)
        Return prix_unitaire

    End Function

    ''' <summary>
    ''' This follows the same rule as for payments: Nos 2, 9 give 10, and an empty or Nothing list
    ''' gives 1.
    ''' </summary>
    Public Shared Function determiner_numero_suivant_Prestattion(liste As List(Of C_Donnees_Facture_Prestations)) As Long

        Dim Numero_suivant_possible As Long = 0

        If liste Is Nothing OrElse liste.Count = 0 Then

            Numero_suivant_possible = 1

        Else

            For Each _donnees_facture_prstation In liste

                If _donnees_facture_prstation.No > Numero_suivant_possible Then

                    Numero_suivant_possible = _donnees_facture_prstation.No

                End If

            Next

            Numero_suivant_possible = Numero_suivant_possible + 1

        End If

        Return Numero_suivant_possible

    End Function

    Public Shared Sub Trier_id_classement_champs(ByRef _liste As List(Of C_Donnees_Facture_Prestations))


    End Sub


End Class

Friend Class C_Donnees_Labo_Amiante

    Public Property Id As String
    Public Property nom As String
    Public Property COFRAQ As String
    Public Property adresse As String
    Public Property CP_VILLE As String

End Class


Friend Class Liste_Donnees_Labo_Amiante

    Private Shared _Donnees_Labo_Amiante As List(Of C_Donnees_Labo_Amiante)

    Public Shared Sub Creer_Donnees_Labo_Amiante()

    End Sub


    ''' <summary>
    ''' There is one list for the whole process. It stays Nothing until this setter is called, so
    ''' readers must allow for Nothing.
    ''' </summary>
    Public Shared Property Donnees_Labo_Amiante As List(Of C_Donnees_Labo_Amiante)
        Get
            Return Liste_Donnees_Labo_Amiante._Donnees_Labo_Amiante
        End Get
        Set(ByVal value As List(Of C_Donnees_Labo_Amiante))
            Liste_Donnees_Labo_Amiante._Donnees_Labo_Amiante = value
        End Set

    End Property

End Class


Friend Class C_Donnees_Labo_CREP

    Public Property nom As String
    Public Property contact As String
    Public Property coordonnees As String

End Class


Friend Class Liste_Donnees_Labo_CREP

    Private Shared _Donnees_Labo_CREP As List(Of C_Donnees_Labo_CREP)

    Public Shared Sub Creer_Donnees_Labo_CREP()

    End Sub

    ''' <summary>
    ''' There is one list for the whole process. It stays Nothing until this setter is called, so
    ''' readers must allow for Nothing.
    ''' </summary>
    Public Shared Property Donnees_Labo_CREP As List(Of C_Donnees_Labo_CREP)
        Get
            Return Liste_Donnees_Labo_CREP._Donnees_Labo_CREP
        End Get
        Set(ByVal value As List(Of C_Donnees_Labo_CREP))
            Liste_Donnees_Labo_CREP._Donnees_Labo_CREP = value
        End Set
    End Property
End Class


Friend Class C_Donnees_Zones_Echange
    Public Property id As String
    Public Property Label_group As String
    Public Property Ref_group As String
    Public Property Mdp As String
End Class


Friend Class Liste_Donnees_Zones_Echange

    Private Shared _Donnees_Zones_Echange As List(Of C_Donnees_Zones_Echange)

    Public Shared Sub Creer_Donnees_Zones_Echange(_avc_cloud As Boolean, _avc_RENSANOR As Boolean, _avc_Service_Technique As Boolean)

    End Sub
    Public Shared Function Donnees_Zones_Echange_Avec_Technique_et_LWEB() As List(Of C_Donnees_Zones_Echange)

    End Function
    Public Shared Function Donnees_Zones_Echange_Avec_Technique() As List(Of C_Donnees_Zones_Echange)

    End Function
    Public Shared Function Donnees_Zones_Echange_SANS_Technique_et_LWEB() As List(Of C_Donnees_Zones_Echange)

    End Function
End Class
End Namespace
