' Opens the column dialog modally on DTGV_Utilise.Dtg_listing with the full column list, then
' returns its resulting string through the ByRef argument before disposing the form.
Imports Torlavo.Fonction_Communes

Namespace Fonction_LDiag
    Friend Module Mdl_Modif_Colonnes_Listview

        Public Sub Ouvrir_Fenetre_Liste_Colonnes(ByRef liste_des_colonnes_a_modifier As String, ByVal liste_complete As Dictionary(Of String, C_Info_liste_colonnes))
            Dim Frm_Liste_Colonnes_courante As New FrmGestion_Colonnes_DTGV(liste_complete, DTGV_Utilise.Dtg_listing)
            Frm_Liste_Colonnes_courante.ShowDialog()

            ''Actualisation du grid
            liste_des_colonnes_a_modifier = Frm_Liste_Colonnes_courante.liste_des_colonnes_a_modifier
            Frm_Liste_Colonnes_courante.Dispose()
        End Sub

    End Module
End Namespace
