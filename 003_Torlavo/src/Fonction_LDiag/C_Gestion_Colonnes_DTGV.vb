Imports Torlavo.Fonction_Communes

Namespace Fonction_LDiag
    ''' <summary>
    ''' Applies a layout string to a DataGridView and reads a layout back from it. Columns are
    ''' matched by their Index against the IDs of the label table.
    ''' </summary>
    Friend Class C_Gestion_Colonnes_DTGV

        ''' <summary>
        ''' _String_DATA is ByRef. After the layout is applied, it is replaced by the layout read
        ''' back from the grid, minus the excluded titles.
        ''' </summary>
        Public Shared Sub DTGV_Modifier_Affichage_Colonnes(ByRef _DTGV As DataGridView, ByRef _String_DATA As String, ByVal _liste_colonne_a_ne_pas_prendre As List(Of String))
            ''Modification affichage colonne du grid
            C_Gestion_Colonnes_DTGV.Actualiser_Largeur_Colonne_fn_charger(_DTGV, _String_DATA)

            ''Liste modifiée
            _String_DATA = C_Gestion_Colonnes_DTGV.Creer_Liste_Largeur_Colonne_fn(_DTGV, _liste_colonne_a_ne_pas_prendre).Values.ToList.Get_String_Info_Liste_Colonnes()
        End Sub


        ''' <summary>
        ''' An empty string changes nothing. The A-th column by ascending Index gets DisplayIndex A.
        ''' Unless NP_Pas_charger_Parametres is True, it also gets the width and visibility of the
        ''' A-th parsed entry. Columns beyond the parsed count keep their settings.
        ''' </summary>
        Public Shared Sub GENERAL_Largeur_Colonne_fn_charger(ByRef _DTGV As DataGridView, ByRef liste_des_colonnes_a_modifier As String, ByVal NP_Pas_charger_Parametres As Boolean)
            If liste_des_colonnes_a_modifier = "" Then Exit Sub

            ''Récupérer liste colonnes
            Dim o_Liste_colonnes As New System.Collections.Generic.Dictionary(Of String, C_Info_liste_colonnes)

            If liste_des_colonnes_a_modifier <> "" Then
                o_Liste_colonnes = liste_des_colonnes_a_modifier.GetInfoColCollectionInfo()
            End If

            ''Vérification >>>La liste a-t-elle le bon format ?
            ''''''''S'il n'y a que deux colonnes recopiées, c'est que la version est ancienne
            If o_Liste_colonnes.Values.Count = 2 Then
                ''Executer la commande de modification auto seule -> pas visible et sans message (petite modif)
                Données_Utilis_Lancer(2)
                Donnees_Chargement_Modif_Tri(True, True)
                ' With exactly two parsed entries, the grid's order, widths and visibility are not
                ' touched on this path.
                Exit Sub
            End If

            ''Créer liste triée ordre colonnes actuelles
            Dim A_Liste_colonnes_triee As New List(Of C_liste_ColonnesDTGV)
            For Each info_colonne As C_Info_liste_colonnes In Creer_Liste_Largeur_Colonne_fn(_DTGV, New System.Collections.Generic.List(Of String)).Values
                Dim element_liste As New C_liste_ColonnesDTGV
                element_liste.Index = info_colonne.Index
                element_liste.Colonne = info_colonne.Colonne
                A_Liste_colonnes_triee.Add(element_liste)
            Next
            TrierC_liste_ColonnesDTGV(A_Liste_colonnes_triee)

            ''Créer liste celle à publier
            Dim B_Liste_colonnes_triee As List(Of C_Info_liste_colonnes) = o_Liste_colonnes.Values.ToList

            ' Example: grid columns with Index 2, 5 and 9 and two parsed entries. Column 2 gets
            ' DisplayIndex 0, column 5 gets 1, and column 9 is left as it is.
            For A As Integer = 0 To A_Liste_colonnes_triee.Count - 1
                If A <= B_Liste_colonnes_triee.Count - 1 Then
                    Dim L_colonne_a_deplacer As DataGridViewColumn = A_Liste_colonnes_triee.Item(A).Colonne
                    L_colonne_a_deplacer.DisplayIndex = A
                    If NP_Pas_charger_Parametres = False Then L_colonne_a_deplacer.Width = B_Liste_colonnes_triee.Item(A).Largeur
                    If NP_Pas_charger_Parametres = False Then L_colonne_a_deplacer.Visible = B_Liste_colonnes_triee.Item(A).Visible
                End If
            Next
        End Sub

        ''' <summary>
        ''' ByRef is needed because OrderBy builds a new list, and the caller's variable is replaced
        ''' with it. Equal Index values keep their original order.
        ''' </summary>
        Private Shared Sub TrierC_liste_ColonnesDTGV(ByRef _liste_Col As List(Of C_liste_ColonnesDTGV))
            _liste_Col = _liste_Col.OrderBy(Function(c As C_liste_ColonnesDTGV) c.Index).ToList
        End Sub

        Public Shared Sub Actualiser_Largeur_Colonne_fn_charger(ByRef _DTGV As DataGridView, ByVal liste_des_colonnes_a_modifier As String)
            ''Mise à jour de la liste des colonnes
            GENERAL_Largeur_Colonne_fn_charger(_DTGV, liste_des_colonnes_a_modifier, False)

            ''MAJ Liste et table des colonnes
            Modifier__Colonne_Liste_Colonnes_Au_Datagrid(_DTGV, liste_des_colonnes_a_modifier)

            ''Réaffectation variable de la liste
            liste_des_colonnes_a_modifier = Lire_Info_Liste_Colonnes()
        End Sub

        ''' <summary>
        ''' Returns one entry per label-table row whose ID_LD_Libelles equals a grid column's Index,
        ''' keyed by that ID. Columns whose title is in the exclusion list are left out, and IDs
        ''' with no matching column give no entry. A repeated ID replaces the earlier entry instead
        ''' of making Add throw.
        ''' </summary>
        Public Shared Function Creer_Liste_Largeur_Colonne_fn(ByVal _DTGV As DataGridView, ByVal _liste_colonne_a_ne_pas_prendre As List(Of String)) As Dictionary(Of String, C_Info_liste_colonnes)
            ''Créer une liste en fonction du datagrid et de la liste des colonnes à ne pas prendre pour retourner une liste avec seulement les colonnes à afficher
            Creer_Liste_Largeur_Colonne_fn = New Dictionary(Of String, C_Info_liste_colonnes)

            ''Cette boucle va référencer les colonnes que l'on souhaite garder et écrasera les autres
            Dim Dta_view_column As New DataView(_Libellés_data_Table)

            For Each colonne As DataRowView In Dta_view_column
                Dim Index_Key As String = colonne.Item("ID_LD_Libelles")

                Dim via_liste_col As New C_Info_liste_colonnes

                For Each col As DataGridViewColumn In _DTGV.Columns
                    ' The string key is compared with the integer Index, so "3" matches column 3.
                    If Index_Key = col.Index Then
                        ''Tester si pas dans la liste des colonnes masquées
                        Dim Colonne_masquer As Boolean = False
                        For Each colonne_masquee As String In _liste_colonne_a_ne_pas_prendre
                            If colonne_masquee = col.HeaderText Then
                                Colonne_masquer = True
                                Exit For
                            End If
                        Next
                        If Colonne_masquer = True Then Continue For

                        ''Ecrire dans la liste
                        via_liste_col = New C_Info_liste_colonnes
                        via_liste_col.Index = Index_Key
                        via_liste_col.Colonne = col

                        ''Tester une seconde fois valeur existante
                        If Creer_Liste_Largeur_Colonne_fn.ContainsKey(Index_Key) = True Then Creer_Liste_Largeur_Colonne_fn.Remove(Index_Key)

                        ''Ecrire
                        Creer_Liste_Largeur_Colonne_fn.Add(Index_Key, via_liste_col)
                    End If
                Next
            Next
        End Function
    End Class

    ''' <summary>
    ''' Pairs a column with its Index so the list can be sorted.
    ''' </summary>
    Friend Class C_liste_ColonnesDTGV
        Public Property Index As Integer
        Public Property Colonne As DataGridViewColumn
    End Class

End Namespace
